Partial Class FrmInputSerial
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmInputSerial))
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel
        Me.cmdCancel = New OpenNETCF.Windows.Forms.LinkLabel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.mInfo = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.edPartNo = New System.Windows.Forms.TextBox
        Me.btnSip = New OpenNETCF.Windows.Forms.ButtonEx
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
        Me.txtInput.Location = New System.Drawing.Point(63, 181)
        Me.txtInput.Size = New System.Drawing.Size(184, 20)
        Me.txtInput.Text = ""
        '
        'lblInstructions
        '
        Me.lblInstructions.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblInstructions.Location = New System.Drawing.Point(42, 160)
        Me.lblInstructions.Size = New System.Drawing.Size(220, 16)
        Me.lblInstructions.Text = "Enter/Scan Serial Number"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, (System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline))
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, (System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline))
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
        'mInfo
        '
        Me.mInfo.Enabled = False
        Me.mInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular)
        Me.mInfo.Location = New System.Drawing.Point(0, 48)
        Me.mInfo.Size = New System.Drawing.Size(312, 98)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(42, 215)
        Me.Label1.Size = New System.Drawing.Size(220, 16)
        Me.Label1.Text = "Enter/Scan Part Number"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label1.Visible = False
        '
        'edPartNo
        '
        Me.edPartNo.Location = New System.Drawing.Point(60, 236)
        Me.edPartNo.Size = New System.Drawing.Size(183, 20)
        Me.edPartNo.Text = ""
        Me.edPartNo.Visible = False
        '
        'btnSip
        '
        Me.btnSip.ActiveBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ActiveBorderColor = System.Drawing.Color.White
        Me.btnSip.ActiveForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.Image = CType(resources.GetObject("btnSip.Image"), System.Drawing.Image)
        Me.btnSip.Location = New System.Drawing.Point(243, 235)
        Me.btnSip.Size = New System.Drawing.Size(24, 18)
        Me.btnSip.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.btnSip.TransparentImage = False
        Me.btnSip.Visible = False
        '
        'FrmInputSerial
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSip)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.edPartNo)
        Me.Controls.Add(Me.mInfo)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblTitle)
        Me.Menu = Me.MainMenu1
        Me.Text = "frmInputSerial"

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents btnSip As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents mInfo As System.Windows.Forms.ListBox
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents edPartNo As System.Windows.Forms.TextBox
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
