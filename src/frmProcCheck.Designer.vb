Partial Class frmProcCheck
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbCount As System.Windows.Forms.Label
    Friend WithEvents btnList As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents btnScan As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents btnComplete As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbCount = New System.Windows.Forms.Label
        Me.btnList = New OpenNETCF.Windows.Forms.LinkLabel
        Me.btnScan = New OpenNETCF.Windows.Forms.LinkLabel
        Me.btnComplete = New OpenNETCF.Windows.Forms.LinkLabel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        '
        'lbCount
        '
        Me.lbCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lbCount.Location = New System.Drawing.Point(8, 32)
        Me.lbCount.Size = New System.Drawing.Size(304, 40)
        Me.lbCount.Text = "99 labels have been scanned for this batch"
        '
        'btnList
        '
        Me.btnList.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.btnList.LinkColor = System.Drawing.Color.MidnightBlue
        Me.btnList.Location = New System.Drawing.Point(75, 96)
        Me.btnList.Size = New System.Drawing.Size(160, 23)
        Me.btnList.Text = "List scanned items"
        '
        'btnScan
        '
        Me.btnScan.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.btnScan.LinkColor = System.Drawing.Color.MidnightBlue
        Me.btnScan.Location = New System.Drawing.Point(82, 136)
        Me.btnScan.Size = New System.Drawing.Size(144, 23)
        Me.btnScan.Text = "Scan more items"
        '
        'btnComplete
        '
        Me.btnComplete.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.btnComplete.LinkColor = System.Drawing.Color.MidnightBlue
        Me.btnComplete.Location = New System.Drawing.Point(66, 256)
        Me.btnComplete.Size = New System.Drawing.Size(184, 23)
        Me.btnComplete.Text = "Processing Complete"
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
        'frmProcCheck
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.btnComplete)
        Me.Controls.Add(Me.btnScan)
        Me.Controls.Add(Me.btnList)
        Me.Controls.Add(Me.lbCount)
        Me.Text = "frmProcCheck"

    End Sub

End Class
