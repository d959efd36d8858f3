' Shows a full-screen prompt that captures one line of text, either typed or delivered through
' oPDA's read callback, and exposes it through Result. On load, DataRcvd is registered with oPDA
' and reading starts. Received data, the Enter key and the OK link all go through
' cmdOK_LinkClicked, which stores the text and closes the form. Result stays Nothing if the form
' closes any other way.
Imports System.Windows.Forms
Imports OpenNETCF.Windows.Forms

Public Class FrmInputBox

    Public Sub New(ByVal prompt As String, ByVal title As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        lblDesc.Text = prompt
        Utility.StartFullScreen(Me, lblDummy)
        lblDummy.Text = title

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private mResult As String

    ReadOnly Property Result() As String
        Get
            Return mResult
        End Get
    End Property


    Private Sub DataRcvd(ByVal value As String)
        txtInput.Text = value
        ' Passing Nothing is harmless because the handler ignores both arguments, so received data
        ' commits and closes the form without a keypress.
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub FrmInputBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        oPDA.SetSendData = New GotData(AddressOf DataRcvd)
        oPDA.StartRead()
        txtInput.Focus()
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Keys.Return Then
            cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub


    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        mResult = txtInput.Text
        Me.Close()
    End Sub

    Private Sub btnSip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSip.Click
        If SipOn Then
            HideSip()
        Else
            ShowSip()
            ' Focus goes back to the text box so that the panel's keystrokes land in it.
            txtInput.Focus()
        End If
    End Sub

    Private Sub FrmInputBox_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If SipOn Then

            HideSip()

        End If
    End Sub

End Class
