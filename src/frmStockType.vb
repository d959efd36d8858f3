Public Class frmStockType

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        StartFullScreen(Me, lblDummy)

    End Sub

#Region "Stocktype select"

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' Setting DialogResult closes the modal form, so ShowDialog in GetStockType returns.
        Me.DialogResult = DialogResult.OK
    End Sub

#End Region

End Class
