Partial Class frmStockType
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rbOwned As System.Windows.Forms.RadioButton
    Friend WithEvents rbCons As System.Windows.Forms.RadioButton
    Friend WithEvents rbLoan As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rbOwned = New System.Windows.Forms.RadioButton
        Me.rbCons = New System.Windows.Forms.RadioButton
        Me.rbLoan = New System.Windows.Forms.RadioButton
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Size = New System.Drawing.Size(360, 24)
        '
        'lblDummy
        '
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(246, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
        Me.cmdOK.Text = "OK"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblTitle.ForeColor = System.Drawing.Color.Red
        Me.lblTitle.Location = New System.Drawing.Point(8, 25)
        Me.lblTitle.Size = New System.Drawing.Size(224, 23)
        Me.lblTitle.Text = "Select the stock type"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightGray
        Me.Panel1.Controls.Add(Me.rbLoan)
        Me.Panel1.Controls.Add(Me.rbCons)
        Me.Panel1.Controls.Add(Me.rbOwned)
        Me.Panel1.Location = New System.Drawing.Point(49, 71)
        Me.Panel1.Size = New System.Drawing.Size(219, 151)
        '
        'rbOwned
        '
        Me.rbOwned.Checked = True
        Me.rbOwned.Location = New System.Drawing.Point(32, 24)
        Me.rbOwned.Text = "Owned"
        '
        'rbCons
        '
        Me.rbCons.Location = New System.Drawing.Point(32, 56)
        Me.rbCons.Text = "Consignment"
        '
        'rbLoan
        '
        Me.rbLoan.Location = New System.Drawing.Point(32, 88)
        Me.rbLoan.Text = "Loan"
        '
        'frmStockType
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblTitle)
        Me.Text = "frmStockType"

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents lblTitle As System.Windows.Forms.Label

#End Region

End Class
