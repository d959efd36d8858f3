Partial Class FrmInputDate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents dtProcDate As OpenNETCF.Windows.Forms.MonthCalendar
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents cmdCancel As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents lblTitle As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel
        Me.cmdCancel = New OpenNETCF.Windows.Forms.LinkLabel
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.lblTitle = New System.Windows.Forms.Label
        Me.dtProcDate = New OpenNETCF.Windows.Forms.MonthCalendar
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Location = New System.Drawing.Point(-3, 0)
        Me.pnlTop.Size = New System.Drawing.Size(320, 24)
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(246, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, (System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline))
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
        Me.cmdOK.Text = "OK"
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, (System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline))
        Me.cmdCancel.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdCancel.Location = New System.Drawing.Point(8, 256)
        Me.cmdCancel.Size = New System.Drawing.Size(64, 23)
        Me.cmdCancel.Text = "Cancel"
        Me.lblInstructions.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblInstructions.Location = New System.Drawing.Point(72, 64)
        Me.lblInstructions.Size = New System.Drawing.Size(176, 23)
        Me.lblInstructions.Text = "Enter Procedure Date"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblTitle.ForeColor = System.Drawing.Color.Red
        Me.lblTitle.Location = New System.Drawing.Point(8, 25)
        Me.lblTitle.Size = New System.Drawing.Size(224, 23)
        Me.lblTitle.Text = "Cancel Patient Item"
        Me.dtProcDate.AnnuallyBoldedDates = New System.DateTime(-1) {}
        Me.dtProcDate.BoldedDates = New System.DateTime(-1) {}
        Me.dtProcDate.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.dtProcDate.FirstDayOfWeek = CType(-1, OpenNETCF.Windows.Forms.Day)
        Me.dtProcDate.Location = New System.Drawing.Point(72, 88)
        Me.dtProcDate.MaxSelectionCount = 1
        Me.dtProcDate.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.dtProcDate.MonthlyBoldedDates = New System.DateTime(-1) {}
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.dtProcDate)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.lblTitle)
        Me.Menu = Me.MainMenu1
        Me.Text = "frmInputDate"

    End Sub

End Class
