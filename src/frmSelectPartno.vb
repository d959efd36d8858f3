''' <summary>
''' Fills a list with part descriptions from a StringList and reports the user's choice as a 1-based
''' position. Init reads the count key, adds desc1 through descN in order and selects the first, so
''' a Rslt of 1 means desc1. The close link returns OK and the remove link returns Cancel, leaving
''' the caller to read Rslt.
''' </summary>
Public Class frmSelectPartno

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Utility.StartFullScreen(Me, lblDummy)
    End Sub

    Public ReadOnly Property Rslt() As Integer
        Get
            Return cbPartDescs.SelectedIndex + 1
        End Get
    End Property

    Public Sub Init(ByRef slData As StringList)
        Dim intMax As Integer
        Dim i As Integer
        Dim strKey As String

        intMax = Convert.ToInt32(Convert.ToDecimal(slData.Item("count")))
        For i = 1 To intMax
            strKey = "desc" & i.ToString
            cbPartDescs.Items.Add(slData.Item(strKey))
        Next
        cbPartDescs.SelectedIndex = 0

    End Sub

    Private Sub cmdClose_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdClose.LinkClicked
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdRemove_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdRemove.LinkClicked
        DialogResult = DialogResult.Cancel
    End Sub

End Class
