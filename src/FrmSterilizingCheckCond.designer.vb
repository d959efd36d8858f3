Partial Class FrmSterilizingCheckCond
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDescription = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.lbDefects = New System.Windows.Forms.ListBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDescription.Location = New System.Drawing.Point(8, 32)
        Me.lblDescription.Size = New System.Drawing.Size(224, 24)
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Size = New System.Drawing.Size(246, 24)
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(246, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        Me.lbDefects.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lbDefects.Items.Add("")
        Me.lbDefects.Location = New System.Drawing.Point(6, 64)
        Me.lbDefects.Size = New System.Drawing.Size(224, 178)
        Me.btnOK.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.btnOK.Location = New System.Drawing.Point(7, 256)
        Me.btnOK.Size = New System.Drawing.Size(160, 20)
        Me.btnOK.Text = "Button1"
        Me.btnCancel.Location = New System.Drawing.Point(175, 256)
        Me.btnCancel.Size = New System.Drawing.Size(49, 20)
        Me.btnCancel.Text = "Cancel"
        Me.ClientSize = New System.Drawing.Size(234, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lbDefects)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lblDescription)
        Me.Menu = Me.MainMenu1
        Me.Text = "Item Condition"

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents lbDefects As System.Windows.Forms.ListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
