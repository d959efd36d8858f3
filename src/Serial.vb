''' <summary>
''' A modal dialog collects a serial number, either typed and confirmed with Enter or the OK link,
''' or delivered by the PDA reader callback, together with a part number from a second box.
''' GetSerialNoFF creates the form, calls Init to copy the shared display items and hook the reader,
''' then shows it modally and disposes it whatever the outcome. Accepting the dialog also appends
''' the serial to the last scanned entry in the shared oDisplayInfo list.
''' </summary>
Public Class FrmInputSerial

    Sub New()
        MyBase.New()
        InitializeComponent()
        StartFullScreen(Me, lblDummy)
    End Sub

    Private sSerialNo As String
    Private sPartNo As String
    Public ReadOnly Property SerialNo() As String
        Get
            Return sSerialNo
        End Get
    End Property
    Public ReadOnly Property PartNo() As String
        Get
            Return sPartNo
        End Get
    End Property
    Public Sub Init()
        Dim i As Integer
        lblTitle.Text = sProcedure
        For i = 0 To oDisplayInfo.Items.Count - 1
            mInfo.Items.Add(oDisplayInfo.Items(i))
        Next i
        ' A scan goes through the same OK handler as manual entry, so any non-empty scan closes
        ' the dialog at once.
        oPDA.SetSendData = New GotData(AddressOf DataRcvd)
        oPDA.StartRead()
        txtInput.Text = ""
        txtInput.Focus()
    End Sub

    Private Sub DataRcvd(ByVal value As String)

        txtInput.Text = value
        Call cmdOK_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            Call cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        txtInput.Text = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' Empty input leaves DialogResult unset, so the dialog stays open.
        If txtInput.Text.Length > 0 Then
            sSerialNo = txtInput.Text
            sPartNo = edPartNo.Text
            ' For example, entry "A1" with serial "S9" becomes "A1/S9" in the shared list.
            oDisplayInfo.Items(iLastItemScanned) = oDisplayInfo.Items(iLastItemScanned) + "/" + sSerialNo
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnSip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSip.Click
        If (SipOn = True) Then
            HideSip()
        Else
            ShowSip()
            edPartNo.Focus()
        End If
    End Sub

    Private Sub FrmInputSerial_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If (SipOn = True) Then HideSip()
    End Sub

End Class

Public Module Serial

    Public Function GetSerialNoFF(ByRef pSerial As String, ByRef pPartNo As String) As Boolean
        Dim frm As New FrmInputSerial

        Try
            frm.Init()
            ' Any result other than OK returns False and leaves both ByRef arguments unchanged.
            If (frm.ShowDialog() = DialogResult.OK) Then
                pSerial = frm.SerialNo
                pPartNo = frm.PartNo
                Return True
            Else
                Return False
            End If

        Finally
            frm.Dispose()
        End Try

    End Function

End Module
