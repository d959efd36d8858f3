Partial Class frmSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents cmdCancel As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cmdDelete As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents txtSystemPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkDebug As System.Windows.Forms.CheckBox
    Friend WithEvents gbUserBatchNo As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents rbCheck As System.Windows.Forms.RadioButton
    Friend WithEvents rbProcess As System.Windows.Forms.RadioButton
    Friend WithEvents rbNo As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents txtUnitID As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents pnlRF As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFTPPort As System.Windows.Forms.TextBox
    Friend WithEvents txtRemoteIP As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkRF As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblVersionNo As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents nDebugOpt As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbHosts As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbSite As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents btnSip As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DBConnStr As OpenNETCF.Windows.Forms.TextBoxEx
    Friend WithEvents btnSample As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents btnTest As OpenNETCF.Windows.Forms.LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetup))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel
        Me.cmdCancel = New OpenNETCF.Windows.Forms.LinkLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmbSite = New System.Windows.Forms.ComboBox
        Me.nDebugOpt = New System.Windows.Forms.NumericUpDown
        Me.cmdDelete = New OpenNETCF.Windows.Forms.LinkLabel
        Me.txtSystemPassword = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkDebug = New System.Windows.Forms.CheckBox
        Me.gbUserBatchNo = New OpenNETCF.Windows.Forms.GroupBox
        Me.rbCheck = New System.Windows.Forms.RadioButton
        Me.rbProcess = New System.Windows.Forms.RadioButton
        Me.rbNo = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPass = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.txtUnitID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.btnTest = New OpenNETCF.Windows.Forms.LinkLabel
        Me.btnSample = New OpenNETCF.Windows.Forms.LinkLabel
        Me.btnSip = New OpenNETCF.Windows.Forms.ButtonEx
        Me.Label11 = New System.Windows.Forms.Label
        Me.DBConnStr = New OpenNETCF.Windows.Forms.TextBoxEx
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblVersionNo = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlRF = New System.Windows.Forms.Panel
        Me.cmbHosts = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFTPPort = New System.Windows.Forms.TextBox
        Me.txtRemoteIP = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkRF = New System.Windows.Forms.CheckBox
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
        Me.cmdOK.Text = "OK"
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdCancel.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdCancel.Location = New System.Drawing.Point(8, 256)
        Me.cmdCancel.Size = New System.Drawing.Size(64, 23)
        Me.cmdCancel.Text = "Cancel"
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Size = New System.Drawing.Size(312, 226)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(314, 224)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.cmbSite)
        Me.TabPage1.Controls.Add(Me.nDebugOpt)
        Me.TabPage1.Controls.Add(Me.cmdDelete)
        Me.TabPage1.Controls.Add(Me.txtSystemPassword)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.chkDebug)
        Me.TabPage1.Controls.Add(Me.gbUserBatchNo)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtPass)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtUser)
        Me.TabPage1.Controls.Add(Me.txtUnitID)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(306, 198)
        Me.TabPage1.Text = "General Options"
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(8, 100)
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.Text = "Site:"
        Me.cmbSite.Location = New System.Drawing.Point(84, 97)
        Me.cmbSite.Size = New System.Drawing.Size(106, 21)
        Me.nDebugOpt.Location = New System.Drawing.Point(255, 95)
        Me.nDebugOpt.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nDebugOpt.Size = New System.Drawing.Size(40, 20)
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdDelete.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdDelete.Location = New System.Drawing.Point(64, 175)
        Me.cmdDelete.Size = New System.Drawing.Size(176, 23)
        Me.cmdDelete.Text = "Delete Scanned File"
        Me.txtSystemPassword.Location = New System.Drawing.Point(84, 75)
        Me.txtSystemPassword.Size = New System.Drawing.Size(104, 20)
        Me.txtSystemPassword.Text = ""
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(8, 70)
        Me.Label9.Size = New System.Drawing.Size(72, 29)
        Me.Label9.Text = "System Password:"
        Me.chkDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.chkDebug.Location = New System.Drawing.Point(199, 95)
        Me.chkDebug.Size = New System.Drawing.Size(56, 20)
        Me.chkDebug.Text = "Debug"
        Me.gbUserBatchNo.Controls.Add(Me.rbCheck)
        Me.gbUserBatchNo.Controls.Add(Me.rbProcess)
        Me.gbUserBatchNo.Controls.Add(Me.rbNo)
        Me.gbUserBatchNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.gbUserBatchNo.Location = New System.Drawing.Point(199, 7)
        Me.gbUserBatchNo.Size = New System.Drawing.Size(96, 80)
        Me.gbUserBatchNo.Text = "Cycle No"
        Me.rbCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rbCheck.Location = New System.Drawing.Point(8, 53)
        Me.rbCheck.Size = New System.Drawing.Size(80, 20)
        Me.rbCheck.Text = "At Check"
        Me.rbProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rbProcess.Location = New System.Drawing.Point(8, 33)
        Me.rbProcess.Size = New System.Drawing.Size(80, 20)
        Me.rbProcess.Text = "At Process"
        Me.rbNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rbNo.Location = New System.Drawing.Point(8, 13)
        Me.rbNo.Size = New System.Drawing.Size(41, 20)
        Me.rbNo.Text = "No"
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(8, 32)
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.Text = "Password:"
        Me.txtPass.Location = New System.Drawing.Point(84, 29)
        Me.txtPass.Size = New System.Drawing.Size(104, 20)
        Me.txtPass.Text = ""
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(8, 9)
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.Text = "User Name:"
        Me.txtUser.Location = New System.Drawing.Point(84, 7)
        Me.txtUser.Size = New System.Drawing.Size(104, 20)
        Me.txtUser.Text = ""
        Me.txtUnitID.Location = New System.Drawing.Point(84, 52)
        Me.txtUnitID.Size = New System.Drawing.Size(104, 20)
        Me.txtUnitID.Text = ""
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(8, 54)
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.Text = "Unit ID:"
        Me.TabPage4.Controls.Add(Me.btnTest)
        Me.TabPage4.Controls.Add(Me.btnSample)
        Me.TabPage4.Controls.Add(Me.btnSip)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.DBConnStr)
        Me.TabPage4.Location = New System.Drawing.Point(4, 4)
        Me.TabPage4.Size = New System.Drawing.Size(306, 198)
        Me.TabPage4.Text = "Database"
        Me.btnTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular)
        Me.btnTest.LinkBehavior = OpenNETCF.Windows.Forms.LinkBehavior.NeverUnderline
        Me.btnTest.LinkColor = System.Drawing.Color.MidnightBlue
        Me.btnTest.Location = New System.Drawing.Point(200, 152)
        Me.btnTest.Size = New System.Drawing.Size(101, 16)
        Me.btnTest.Text = "Test connection"
        Me.btnSample.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnSample.LinkBehavior = OpenNETCF.Windows.Forms.LinkBehavior.NeverUnderline
        Me.btnSample.LinkColor = System.Drawing.Color.MidnightBlue
        Me.btnSample.Location = New System.Drawing.Point(224, 129)
        Me.btnSample.Size = New System.Drawing.Size(75, 16)
        Me.btnSample.Text = "Show sample"
        Me.btnSip.ActiveBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ActiveBorderColor = System.Drawing.Color.White
        Me.btnSip.ActiveForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.Image = CType(resources.GetObject("btnSip.Image"), System.Drawing.Image)
        Me.btnSip.Location = New System.Drawing.Point(8, 128)
        Me.btnSip.Size = New System.Drawing.Size(32, 18)
        Me.btnSip.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.btnSip.TransparentImage = False
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(8, 8)
        Me.Label11.Size = New System.Drawing.Size(144, 16)
        Me.Label11.Text = "DB Connection String"
        Me.DBConnStr.Location = New System.Drawing.Point(8, 32)
        Me.DBConnStr.Multiline = True
        Me.DBConnStr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DBConnStr.Size = New System.Drawing.Size(288, 88)
        Me.DBConnStr.Style = OpenNETCF.Windows.Forms.TextBoxStyle.None
        Me.DBConnStr.Text = ""
        Me.TabPage3.Controls.Add(Me.PictureBox1)
        Me.TabPage3.Controls.Add(Me.lblVersionNo)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 4)
        Me.TabPage3.Size = New System.Drawing.Size(306, 198)
        Me.TabPage3.Text = "About"
        Me.PictureBox1.Location = New System.Drawing.Point(28, 32)
        Me.PictureBox1.Size = New System.Drawing.Size(176, 136)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.lblVersionNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblVersionNo.Location = New System.Drawing.Point(48, 168)
        Me.lblVersionNo.Size = New System.Drawing.Size(134, 24)
        Me.lblVersionNo.Text = "Version 1.0"
        Me.lblVersionNo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label7.Location = New System.Drawing.Point(48, 8)
        Me.Label7.Size = New System.Drawing.Size(136, 24)
        Me.Label7.Text = "TelmeTor .NET"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.TabPage2.Controls.Add(Me.pnlRF)
        Me.TabPage2.Controls.Add(Me.chkRF)
        Me.TabPage2.Location = New System.Drawing.Point(4, 4)
        Me.TabPage2.Size = New System.Drawing.Size(306, 198)
        Me.TabPage2.Text = "RF Options"
        Me.pnlRF.Controls.Add(Me.cmbHosts)
        Me.pnlRF.Controls.Add(Me.Label3)
        Me.pnlRF.Controls.Add(Me.txtFTPPort)
        Me.pnlRF.Controls.Add(Me.txtRemoteIP)
        Me.pnlRF.Controls.Add(Me.Label1)
        Me.pnlRF.Location = New System.Drawing.Point(4, 40)
        Me.pnlRF.Size = New System.Drawing.Size(284, 64)
        Me.cmbHosts.Location = New System.Drawing.Point(80, 48)
        Me.cmbHosts.Size = New System.Drawing.Size(120, 21)
        Me.cmbHosts.Visible = False
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(184, 8)
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.Text = "FTP Port:"
        Me.txtFTPPort.Location = New System.Drawing.Point(184, 24)
        Me.txtFTPPort.Size = New System.Drawing.Size(72, 20)
        Me.txtFTPPort.Text = ""
        Me.txtRemoteIP.Location = New System.Drawing.Point(5, 24)
        Me.txtRemoteIP.Size = New System.Drawing.Size(128, 20)
        Me.txtRemoteIP.Text = ""
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(5, 8)
        Me.Label1.Size = New System.Drawing.Size(128, 20)
        Me.Label1.Text = "Remote IP Address:"
        Me.chkRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.chkRF.Location = New System.Drawing.Point(8, 8)
        Me.chkRF.Size = New System.Drawing.Size(64, 20)
        Me.chkRF.Text = "Enabled"
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Size = New System.Drawing.Size(320, 24)
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(246, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Menu = Me.MainMenu1
        Me.Text = "CONFIGURE"

    End Sub

End Class
