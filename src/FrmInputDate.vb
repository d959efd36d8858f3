''' <summary>
''' Shows a full-screen calendar dialog where the user picks one procedure date, no later than five
''' days from today. GetProcDate creates the form and calls Init before ShowDialog. On OK it copies
''' the date, as day/month/year text, into its ByRef argument and adds it to the shared info list.
''' The form is disposed whether the dialog ends in OK or Cancel.
''' </summary>
Public Class FrmInputDate

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Utility.StartFullScreen(Me, Me.lblDummy)

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim dProcDate As String
    Public ReadOnly Property ProcDate() As String
        Get
            Return dProcDate
        End Get
    End Property

    Public Sub Init()
        lblTitle.Text = General.sProcedure
        Me.dtProcDate.MaxSelectionCount = 1
        Me.dtProcDate.ShowTodayCircle = True
        ' Caps the calendar at five days after today; no lower bound is set here.
        Me.dtProcDate.MaxDate = Today.AddDays(5)
        Me.dtProcDate.Focus()
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' SelectionStart is the picked day because MaxSelectionCount is 1; day and month are
        ' padded to two digits, with a four-digit year.
        Me.dProcDate = Me.dtProcDate.SelectionStart.ToString("dd/MM/yyyy")
        Me.DialogResult = DialogResult.OK
    End Sub

End Class

Public Module ProcDate
    ''' <summary>
    ''' Returns False on Cancel, and sPD is then left unchanged.
    ''' </summary>
    Public Function GetProcDate(ByRef sPD As String) As Boolean
        Dim FrmBrowse As New FrmInputDate
        Try
            FrmBrowse.Init()
            If FrmBrowse.ShowDialog() = DialogResult.OK Then
                sPD = FrmBrowse.ProcDate
                'show the procedure date by updating the Info box
                General.oDisplayInfo.Items.Add("Proc.Date: " & sPD)
                Return True
            Else
                Return False
            End If
        Finally
            FrmBrowse.Dispose()
        End Try
    End Function
End Module
