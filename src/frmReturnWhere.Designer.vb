Partial Class frmReturnWhere
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents cbReason As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbCSSD As System.Windows.Forms.RadioButton
    Friend WithEvents rbStore As System.Windows.Forms.RadioButton
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.rbCSSD = New System.Windows.Forms.RadioButton
        Me.rbStore = New System.Windows.Forms.RadioButton
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.cbReason = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        '
        'rbCSSD
        '
        Me.rbCSSD.Checked = True
        Me.rbCSSD.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.rbCSSD.Location = New System.Drawing.Point(40, 72)
        Me.rbCSSD.Size = New System.Drawing.Size(224, 20)
        Me.rbCSSD.Text = "Discard (Opened)"
        '
        'rbStore
        '
        Me.rbStore.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.rbStore.Location = New System.Drawing.Point(40, 154)
        Me.rbStore.Size = New System.Drawing.Size(224, 20)
        Me.rbStore.Text = "Return to Store (unopened)"
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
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
        'cbReason
        '
        Me.cbReason.Location = New System.Drawing.Point(40, 120)
        Me.cbReason.Size = New System.Drawing.Size(224, 21)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 99)
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.Text = "Reason:"
        '
        'frmReturnWhere
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbReason)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.rbStore)
        Me.Controls.Add(Me.rbCSSD)
        Me.Menu = Me.MainMenu1
        Me.Text = "frmReturnWhere"

    End Sub

End Class
