<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInputPatient
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Utility.StartFullScreen(Me, Me.lblDummy)
    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents txtEpisode As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents cmdCancel As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents btnSip As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbEpiText As System.Windows.Forms.Label
    Friend WithEvents lbEpisode As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents mInfo As System.Windows.Forms.ListBox
    Friend WithEvents cbPrivPat As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmInputPatient))
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.lbEpiText = New System.Windows.Forms.Label
        Me.txtEpisode = New System.Windows.Forms.TextBox
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel
        Me.cmdCancel = New OpenNETCF.Windows.Forms.LinkLabel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.btnSip = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbEpisode = New OpenNETCF.Windows.Forms.LinkLabel
        Me.mInfo = New System.Windows.Forms.ListBox
        Me.cbPrivPat = New System.Windows.Forms.CheckBox
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblTitle.ForeColor = System.Drawing.Color.Red
        Me.lblTitle.Location = New System.Drawing.Point(8, 25)
        Me.lblTitle.Size = New System.Drawing.Size(224, 23)
        Me.lblTitle.Text = "Title"
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(59, 162)
        Me.txtInput.Size = New System.Drawing.Size(184, 20)
        Me.txtInput.Text = ""
        '
        'lblInstructions
        '
        Me.lblInstructions.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblInstructions.Location = New System.Drawing.Point(63, 143)
        Me.lblInstructions.Size = New System.Drawing.Size(176, 17)
        Me.lblInstructions.Text = "Enter/Scan Patient ID"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMenu1
        '
        '
        'lbEpiText
        '
        Me.lbEpiText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbEpiText.Location = New System.Drawing.Point(63, 183)
        Me.lbEpiText.Size = New System.Drawing.Size(176, 18)
        Me.lbEpiText.Text = "Enter/Scan Episode"
        Me.lbEpiText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtEpisode
        '
        Me.txtEpisode.Location = New System.Drawing.Point(59, 201)
        Me.txtEpisode.Size = New System.Drawing.Size(184, 20)
        Me.txtEpisode.Text = ""
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(266, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdCancel.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdCancel.Location = New System.Drawing.Point(8, 256)
        Me.cmdCancel.Size = New System.Drawing.Size(64, 23)
        Me.cmdCancel.Text = "Cancel"
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Size = New System.Drawing.Size(320, 24)
        '
        'lblDummy
        '
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(246, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        '
        'btnSip
        '
        Me.btnSip.ActiveBackColor = System.Drawing.Color.Transparent
        Me.btnSip.ActiveBorderColor = System.Drawing.Color.White
        Me.btnSip.ActiveForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BackColor = System.Drawing.Color.Transparent
        Me.btnSip.BorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.Image = CType(resources.GetObject("btnSip.Image"), System.Drawing.Image)
        Me.btnSip.Location = New System.Drawing.Point(245, 160)
        Me.btnSip.Size = New System.Drawing.Size(24, 18)
        Me.btnSip.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.btnSip.TransparentImage = False
        '
        'lbEpisode
        '
        Me.lbEpisode.LinkColor = System.Drawing.Color.Red
        Me.lbEpisode.Location = New System.Drawing.Point(63, 221)
        Me.lbEpisode.Size = New System.Drawing.Size(177, 15)
        Me.lbEpisode.Text = "Don't show Episode information"
        Me.lbEpisode.VisitedLinkColor = System.Drawing.Color.Red
        '
        'mInfo
        '
        Me.mInfo.Enabled = False
        Me.mInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular)
        Me.mInfo.Location = New System.Drawing.Point(0, 48)
        Me.mInfo.Size = New System.Drawing.Size(312, 82)
        '
        'cbPrivPat
        '
        Me.cbPrivPat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cbPrivPat.Location = New System.Drawing.Point(103, 239)
        Me.cbPrivPat.Size = New System.Drawing.Size(112, 16)
        Me.cbPrivPat.Text = "PRIVATE Patient"
        '
        'FrmInputPatient
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.cbPrivPat)
        Me.Controls.Add(Me.mInfo)
        Me.Controls.Add(Me.lbEpisode)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lbEpiText)
        Me.Controls.Add(Me.txtEpisode)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnSip)
        Me.Menu = Me.MainMenu1
        Me.Text = "FrmInputPatient"

    End Sub

End Class
