''' <summary>
''' Collects an equipment ID, either typed and submitted with Enter or delivered by the oPDA reader
''' callback, and looks it up in EqpTask.txt. For washing and sterilizing it fills
''' General.Equip_Inst with the cycle and description, then closes with OK. Init must run before the
''' form is shown, because it wires the reader callback and copies the shared display lines into
''' mInfo. A found equipment is appended to oDisplayInfo for later screens.
''' </summary>
Public Class FrmInputEquipment

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Utility.StartFullScreen(Me, Me.lblDummy)
        'Add any initialization after the InitializeComponent() call

    End Sub

    Sub Init()
        Me.lblTitle.Text = sProcedure

        For i As Integer = 0 To oDisplayInfo.Items.Count - 1
            Me.mInfo.Items.Add(oDisplayInfo.Items(i))
        Next

        Select Case currentFunction
            Case ProgramFunction.WashingProcess, ProgramFunction.SterilizingProcess
                Me.lblInstructions.Text = "Input Equipment ID"
        End Select

        With Me
            ' Routes each value read by oPDA to DataRcvd, so a scan submits the form just as the
            ' OK link does.
            oPDA.SetSendData = AddressOf DataRcvd
            oPDA.StartRead()
            .txtInput.Text = ""
            .txtInput.Focus()
        End With

    End Sub

    Private Sub DataRcvd(ByVal value As String)
        Me.txtInput.Text = value
        ' Passing Nothing for sender and args is harmless, since cmdOK_LinkClicked uses neither.
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub
    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Keys.Enter Then cmdOK_LinkClicked(sender, Nothing)
    End Sub
    Private Sub cmdCancel_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub cmdOK_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked

        ' An empty input is ignored and leaves the dialog open.
        If Me.txtInput.Text.Length > 0 Then

            General.Equip_Inst.ID = Me.txtInput.Text

            ' Only washing and sterilizing close the dialog; for any other currentFunction the ID
            ' is stored in Equip_Inst and the form stays open.
            Select Case currentFunction
                Case General.ProgramFunction.WashingProcess, General.ProgramFunction.SterilizingProcess

                    GetEquipment()

                    ' GetEquipment signals a missing record with the sentinel "NOT FOUND" in
                    ' Equip; the input is then cleared for another try.
                    If General.Equip_Inst.Equip = "NOT FOUND" Then
                        MsgBox("Equipment " & General.Equip_Inst.ID & " NOT FOUND", MsgBoxStyle.Exclamation, "Equipment not found")
                        Me.txtInput.Text = ""
                        Me.txtInput.Focus()
                    Else
                        oDisplayInfo.Items.Add("Equip: " & General.Equip_Inst.Equip)
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If

            End Select

        End If

    End Sub

    Sub GetEquipment()
        Dim strEquip As String

        ' The ID is right-padded to 10 characters to match the fixed-width key, so "A12" becomes
        ' "A12" followed by seven spaces.
        strEquip = Utility.BinFind(dataDir & "EqpTask.txt", General.Equip_Inst.ID.PadRight(10), 10, 114)
        If strEquip = "NOT FOUND" Then
            General.Equip_Inst.Equip = strEquip
            ' On a miss, CycleID keeps whatever value it held before.
            Exit Sub
        End If
        ' Mid is 1-based, so characters 11-12 hold the cycle ID and 13-62 the equipment
        ' description, both trimmed of padding.
        General.Equip_Inst.CycleID = Trim(Mid(strEquip, 11, 2))
        General.Equip_Inst.Equip = Trim(Mid(strEquip, 13, 50))

    End Sub

End Class
