''' <summary>
''' Shows a full-screen checkpoint for a scanning session and the number of labels scanned so far,
''' taken from SQLCEStuff.DBRecCount. Init must run before the form is shown. It sets the heading,
''' the button caption and a mode value that is later passed to frmListItems. The caller reads
''' DialogResult to decide what happens next: OK means the session is complete and No means scan
''' more. The list button opens frmListItems and then refreshes the count.
''' </summary>
Public Class frmProcCheck

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        StartFullScreen(Me, lblDummy)

    End Sub

    Private s As String
    ''' <summary>
    ''' i is 0 for batch and wash, and 1 for stock and any other value; btnList_LinkClicked passes
    ''' it to frmListItems.Init.
    ''' </summary>
    Private i As Integer

    Public Sub Init(ByVal sWhich As String)
        s = sWhich
        Dim iCnt As Integer
        Select Case s
            Case "batch"
                lblDummy.Text = "Processing Check"
                i = 0
            Case "wash"
                lblDummy.Text = "Washing Check"
                btnComplete.Text = "Washing Complete"
                i = 0
            Case "stock"
                lblDummy.Text = "Stocktake"
                btnComplete.Text = "Stocktake Complete"
                i = 1
            ' Any unrecognised value lands here, and s keeps it, so "assign" gives "... scanned
            ' for this assign".
            Case Else
                lblDummy.Text = "Patient Assign"
                btnComplete.Text = "Assignment Complete"
                i = 1
        End Select
        iCnt = SQLCEStuff.DBRecCount
        lbCount.Text = iCnt.ToString & " labels have been scanned for this " & s
        ' The list button is disabled when nothing has been scanned, so an empty list can't be
        ' opened.
        If iCnt = 0 Then
            btnList.Enabled = False
        Else
            btnList.Enabled = True
        End If
    End Sub

    Private Sub btnComplete_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnComplete.LinkClicked
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnScan_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnScan.LinkClicked
        ' No tells the caller to return to scanning rather than finish.
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

    Private Sub btnList_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnList.LinkClicked
        Dim f As New frmListItems
        Dim iCnt As Integer

        Try
            f.Init(i)
            f.ShowDialog()
        Finally
            f.Dispose()
        End Try
        ' The count is read again after the list dialog closes, so the label and the list button
        ' match the current record count.
        iCnt = SQLCEStuff.DBRecCount
        lbCount.Text = iCnt.ToString & " labels have been scanned for this " & s
        If iCnt = 0 Then
            btnList.Enabled = False
        Else
            btnList.Enabled = True
        End If
    End Sub
End Class
