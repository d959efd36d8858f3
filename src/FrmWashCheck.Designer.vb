Partial Class FrmWashCheck
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

#Region "Windows Form Designer generated code "
    Friend WithEvents rbOK As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents rbFailed As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.lblDescription = New System.Windows.Forms.Label
        Me.rbOK = New System.Windows.Forms.RadioButton
        Me.rbFailed = New System.Windows.Forms.RadioButton
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDescription.Location = New System.Drawing.Point(8, 32)
        Me.lblDescription.Size = New System.Drawing.Size(224, 24)
        '
        'rbOK
        '
        Me.rbOK.Checked = True
        Me.rbOK.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.rbOK.Location = New System.Drawing.Point(56, 96)
        Me.rbOK.Size = New System.Drawing.Size(192, 20)
        Me.rbOK.Text = "Washing completed OK"
        '
        'rbFailed
        '
        Me.rbFailed.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.rbFailed.Location = New System.Drawing.Point(56, 144)
        Me.rbFailed.Size = New System.Drawing.Size(136, 20)
        Me.rbFailed.Text = "Washing Failed !"
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
        Me.cmdOK.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(224, 24)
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
        'FrmWashCheck
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.rbFailed)
        Me.Controls.Add(Me.rbOK)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.MainMenu1
        Me.Text = "FrmWashCheck"

    End Sub
#End Region

End Class
