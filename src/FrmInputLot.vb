''' <summary>
''' Prompts for a batch/lot number, typed or scanned, and exposes the accepted value through LotNo
''' once the dialog closes with OK. Init is called before the form is shown: it fills the title and
''' info list from shared General state, routes scanner data from General.oPDA to DataRcvd, and
''' prefills any lot found in the last GS1 barcode. Pressing Enter, scanning, or clicking the OK
''' link all run through cmdOK_LinkClicked, which converts HIBCC and GS1 input and appends the lot
''' to the last scanned display item.
''' </summary>
Public Class FrmInputLot
    Private sLotNo As String
    Private sPartNo As String

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Utility.StartFullScreen(Me, lblDummy)
    End Sub

    Public ReadOnly Property LotNo() As String
        Get
            Return sLotNo
        End Get
    End Property

    Public ReadOnly Property PartNo() As String
        Get
            Return sPartNo
        End Get
    End Property

    Public Sub Init()
        Dim i As Integer
        Dim sTemp As String

        lblTitle.Text = General.sProcedure
        For i = 0 To (General.oDisplayInfo.Items.Count - 1)
            Me.mInfo.Items.Add(General.oDisplayInfo.Items(i))
        Next


        ' From here on, each scan arrives in DataRcvd and is submitted at once, with no need to
        ' press Enter.
        General.oPDA.SetSendData = New General.GotData(AddressOf DataRcvd)
        General.oPDA.StartRead()

        ' This can be set if a GS1 barcode was scanned
        txtInput.Text = ""
        If General.gsLastGS1Barcode <> "" Then
            ' GS1 application identifier 10 carries the batch/lot; a "NOT FOUND" result leaves the
            ' box empty.
            sTemp = General.Get_Value_For_GS1_AI("10", General.gsLastGS1Barcode)
            If sTemp <> "NOT FOUND" Then
                txtInput.Text = sTemp
                txtInput.SelectAll()
            End If
        End If
        txtInput.Focus()
    End Sub

    Private Sub DataRcvd(ByVal value As String)
        txtInput.Text = value
        ' The handler ignores its arguments, so passing Nothing is enough to submit the scanned
        ' text.
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        Me.txtInput.Text = Me.txtInput.Text.Trim
        If Me.txtInput.Text.Length = 0 Then
            MsgBox("Please enter a Batch/Lot No.")
            Me.txtInput.Focus()
        Else
            sLotNo = Me.txtInput.Text
            ' The text is non-empty after Trim, so Substring(0, 1) always has a character to read;
            ' a leading "$" or "+" is handled as HIBCC.
            If sLotNo.Substring(0, 1) = "$" Or sLotNo.Substring(0, 1) = "+" Then
                sLotNo = Utility.BLSFromHibcc(txtInput.Text)
            ElseIf General.GS1CodeWasScanned Then
                sLotNo = General.Get_Value_For_GS1_AI("10", txtInput.Text)
                ' GS1 Not Found, Assume no AI value given and lot number scanned, so get all from input
                If sLotNo = "NOT FOUND" Then
                    sLotNo = txtInput.Text
                End If
            End If
            ' For example, a display item "ABC" with lot "L123" becomes "ABC/L123".
            General.oDisplayInfo.Items(General.iLastItemScanned) = General.oDisplayInfo.Items(General.iLastItemScanned) + "/" + sLotNo
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.txtInput.Text = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnSip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSip.Click
        If General.SipOn Then
            Utility.HideSip()
        Else
            Utility.ShowSip()
            edPartNo.Focus()
        End If
    End Sub

    Private Sub FrmInputLot_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If General.SipOn Then
            Utility.HideSip()
        End If
    End Sub

End Class
