''' <summary>
''' Collects an equipment cycle ID, typed in or pushed in through the PDA reader, and resolves it to
''' a cycle name for the current equipment. Init copies the shared info lines into the form's list
''' and registers DataRcvd as the reader's callback, so a read value goes straight to the OK
''' handler. For sterilizing or washing, that handler looks the key up in EqpTask.txt through
''' GetEquipmentCycle, stores the name on General.Equip_Inst and closes with OK. An unknown cycle
''' clears the box for another try. GetEquipCycleFF wraps Init, ShowDialog and Dispose and reports
''' whether OK was reached.
''' </summary>
Public Class FrmInputEquipCycle

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Utility.StartFullScreen(Me, Me.lblDummy)
        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub Init()
        Me.lblTitle.Text = General.sProcedure
        Dim i As Integer
        For i = 0 To General.oDisplayInfo.Items.Count - 1
            Me.mInfo.Items.Add(General.oDisplayInfo.Items(i))
        Next

        ' The callback is set before StartRead so that incoming reads reach this form's DataRcvd.
        General.oPDA.SetSendData = AddressOf Me.DataRcvd
        General.oPDA.StartRead()
        Me.txtInput.Text = ""
        Me.txtInput.Focus()
    End Sub

    Private Sub DataRcvd(ByVal value As String)
        Me.txtInput.Text = value
        ' Runs the same checks as the OK link, so a read ID that is not found is cleared just like
        ' a typed one.
        Me.cmdOK_LinkClicked(Nothing, Nothing)
    End Sub
    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtInput.KeyDown
        'If Enter is pressed, pretend as if the OK button was clicked
        If e.KeyCode = Keys.Enter Then
            Me.cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' Empty input does nothing and leaves the dialog open.
        If Me.txtInput.Text.Length > 0 Then
            General.Equip_Inst.CycleID = Me.txtInput.Text
            ' For any other current function no case matches, so the dialog stays open even with
            ' input.
            Select Case General.currentFunction
                Case General.ProgramFunction.SterilizingProcess, General.ProgramFunction.WashingProcess
                    ' The key is the equipment ID padded to 10 characters followed by the cycle
                    ' ID; for example, ID "W1" with cycle "03" gives "W1", eight spaces, then
                    ' "03", 12 characters in all, matching the 12 passed to BinFind.
                    General.Equip_Inst.CycleName = GetEquipmentCycle(General.Equip_Inst.ID.PadRight(10) & General.Equip_Inst.CycleID)
                    If General.Equip_Inst.CycleName = "NOT FOUND" Then
                        MsgBox("Equipment Cycle Type " & General.Equip_Inst.CycleID & " NOT FOUND", _
                        MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Equipment cycle type not found")
                        Me.txtInput.Text = ""
                        Me.txtInput.Focus()
                    Else
                        General.oDisplayInfo.Items.Add("Cycle: " & General.Equip_Inst.CycleName) 'show the cycle name on screen
                        Me.DialogResult = DialogResult.OK
                    End If
            End Select

        End If

    End Sub

#Region "   Common  "

    Public Function GetEquipmentCycle(ByVal ID As String) As String
        Dim id1, cyc, Name As String

        id1 = Utility.BinFind(General.dataDir & "EqpTask.txt", ID, 12, 114)

        ' The literal "NOT FOUND" is passed straight back, and the OK handler tests for that exact
        ' text.
        If id1 = "NOT FOUND" Then Return id1

        Name = Trim(Mid(id1, 1, 10)) 'name of the equipment
        cyc = Trim(Mid(id1, 11, 2)) 'Cycle id
        ' Only the cycle name, characters 63 to 112 of the record, is returned.
        id1 = Trim(Mid(id1, 63, 50)) 'Cycle name
        Return id1
    End Function

#End Region

End Class


Public Module EquipCycle
    Public Function GetEquipCycleFF() As Boolean
        Dim FrmBrowse As New FrmInputEquipCycle
        Try
            FrmBrowse.Init()
            If FrmBrowse.ShowDialog() = DialogResult.OK Then
                Return True
            Else
                Return False
            End If

        Finally
            FrmBrowse.Dispose()
        End Try
    End Function
End Module
