Imports System.Windows.Forms
Imports OpenNETCF.Windows.Forms

Partial Class FrmInputBox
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
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmInputBox))
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDummy = New System.Windows.Forms.Label()
        Me.btnSip = New OpenNETCF.Windows.Forms.ButtonEx()
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(8, 24)
        Me.lblDesc.Size = New System.Drawing.Size(192, 24)
        Me.lblDesc.Text = "Label1"
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(8, 50)
        Me.txtInput.Size = New System.Drawing.Size(208, 20)
        Me.txtInput.Text = ""
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 51)
        Me.cmdOK.Size = New System.Drawing.Size(32, 21)
        Me.cmdOK.Text = "OK"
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
        Me.btnSip.ActiveBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ActiveBorderColor = System.Drawing.Color.White
        Me.btnSip.ActiveForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.Image = CType(resources.GetObject("btnSip.Image"), System.Drawing.Image)
        Me.btnSip.Location = New System.Drawing.Point(228, 49)
        Me.btnSip.Size = New System.Drawing.Size(32, 18)
        Me.btnSip.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.btnSip.TransparentImage = False
        '
        'frmInputBox
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSip)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblDesc)
        Me.Menu = Me.MainMenu1
        Me.Text = "frmInputBox"

    End Sub

    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents btnSip As OpenNETCF.Windows.Forms.ButtonEx
End Class
