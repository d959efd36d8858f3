' Collects a store location account number, typed or delivered by the scanner callback, and looks
' up its cost code either online or in the local stores.txt data file. The result is written into
' the shared Store_Inst, and the form closes with OK. Init must run before the form is shown. It
' appends the step detail to the instructions, copies the current oDisplayInfo lines into mInfo,
' and routes scanner reads to DataRcvd. The OK handler then reads and writes Store_Inst and
' appends a summary line to oDisplayInfo, chosen by words found in Store_Inst.detail.
Partial Public Class FrmInputStoreLoc

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        StartFullScreen(Me, lblDummy)
    End Sub

    Dim issueItemStep As Integer = 1
    Dim bOnline As Boolean
    Public Sub Init(ByVal pOnline As Boolean)
        lblTitle.Text = sProcedure
        bOnline = pOnline
        lblInstructions.Text = lblInstructions.Text & Chr(13) & Chr(10) & Store_Inst.detail
        Dim iCtr As Integer
        For iCtr = 0 To oDisplayInfo.Items.Count - 1
            mInfo.Items.Add(oDisplayInfo.Items.Item(iCtr))
        Next
        issueItemStep = Store_Inst.sstep
        ' Scanner reads arrive in DataRcvd, which fills the box and runs the same path as tapping
        ' OK.
        oPDA.SetSendData = New GotData(AddressOf DataRcvd)
        oPDA.StartRead()
        txtInput.Text = ""
        txtInput.Focus()
    End Sub
    Private Sub DataRcvd(ByVal value As String)
        txtInput.Text = value
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        ' Key code 13 is Enter, so pressing Enter submits just like the OK link.
        If e.KeyCode = 13 Then cmdOK_LinkClicked(sender, Nothing)
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        txtInput.Text = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' Empty input is ignored, so an empty scan or a bare Enter leaves the form open.
        If txtInput.Text.Length <= 0 Then
            Exit Sub
        End If
        Store_Inst.accno = txtInput.Text
        txtInput.Text = ""


        ' Presetting the sentinel means an online lookup that leaves cc unchanged is treated as
        ' not found.
        Store_Inst.cc = "NOT FOUND"
        If bOnline Then
            sqlGetStoreData(Store_Inst)
            If Store_Inst.cc = "NOT FOUND" Then
                MsgBox("STORE LOCATION NOT FOUND", MsgBoxStyle.Exclamation)
                txtInput.Focus()
                Exit Sub
            End If
        Else
            Store_Inst.cc = GetAccount(Store_Inst.accno).Trim
            If Store_Inst.cc = "NOT FOUND" Then
                MsgBox("STORE LOCATION NOT FOUND", MsgBoxStyle.Exclamation)
                txtInput.Focus()
                Exit Sub
            End If
        End If

        ' InStr is zero when the text is absent, so each test passes when the phrase appears
        ' anywhere in detail, and more than one line can be added.
        If InStr(Store_Inst.detail, "Into") Then
            oDisplayInfo.Items.Add("Rcv into: " & Store_Inst.accno)
        End If

        If InStr(Store_Inst.detail, "For Store") Then
            oDisplayInfo.Items.Add("Rcv into: " & Store_Inst.accno)
        End If

        If InStr(Store_Inst.detail, "Issue FROM") Or InStr(Store_Inst.detail, "From") Then
            oDisplayInfo.Items.Add("Issue from: " & Store_Inst.accno)
        End If

        If InStr(Store_Inst.detail, "Issue TO") Then
            oDisplayInfo.Items.Add("Issue to: " & Store_Inst.accno)
        End If

        ' Drops the final character of the cost code before the dialog returns.
        Store_Inst.cc = Store_Inst.cc.Substring(0, Store_Inst.cc.Length - 1)

        Me.DialogResult = DialogResult.OK
    End Sub

    Function GetAccount(ByVal Account As String) As String
        Dim sStuff As String
        sStuff = BinFind(dataDir & "stores.txt", Account, 20, 43)

        If sStuff = "NOT FOUND" Then
            GetAccount = sStuff
        Else
            ' Mid is 1-based, so characters 21 through 41 of the matched record are taken as the
            ' cost code.
            GetAccount = Trim(Mid(sStuff, 21, 21))
        End If
    End Function

End Class
