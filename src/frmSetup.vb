''' <summary>
''' Setup screen that loads device settings from the shared slSetup list into its controls, lets the
''' user edit them, and writes them back. Init must be called to fill the controls, including the
''' site and FTP host lists read from text files in dataDir. The OK link copies every field back
''' into slSetup, saves it with SaveIniValues, sets usingFTP and shows or hides the main form's
''' transfer controls. The Test link stores only the connection string before checking network and
''' database connectivity.
''' </summary>
Public Class frmSetup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        'TelmeTor.NET specific
        Utility.StartFullScreen(Me, lblDummy)
        lblDummy.Text = "Configure"
    End Sub

    'TelmeTor.NET specific

    Private Function ASCIIEncrypt(ByVal Data As String, ByVal Cipher As String) As String
        Dim Scan As Integer, C As Integer, LC As Integer
        Dim CA As Byte
        Dim Res As String, B As Char

        Res = ""
        If Len(Data) > 0 Then
            LC = Len(Cipher)
            For Scan = 1 To Len(Data)
                ' Cycles through Cipher: with a 3-character Cipher, Scan 4 gives ((3 Mod 3)+1) =
                ' 1, back to the first key character. LC is the divisor, so Cipher must not be
                ' empty when Data is not. Mid$ without a length returns the rest of the string,
                ' and Asc takes its first character.
                CA = Asc(Mid$(Cipher, (((Scan - 1) Mod LC) + 1)))
                If Asc(Mid$(Data, Scan, 1)) >= 128 Then
                    B = Chr(Asc(Mid$(Data, Scan, 1)) Xor (CA And 127))
                ElseIf Asc(Mid$(Data, Scan, 1)) >= 64 Then
                    ' Example: Data "A" (65) with key "c" (99) gives 99 And 63 = 35, and 65 Xor 35
                    ' = 98, so the output is "b".
                    B = Chr(Asc(Mid$(Data, Scan, 1)) Xor (CA And 63))
                ElseIf Asc(Mid$(Data, Scan, 1)) >= 32 Then
                    B = Chr(Asc(Mid$(Data, Scan, 1)) Xor (CA And 31))
                Else
                    B = Mid$(Data, Scan, 1)
                End If
                Res &= B
            Next
        End If

        ASCIIEncrypt = Res
    End Function

  
    ''' <summary>
    ''' Fills the controls from NORVATECIni.slSetup. Changes go to the file only through OK or Test
    ''' connection.
    ''' </summary>
    Sub Init()
        txtRemoteIP.Text = NORVATECIni.slSetup.Item("REMOTE HOST")
        txtUnitID.Text = NORVATECIni.slSetup.Item("UNIT ID")
        txtFTPPort.Text = NORVATECIni.slSetup.Item("FTP PORT")
        txtUser.Text = NORVATECIni.slSetup.Item("USERNAME")
        txtPass.Text = NORVATECIni.slSetup.Item("PASSWORD")
        txtSystemPassword.Text = NORVATECIni.slSetup.Item("SYSTEM PASSWORD")

        If NORVATECIni.slSetup.Item("DEBUG") = "YES" Then
            chkDebug.Checked = True
            ' When DEBUG is not "YES", General.debugOpt is left as it was and the spinner keeps
            ' its designer value.
            If NORVATECIni.slSetup.Item("DEBUGOPT") = "" Then
                nDebugOpt.Value = 0
                General.debugOpt = 0
            Else
                nDebugOpt.Value = Convert.ToInt16(NORVATECIni.slSetup.Item("DEBUGOPT"))
                General.debugOpt = Convert.ToInt32(nDebugOpt.Value)
            End If
        Else
            chkDebug.Checked = False
        End If
        Dim aBatchNo As String

        aBatchNo = NORVATECIni.slSetup.Item("USER BATCHNO")
        ' "P" and "C" select their buttons. Any other value, including the "NO" that the OK link
        ' writes, selects rbNo.
        If aBatchNo = "P" Then
            rbProcess.Checked = True
        ElseIf aBatchNo = "C" Then
            rbCheck.Checked = True
        Else
            rbNo.Checked = True
        End If

        If NORVATECIni.slSetup.Item("RFCOMMS") = "YES" Then
            chkRF.Checked = True
            pnlRF.Enabled = True
        Else
            chkRF.Checked = False
            pnlRF.Enabled = False
        End If
        ' An empty unit ID is filled with the device ID, so pressing OK saves it even if the user
        ' never typed one.
        If txtUnitID.Text = "" Then
            txtUnitID.Text = OpenNETCF.Win32.Core.GetDeviceID
        End If

        '02-02-2023: Load up sites for the site selection box.
        Dim n As Integer
        Dim aRow As String

        Try
            n = 0
            Using reader As New IO.StreamReader(dataDir & "sites.txt")
                cmbSite.Items.Clear()
                Do
                    aRow = reader.ReadLine()
                    If Not aRow Is Nothing AndAlso aRow <> "" Then
                        ' Only the first 20 characters of each line, trimmed, are shown as the
                        ' site name.
                        cmbSite.Items.Add(aRow.Substring(0, 20).Trim)
                    End If
                Loop Until aRow Is Nothing
                reader.Close()
            End Using
        Catch ex As Exception
            ShowError("Could not retrieve SITE descriptions.", ex, MsgBoxStyle.Exclamation)
        End Try
        Dim aSite As String
        aSite = NORVATECIni.slSetup.Item("SITE")

        If aSite <> "" Then
            ' A stored site that is not in sites.txt is dropped from slSetup in memory. The
            ' removal reaches the file only if OK or Test saves the list.
            If cmbSite.Items.IndexOf(aSite) = -1 Then
                NORVATECIni.slSetup.Remove("SITE")
            Else
                cmbSite.SelectedItem = aSite
            End If
        End If

        'DB cbs
        DBConnStr.Text = NORVATECIni.slSetup.Item("DBCONNSTR")

        '09-01-2024: Add code to load FTP hosts so we can select suitable FTP server host.
        Try
            n = 0
            Using reader As New IO.StreamReader(dataDir & "hosts.txt")
                cmbHosts.Items.Clear()
                Do
                    aRow = reader.ReadLine()
                    If Not aRow Is Nothing AndAlso aRow <> "" Then
                        ' Host names are the first 50 characters of each line, trimmed. Read
                        ' errors on hosts.txt leave the list as it is and show no message.
                        cmbHosts.Items.Add(Trim(aRow.Substring(0, 50)))
                    End If

                Loop Until aRow Is Nothing
                reader.Close()
            End Using
        Catch ex As Exception
        End Try
        If IO.File.Exists(dataDir & "scanned.dat") Then
            ' The delete link is offered only while scanned.dat exists.
            cmdDelete.Visible = True
        Else
            cmdDelete.Visible = False
        End If

        'TelmeTor.NET specific
        lblVersionNo.Text = "Version " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString(3)

    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked

        'close setup screen
        Me.Close()
    End Sub

    
    Private Sub cmdOK_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked

        'Save setup values and return to main form
        'Save setup verified ok - get all fields and save

        '//save values
        If txtRemoteIP.Text <> "" Then
            ' For each text box, an empty value removes its key rather than storing an empty
            ' string.
            NORVATECIni.slSetup.Item("REMOTE HOST") = txtRemoteIP.Text
        Else
            NORVATECIni.slSetup.Remove("REMOTE HOST")
        End If
        If txtUnitID.Text <> "" Then
            NORVATECIni.slSetup.Item("UNIT ID") = txtUnitID.Text
        Else
            NORVATECIni.slSetup.Remove("UNIT ID")
        End If

        If txtFTPPort.Text <> "" Then
            NORVATECIni.slSetup.Item("FTP PORT") = txtFTPPort.Text
        Else
            NORVATECIni.slSetup.Remove("FTP PORT")
        End If
        If chkRF.Checked = True Then
            NORVATECIni.slSetup.Item("RFCOMMS") = "YES"
        Else
            ' RFCOMMS, USER BATCHNO and DEBUG are always written, as YES/NO or P/C/NO, so Init can
            ' read them back.
            NORVATECIni.slSetup.Item("RFCOMMS") = "NO"
        End If

        If txtUser.Text <> "" Then
            NORVATECIni.slSetup.Item("USERNAME") = txtUser.Text
        Else
            NORVATECIni.slSetup.Remove("USERNAME")
        End If
        If txtPass.Text <> "" Then
            NORVATECIni.slSetup.Item("PASSWORD") = txtPass.Text
        Else
            NORVATECIni.slSetup.Remove("PASSWORD")
        End If

        If rbProcess.Checked Then
            NORVATECIni.slSetup.Item("USER BATCHNO") = "P"
        ElseIf rbCheck.Checked Then
            NORVATECIni.slSetup.Item("USER BATCHNO") = "C"
        Else
            NORVATECIni.slSetup.Item("USER BATCHNO") = "NO"
        End If

        General.debugMode = chkDebug.Checked
        If chkDebug.Checked Then
            NORVATECIni.slSetup.Item("DEBUG") = "YES"
            ' DEBUGOPT is written only while debug is on. Turning debug off keeps the last stored
            ' option.
            NORVATECIni.slSetup.Item("DEBUGOPT") = nDebugOpt.Value.ToString
            General.debugOpt = Convert.ToInt32(nDebugOpt.Value)
        Else
            NORVATECIni.slSetup.Item("DEBUG") = "NO"
        End If

        ' An empty box leaves the stored system password unchanged rather than removing it.
        If txtSystemPassword.Text <> "" Then
            NORVATECIni.slSetup.Item("SYSTEM PASSWORD") = txtSystemPassword.Text
        End If

        If cmbSite.Items.Count > 0 Then
            ' If sites exist but none is selected, the previous SITE value stays. SITE is removed
            ' only when the list is empty.
            If cmbSite.SelectedItem IsNot Nothing Then NORVATECIni.slSetup.Item("SITE") = cmbSite.SelectedItem
        Else
            NORVATECIni.slSetup.Remove("SITE")
        End If

        ' The connection string is always stored, even when empty.
        NORVATECIni.slSetup.Item("DBCONNSTR") = DBConnStr.Text

        'save updated setup string values
        NORVATECIni.SaveIniValues()

        If Utility.DoingOnlineChecking Then
        End If

        'Is RF communication in operation ?

        If chkRF.Checked Then
            usingFTP = True
            frmMainInstance.lbXfer1.Visible = True
            frmMainInstance.lbXfer.Visible = True
            frmMainInstance.lbXfer3.Visible = True
            frmMainInstance.lbReceiveFiles.Enabled = True
        Else
            usingFTP = False
            frmMainInstance.lbXfer1.Visible = False
            frmMainInstance.lbXfer.Visible = False
            frmMainInstance.lbXfer3.Visible = False
            frmMainInstance.lbReceiveFiles.Enabled = False
        End If

        Me.Close()

    End Sub

    Private Sub cmdDelete_LinkClicked_1(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdDelete.LinkClicked
        If IO.File.Exists(dataDir & "scanned.dat") Then
            Try
                IO.File.Delete(dataDir & "scanned.dat")
                MsgBox("Scanned file deleted successfully.", MsgBoxStyle.Information)
                ' After a successful delete the link is hidden. An IOException leaves it visible
                ' so the user can retry.
                cmdDelete.Visible = False
            Catch ex As System.IO.IOException
                MsgBox("Could not delete scanned file. Ensure the file is not already open and try again.", MsgBoxStyle.Exclamation)
            End Try

        End If

    End Sub

 
    Private Sub chkRF_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRF.CheckStateChanged
        pnlRF.Enabled = chkRF.Checked
    End Sub

    Private Sub cmbDefects_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnSip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSip.Click
        ' Toggles the on-screen keyboard. When it is opened, focus moves to the connection string
        ' box for typing.
        If SipOn Then
            HideSip()
        Else
            ShowSip()
            DBConnStr.Focus()
        End If

    End Sub

    Private Sub frmSetup_closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Hides the input panel so it is not left on screen after this form closes.
        If SipOn Then
            HideSip()
        End If
    End Sub

    Private Sub btnSample_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnSample.LinkClicked
        MsgBox("Password=?;Prssist Security Info=True;User ID=?;Data Source=203.0.113.10;Initial Catalog=telmetor", MsgBoxStyle.OkOnly)

    End Sub

    Private Sub btnTest_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnTest.LinkClicked
        ' Only the connection string is copied from the form here. Other edits reach slSetup only
        ' through the OK link.
        NORVATECIni.slSetup.Item("DBCONNSTR") = DBConnStr.Text

        'save updated setup string values
        NORVATECIni.SaveIniValues()
        'Test if we are connected to network. If not then no sense trying to connect to SQLServer.

        SQLServerStuff.CloseSQLConn()
        ' The database check runs only when a network is present. Otherwise the test reports the
        ' missing network.
        If Not NORVATECIni.NWisConnected() Then
            MsgBox("Not connected to a network", MsgBoxStyle.Exclamation)

        Else
            If SQLServerStuff.DBIsConnected Then
                MsgBox("Test connection succeeded", MsgBoxStyle.OkOnly)
            Else
                MsgBox("Test connection failed", MsgBoxStyle.OkOnly)
            End If
        End If

    End Sub

End Class
