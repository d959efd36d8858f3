<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrefCard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents cbSurgeon As System.Windows.Forms.ComboBox
    Friend WithEvents cbProcedure As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents cmdCancel As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents cbProvider_ref As System.Windows.Forms.ComboBox
    Friend WithEvents cbProcID As System.Windows.Forms.ComboBox
    Friend WithEvents edProRef As System.Windows.Forms.TextBox
    Friend WithEvents edProc As System.Windows.Forms.TextBox
    Friend WithEvents mInfo As System.Windows.Forms.ListBox
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents lbEpiText As System.Windows.Forms.Label
    Friend WithEvents btnSip As OpenNETCF.Windows.Forms.ButtonEx

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPrefCard))
        Me.cbSurgeon = New System.Windows.Forms.ComboBox
        Me.cbProcedure = New System.Windows.Forms.ComboBox
        Me.cmdOK = New OpenNETCF.Windows.Forms.LinkLabel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.cmdCancel = New OpenNETCF.Windows.Forms.LinkLabel
        Me.cbProvider_ref = New System.Windows.Forms.ComboBox
        Me.cbProcID = New System.Windows.Forms.ComboBox
        Me.edProRef = New System.Windows.Forms.TextBox
        Me.edProc = New System.Windows.Forms.TextBox
        Me.mInfo = New System.Windows.Forms.ListBox
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.lbEpiText = New System.Windows.Forms.Label
        Me.btnSip = New OpenNETCF.Windows.Forms.ButtonEx
        Me.cbSurgeon.Location = New System.Drawing.Point(8, 24)
        Me.cbSurgeon.Size = New System.Drawing.Size(272, 21)
        Me.cbSurgeon.Visible = False
        Me.cbProcedure.Location = New System.Drawing.Point(8, 153)
        Me.cbProcedure.Size = New System.Drawing.Size(88, 21)
        Me.cbProcedure.Visible = False
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.cmdOK.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdOK.Location = New System.Drawing.Point(270, 256)
        Me.cmdOK.Size = New System.Drawing.Size(32, 23)
        Me.cmdOK.Text = "OK"
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Size = New System.Drawing.Size(320, 24)
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(246, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.cmdCancel.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdCancel.Location = New System.Drawing.Point(8, 256)
        Me.cmdCancel.Size = New System.Drawing.Size(64, 23)
        Me.cmdCancel.Text = "Cancel"
        Me.cbProvider_ref.Location = New System.Drawing.Point(136, 224)
        Me.cbProvider_ref.Size = New System.Drawing.Size(120, 21)
        Me.cbProvider_ref.Visible = False
        Me.cbProcID.Location = New System.Drawing.Point(8, 216)
        Me.cbProcID.Size = New System.Drawing.Size(128, 21)
        Me.cbProcID.Visible = False
        Me.edProRef.Location = New System.Drawing.Point(110, 154)
        Me.edProRef.Size = New System.Drawing.Size(88, 20)
        Me.edProRef.Text = ""
        Me.edProc.Location = New System.Drawing.Point(110, 194)
        Me.edProc.Size = New System.Drawing.Size(88, 20)
        Me.edProc.Text = ""
        Me.mInfo.Enabled = False
        Me.mInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular)
        Me.mInfo.Location = New System.Drawing.Point(0, 48)
        Me.mInfo.Size = New System.Drawing.Size(312, 82)
        Me.lblInstructions.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblInstructions.Location = New System.Drawing.Point(59, 136)
        Me.lblInstructions.Size = New System.Drawing.Size(200, 18)
        Me.lblInstructions.Text = "Enter/Scan Provider Ref"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbEpiText.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbEpiText.Location = New System.Drawing.Point(67, 176)
        Me.lbEpiText.Size = New System.Drawing.Size(184, 18)
        Me.lbEpiText.Text = "Enter/Scan Procedure"
        Me.lbEpiText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSip.ActiveBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ActiveBorderColor = System.Drawing.Color.White
        Me.btnSip.ActiveForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.BorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.DisabledBorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSip.Image = CType(resources.GetObject("btnSip.Image"), System.Drawing.Image)
        Me.btnSip.Location = New System.Drawing.Point(224, 154)
        Me.btnSip.Size = New System.Drawing.Size(32, 18)
        Me.btnSip.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.btnSip.TransparentImage = False
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSip)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.lbEpiText)
        Me.Controls.Add(Me.mInfo)
        Me.Controls.Add(Me.edProc)
        Me.Controls.Add(Me.edProRef)
        Me.Controls.Add(Me.cbProcID)
        Me.Controls.Add(Me.cbProvider_ref)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cbProcedure)
        Me.Controls.Add(Me.cbSurgeon)
        Me.Text = "frmPrefCard"

    End Sub
End Class
