Public Class FrmWashCheck

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Utility.StartFullScreen(Me, lblDummy)
    End Sub

    Private sRet As String
    ''' <summary>
    ''' "Y" or "N" once OK is clicked; Nothing before that.
    ''' </summary>
    Public ReadOnly Property WashRslt() As String
        Get
            Return sRet
        End Get
    End Property
    Public Sub Init(ByVal title As String)
        lblDescription.Text = title
        rbOK.ForeColor = Color.Green
        rbFailed.ForeColor = Color.Red
    End Sub


    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' rbOK starts checked, so an untouched form answers "Y".
        If rbOK.Checked Then sRet = "Y" Else sRet = "N"
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
