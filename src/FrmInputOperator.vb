''' <summary>
''' Collects an operator code, typed and confirmed with Enter or the OK link or delivered through
''' the oPDA read callback, and closes with OK only once the code is accepted. Init starts reading
''' and the Closing handler stops it, so Init must run before the form is shown. GetOperator
''' validates the code into the shared Op_Inst: online first, then the operator.txt file, with the
''' name "NOT FOUND" meaning rejection.
''' </summary>
Public Class FrmInputOperator

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        StartFullScreen(Me, lblDummy)

    End Sub

    Public Sub Init(ByVal pSecondOp As Boolean)
        lblTitle.Text = sProcedure

        ' For a second operator, Cancel is relabelled Skip, but it still closes with Cancel.
        If pSecondOp = True Then
            cmdCancel.Text = "Skip"
            lblTitle.Text = sProcedure & " (Second Operator)"
        End If

        ' Values read by oPDA arrive through DataRcvd until the Closing handler calls StopRead.
        oPDA.SetSendData = AddressOf DataRcvd
        oPDA.StartRead()

        txtInput.Text = ""
        txtInput.Focus()
    End Sub

    Private Sub DataRcvd(ByVal value As String)
        txtInput.Text = value
        ' A received value is handled exactly like typed input confirmed with OK.
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' Empty input is ignored and the form stays open.
        If txtInput.Text.Length = 0 Then
            Exit Sub
        End If

        Op_Inst.OpCode = txtInput.Text
        pnlWait.Show()
        GetOperator()
        pnlWait.Hide()
        ' The sentinel name means no source accepted the code, so the input is cleared for another
        ' try.
        If Op_Inst.OpName = "NOT FOUND" Then
            MsgBox("FUNCTION NOT ALLOWED" & Chr(13) & Chr(10) & "CONTACT ADMIN", , "TelmeTor")
            txtInput.Text = ""
            txtInput.Focus()
        Else
            oDisplayInfo.Items.Add("OpID: " & txtInput.Text)
            ' Setting DialogResult closes the modal form with OK.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub FrmInputOperator_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        oPDA.StopRead()
    End Sub
    'Called from cmdOK_LinkClicked
    Public Sub GetOperator()
        Dim strLine As String = ""
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            ' The sentinel is set first, so the file is searched only if the online check left it
            ' unchanged.
            Op_Inst.OpName = "NOT FOUND"
            If currentFunction <> ProgramFunction.SterilizingProcess Then
                If DoingOnlineChecking() Then SQLServerStuff.sqlCheckOpIDPermission()
            End If

            If Op_Inst.OpName = "NOT FOUND" Then
                Try
                    Using SR As New System.IO.StreamReader(dataDir & "operator.txt", True)
                        ' The loop stops at the first accepted line, because a match replaces the
                        ' sentinel.
                        While Op_Inst.OpName = "NOT FOUND"
                            strLine = SR.ReadLine()
                            If strLine Is Nothing Then
                                'End Of file reached
                                Exit While
                            End If
                            ' Fixed-width line of at least 39 characters: code in characters 1-16,
                            ' name in 17-36, permission in 37-39. Shorter lines are passed over,
                            ' and only the permission of a matching code is read.
                            If strLine.Length >= 39 AndAlso strLine.Substring(0, 16).Trim = Op_Inst.OpCode AndAlso _
                                CInt(strLine.Substring(36, 3).Trim) = CInt(Op_Inst.permission) Then
                                ' A line is accepted when its first 16 characters trim to the
                                ' entered code and characters 37-39 equal Op_Inst.permission. A
                                ' non-numeric permission field on a matching line throws, and the
                                ' Catch reports it, leaving the sentinel.
                                Op_Inst.OpName = Trim(Mid(strLine, 17, 20))
                            End If
                        End While
                        SR.Close()
                    End Using
                Catch caughtEx As Exception
                    Utility.ShowError("Could not get operator details.", caughtEx, MsgBoxStyle.Exclamation)
                End Try
            End If
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
End Class
