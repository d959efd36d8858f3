' Modal form that collects one nonblank reference, either typed or received through oPDA's read
' callback. Init must run before ShowDialog: it routes oPDA data to DataRcvd, starts reading, then
' clears and focuses the box. Received data is taken only while the box has focus, and is then
' submitted as if OK were clicked.
Imports System.Drawing, System.Collections, System.ComponentModel
Imports System.Windows.Forms

Public Class frmGetRef

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        StartFullScreen(Me, lblDummy)
    End Sub

    Public Sub Init()
        oPDA.SetSendData = AddressOf DataRcvd
        oPDA.StartRead()
        txtInput.Text = ""
        txtInput.Focus()
    End Sub

    Private Sub DataRcvd(ByVal value As String)
        If txtInput.Focused = True Then
            txtInput.Text = value
            cmdOK_LinkClicked(Nothing, Nothing)
        End If
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        txtInput.Text = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' Whitespace-only text counts as empty, so the dialog stays open and focus returns to the
        ' box.
        If Trim(txtInput.Text) <> "" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            txtInput.Focus()
        End If
    End Sub
End Class
