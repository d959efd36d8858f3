<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockTake
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbStores = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbStoreIDs = New System.Windows.Forms.ComboBox
        Me.cmdCancel = New OpenNETCF.Windows.Forms.LinkLabel
        Me.btnReset = New OpenNETCF.Windows.Forms.LinkLabel
        Me.btnScan = New OpenNETCF.Windows.Forms.LinkLabel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        '
        'cbStores
        '
        Me.cbStores.Location = New System.Drawing.Point(3, 64)
        Me.cbStores.Size = New System.Drawing.Size(224, 21)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 46)
        Me.Label1.Size = New System.Drawing.Size(157, 16)
        Me.Label1.Text = "Select Store Location"
        '
        'cbStoreIDs
        '
        Me.cbStoreIDs.Location = New System.Drawing.Point(16, 123)
        Me.cbStoreIDs.Size = New System.Drawing.Size(100, 21)
        Me.cbStoreIDs.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdCancel.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdCancel.Location = New System.Drawing.Point(91, 256)
        Me.cmdCancel.Size = New System.Drawing.Size(48, 23)
        Me.cmdCancel.Text = "Back"
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline)
        Me.btnReset.LinkColor = System.Drawing.Color.MidnightBlue
        Me.btnReset.Location = New System.Drawing.Point(-1, 96)
        Me.btnReset.Size = New System.Drawing.Size(228, 28)
        Me.btnReset.Text = "Reset stock count for the above store"
        '
        'btnScan
        '
        Me.btnScan.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline)
        Me.btnScan.LinkColor = System.Drawing.Color.MidnightBlue
        Me.btnScan.Location = New System.Drawing.Point(-1, 147)
        Me.btnScan.Size = New System.Drawing.Size(246, 24)
        Me.btnScan.Text = "Scan packs and store items for this store"
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Size = New System.Drawing.Size(246, 24)
        '
        'lblDummy
        '
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(246, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        '
        'frmStockTake
        '
        Me.ClientSize = New System.Drawing.Size(234, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.btnScan)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cbStoreIDs)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbStores)
        Me.Text = "frmStockTake"

    End Sub
    Friend WithEvents cbStores As System.Windows.Forms.ComboBox
    Friend WithEvents cbStoreIDs As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCancel As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents btnScan As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents btnReset As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
End Class
