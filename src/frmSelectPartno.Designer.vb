Partial Class frmSelectPartno
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents cmdClose As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cbPartDescs As System.Windows.Forms.ComboBox
    Friend WithEvents cmdRemove As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.cbPartDescs = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdClose = New OpenNETCF.Windows.Forms.LinkLabel
        Me.cmdRemove = New OpenNETCF.Windows.Forms.LinkLabel
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Size = New System.Drawing.Size(320, 24)
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(246, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        Me.cbPartDescs.Location = New System.Drawing.Point(16, 56)
        Me.cbPartDescs.Size = New System.Drawing.Size(288, 21)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.Text = "Select the correct Item:"
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.cmdClose.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdClose.Location = New System.Drawing.Point(270, 264)
        Me.cmdClose.Size = New System.Drawing.Size(32, 23)
        Me.cmdClose.Text = "OK"
        Me.cmdRemove.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.cmdRemove.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdRemove.Location = New System.Drawing.Point(8, 264)
        Me.cmdRemove.Size = New System.Drawing.Size(64, 23)
        Me.cmdRemove.Text = "Cancel"
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbPartDescs)
        Me.Controls.Add(Me.pnlTop)
        Me.Text = "frmSelectPartno"

    End Sub

End Class
