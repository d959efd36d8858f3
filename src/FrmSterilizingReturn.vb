''' <summary>
''' Lets the operator choose a return condition and hands the chosen text back through Reason. On
''' load, reasons come from reason.txt in the data directory. The entry matching the DEFAULTRETURN
''' setup value, or the first entry when that value is empty, goes on the OK button, and the rest go
''' into the list box. Choosing either one stores the trimmed text, logs it to oDisplayInfo and
''' closes the dialog with OK; Cancel closes it without setting Reason.
''' </summary>
Public Class FrmSterilizingReturn
    Dim sReason As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        StartFullScreen(Me, lblDummy)
        lblDummy.Text = "Return Condition"

    End Sub


    ''' <summary>
    ''' Stays Nothing until GetReason runs, so read it only after an OK result.
    ''' </summary>
    ReadOnly Property Reason() As String

        Get
            Return sReason
        End Get

    End Property

    Public Sub Init(ByVal title As String)
        lblDescription.Text = title
    End Sub


    Private Sub FrmSterilizingReturn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Const iWidth As Integer = 56
        Const iHeight As Integer = 28

        Dim rFile As IO.StreamReader
        Dim iCount As Integer = 0
        Dim s, sDefault As String
        Dim r(-1) As String
        Dim iOK As Integer
        ' The OK button carries the default reason, so it shows only once one is found.
        btnOK.Visible = False
        Try

            ' Blank lines are skipped and each kept line is trimmed, so r holds only the real
            ' reasons, in file order.
            rFile = New IO.StreamReader(dataDir & "reason.txt")
            Do
                s = rFile.ReadLine()
                If Not s Is Nothing AndAlso s <> "" Then
                    ReDim Preserve r(iCount)
                    r(iCount) = s.Trim
                    iCount += 1
                End If
            Loop Until s Is Nothing
            rFile.Close()

            ' More than 20 reasons leaves the list empty and the OK button hidden.
            If r.Length > 20 Then
                MsgBox("INVALID REASON FILE.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            iOK = 1
            sDefault = NORVATECIni.slSetup.Item("DEFAULTRETURN")
            If r.Length > 0 Then
                If sDefault = "" Then
                    sDefault = r(0)
                    btnOK.Text = r(0)
                End If
                lbReturn.Items.Clear()
                For iCount = 0 To r.Length - 1
                    ' Every entry equal to the default goes on the button only; if the setup value
                    ' matches no entry, the button stays hidden.
                    If r(iCount) = sDefault.Trim Then
                        btnOK.Text = r(iCount)
                        btnOK.Visible = True
                    Else
                        lbReturn.Items.Add(r(iCount))
                        ' A blank spacer follows each reason, so reasons sit at even indices: with
                        ' entries Damaged and Expired and no default, the button shows Damaged and
                        ' the list holds Expired at 0 and a blank at 1.
                        lbReturn.Items.Add("")
                    End If
                Next

            End If
        Catch ex As IO.IOException

            ShowError("Could not retrieve reason descriptions.", ex, MsgBoxStyle.Exclamation)

        End Try
        
    End Sub

    Private Sub GetReason(ByVal s As String)
        sReason = s.Trim
        oDisplayInfo.Items.Add("Reason: " & sReason)
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub lbReturn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbReturn.Click
        'Do nothing click must be set for this event to be raised.
    End Sub

    Private Sub lbReturn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbReturn.SelectedIndexChanged
        ' Odd indices are the blank spacers and are ignored.
        If lbReturn.SelectedIndex Mod 2 = 0 Then GetReason(lbReturn.SelectedItem.ToString)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        GetReason(CType(sender, Control).Text)
    End Sub
End Class
