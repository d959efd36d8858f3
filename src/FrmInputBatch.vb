Imports System.Windows.Forms
Imports OpenNETCF.Windows.Forms

''' <summary>
''' Dialog that takes a cycle or batch number from a scan or typed entry and appends it to the
''' shared display list.
''' </summary>
Public Class FrmInputBatch

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Utility.StartFullScreen(Me, lblDummy)
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Must be called before ShowDialog; it loads the title, instructions and list from shared
    ''' state.
    ''' </summary>
    Public Sub Init()


        lblTitle.Text = sProcedure
        lblInstructions.Text = Batch_Inst.instruction

        Dim i As Integer
        For i = 0 To oDisplayInfo.Items.Count - 1
            mInfo.Items.Add(oDisplayInfo.Items(i))
        Next

        ' Points scanner input at this form, so a scan submits at once through DataRcvd.
        oPDA.SetSendData = New GotData(AddressOf DataRcvd)
        oPDA.StartRead()

        txtInput.Text = ""
        txtInput.Focus()
    End Sub
    Private Sub DataRcvd(ByVal value As String)
        txtInput.Text = value
        ' The handler ignores its arguments, so Nothing is passed for both.
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Keys.Return Then
            cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked


        ' The text is stored as is, even when empty.
        Batch_Inst.batchno = txtInput.Text
        ' The two checks are independent: a procedure containing both words adds two lines, and
        ' one containing neither adds none.
        If InStr(sProcedure, "Cycle") <> 0 Then 'if instruction to be entered is a cycle, add Load#: to the display
            oDisplayInfo.Items.Add("Load#: " & txtInput.Text)
        End If
        If InStr(sProcedure, "Batch") <> 0 Then  'if instruction to be entered is a batch, add Batch#: to the display
            oDisplayInfo.Items.Add("Batch#: " & txtInput.Text)
        End If
        ' Setting DialogResult ends ShowDialog with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
