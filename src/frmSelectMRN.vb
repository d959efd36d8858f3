' Lets the user pick one entry from a list built by Init from a StringList, then reports that
' entry's site through Site_ID. Init must run before the form is shown, and each link only sets
' DialogResult.
Imports System.Data.SqlClient

Public Class frmSelectMRN

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Utility.StartFullScreen(Me, lblDummy)
    End Sub

    Public ReadOnly Property Site_ID() As String
        Get
            ' cbSite gets one site per cbMRN entry in the same order, so the selected index picks
            ' the matching site.
            Return cbSite.Items(cbMRN.SelectedIndex)
        End Get
    End Property

    Public Sub Init(ByRef slData As StringList)
        Dim intCount As Integer
        Dim intMax As Integer
        Dim strKey As String
        Dim strMRN As String

        ' Keys are 1-based: a count of 2 reads dob1, name1, site1, then dob2, name2, site2.
        intMax = Convert.ToInt32(Convert.ToDecimal(slData.Item("count")))
        For intCount = 1 To intMax
            strKey = "dob" & intCount.ToString
            strMRN = slData.Item(strKey) & " - "
            strKey = "name" & intCount.ToString
            strMRN += slData.Item(strKey)
            cbMRN.Items.Add(strMRN)
            strKey = "site" & intCount.ToString
            cbSite.Items.Add(slData.Item(strKey))
        Next
        cbMRN.SelectedIndex = 0

    End Sub

    Private Sub cmdRemove_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdRemove.LinkClicked
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdClose_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdClose.LinkClicked
        DialogResult = DialogResult.OK
    End Sub

End Class
