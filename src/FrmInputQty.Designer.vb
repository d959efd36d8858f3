Partial Public Class FrmInputQty
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents cmdCancel As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel()
        Me.cmdCancel = New OpenNETCF.Windows.Forms.LinkLabel()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDummy = New System.Windows.Forms.Label()
        Me.mInfo = New System.Windows.Forms.ListBox()
        Me.lbUOM = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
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
        Me.txtInput.Location = New System.Drawing.Point(193, 198)
        Me.txtInput.Size = New System.Drawing.Size(32, 20)
        Me.txtInput.Text = "9999"
        '
        'lblInstructions
        '
        Me.lblInstructions.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblInstructions.Location = New System.Drawing.Point(65, 196)
        Me.lblInstructions.Size = New System.Drawing.Size(119, 23)
        Me.lblInstructions.Text = "Enter Quantity"
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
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
        'lbUOM
        '
        Me.lbUOM.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbUOM.Location = New System.Drawing.Point(21, 225)
        Me.lbUOM.Size = New System.Drawing.Size(283, 18)
        Me.lbUOM.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDesc
        '
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblDesc.Location = New System.Drawing.Point(2, 146)
        Me.lblDesc.Size = New System.Drawing.Size(230, 40)
        '
        'FrmInputQty
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.lbUOM)
        Me.Controls.Add(Me.mInfo)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblTitle)
        Me.Menu = Me.MainMenu1
        Me.Text = "FrmInputQty"

    End Sub
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents mInfo As System.Windows.Forms.ListBox
    Friend WithEvents lbUOM As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label

End Class
