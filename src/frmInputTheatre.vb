''' <summary>
''' Modal theatre picker: Load fills cbTheatre with the site's room names and cbId with their ids at
''' matching positions, which the caller pairs by index after OK. Init must run before ShowDialog,
''' and Enter in cbTheatre acts like the OK link.
''' </summary>
Public Class frmInputTheatre

    Public Sub New()
        MyBase.New()
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        Utility.StartFullScreen(Me, lblDummy)
    End Sub

    Public Sub Init()
        lblTitle.Text = General.sProcedure
        Dim i As Integer
        For i = 0 To oDisplayInfo.Items.Count - 1
            mInfo.Items.Add(oDisplayInfo.Items(i))
        Next i
    End Sub
    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmInputTheatre_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iCount As Integer
        Dim oList As New StringList
        SQLServerStuff.sqlGetTheatresForSite(oList)
        ' Entries are count plus rmN and idN keys numbered from 1, so count 2 yields rm1, id1, rm2
        ' and id2 at list indexes 0 and 1.
        iCount = Convert.ToInt16(oList.Item("count"))
        If iCount = 0 Then
            ' With no theatres only Cancel can close the dialog, since the Enter handler also
            ' checks this flag.
            cmdOK.Enabled = False
        Else
            Dim i As Integer
            For i = 1 To iCount
                cbTheatre.Items.Add(oList.Item("rm" & i.ToString))
                cbId.Items.Add(oList.Item("id" & i.ToString))
            Next i
        End If
        cbTheatre.Text = ""
        cbTheatre.Focus()
        If iCount > 0 Then
            cbTheatre.SelectedIndex = 0
        End If
    End Sub

    Private Sub cbTheatre_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbTheatre.KeyDown
        If e.KeyCode = Keys.Enter AndAlso cmdOK.Enabled Then
            Call cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub

End Class
