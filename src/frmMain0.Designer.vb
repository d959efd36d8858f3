Partial Class frmMain0
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents pnlTabCtrl As System.Windows.Forms.Panel
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ButtonEx1 As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbXfer As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox2 As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents lbXfer3 As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents Theatre As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents lbXfer1 As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox5 As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents lbSetup As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents lblIPAddr As System.Windows.Forms.Label
    Friend WithEvents lbDateTime As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents lbProcessItems As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbReceiveFiles As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbRecordStock As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbStockTake As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbPatientReport As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbPatientCancel As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbPrefCardAlloc As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbPatientAlloc As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents GroupBox6 As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents btnReceiptPO As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbCart As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbReceiveItems As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lbIssueItems As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents btnPreAllocate As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents btnPreAllocPrefCard As OpenNETCF.Windows.Forms.ButtonEx

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain0))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.pnlTabCtrl = New System.Windows.Forms.Panel
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New OpenNETCF.Windows.Forms.GroupBox
        Me.btnReceiptPO = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbCart = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbReceiveItems = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbIssueItems = New OpenNETCF.Windows.Forms.ButtonEx
        Me.ButtonEx1 = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbXfer = New OpenNETCF.Windows.Forms.LinkLabel
        Me.lblIPAddr = New System.Windows.Forms.Label
        Me.lbDateTime = New OpenNETCF.Windows.Forms.LinkLabel
        Me.GroupBox2 = New OpenNETCF.Windows.Forms.GroupBox
        Me.lbProcessItems = New OpenNETCF.Windows.Forms.ButtonEx
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Theatre = New OpenNETCF.Windows.Forms.GroupBox
        Me.btnPreAllocPrefCard = New OpenNETCF.Windows.Forms.ButtonEx
        Me.btnPreAllocate = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbPatientReport = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbPatientCancel = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbPrefCardAlloc = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbPatientAlloc = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbXfer1 = New OpenNETCF.Windows.Forms.LinkLabel
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lbXfer3 = New OpenNETCF.Windows.Forms.LinkLabel
        Me.GroupBox5 = New OpenNETCF.Windows.Forms.GroupBox
        Me.lbSetup = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbRecordStock = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbStockTake = New OpenNETCF.Windows.Forms.ButtonEx
        Me.lbReceiveFiles = New OpenNETCF.Windows.Forms.ButtonEx
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.pnlTabCtrl.BackColor = System.Drawing.Color.Silver
        Me.pnlTabCtrl.Controls.Add(Me.tcMain)
        Me.pnlTabCtrl.Location = New System.Drawing.Point(0, 25)
        Me.pnlTabCtrl.Size = New System.Drawing.Size(324, 272)
        Me.tcMain.Controls.Add(Me.TabPage1)
        Me.tcMain.Controls.Add(Me.TabPage4)
        Me.tcMain.Controls.Add(Me.TabPage3)
        Me.tcMain.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline)
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(318, 272)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.ButtonEx1)
        Me.TabPage1.Controls.Add(Me.lbXfer)
        Me.TabPage1.Controls.Add(Me.lblIPAddr)
        Me.TabPage1.Controls.Add(Me.lbDateTime)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(310, 243)
        Me.TabPage1.Text = "SSD/Stores"
        Me.GroupBox6.Controls.Add(Me.btnReceiptPO)
        Me.GroupBox6.Controls.Add(Me.lbCart)
        Me.GroupBox6.Controls.Add(Me.lbReceiveItems)
        Me.GroupBox6.Controls.Add(Me.lbIssueItems)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Red
        Me.GroupBox6.Location = New System.Drawing.Point(7, 59)
        Me.GroupBox6.Size = New System.Drawing.Size(296, 144)
        Me.GroupBox6.Text = "Store Items"
        Me.btnReceiptPO.ActiveForeColor = System.Drawing.Color.White
        Me.btnReceiptPO.BackColor = System.Drawing.Color.Silver
        Me.btnReceiptPO.ForeColor = System.Drawing.Color.Red
        Me.btnReceiptPO.Location = New System.Drawing.Point(16, 110)
        Me.btnReceiptPO.Size = New System.Drawing.Size(264, 20)
        Me.btnReceiptPO.Text = "Purchase Order Receipt"
        Me.btnReceiptPO.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbCart.ActiveForeColor = System.Drawing.Color.White
        Me.lbCart.BackColor = System.Drawing.Color.Silver
        Me.lbCart.ForeColor = System.Drawing.Color.Red
        Me.lbCart.Location = New System.Drawing.Point(16, 80)
        Me.lbCart.Size = New System.Drawing.Size(264, 20)
        Me.lbCart.Text = "Add Items to Shopping Cart"
        Me.lbCart.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbReceiveItems.ActiveForeColor = System.Drawing.Color.White
        Me.lbReceiveItems.BackColor = System.Drawing.Color.Silver
        Me.lbReceiveItems.ForeColor = System.Drawing.Color.Red
        Me.lbReceiveItems.Location = New System.Drawing.Point(16, 48)
        Me.lbReceiveItems.Size = New System.Drawing.Size(264, 20)
        Me.lbReceiveItems.Text = "Receive Items"
        Me.lbReceiveItems.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbIssueItems.ActiveForeColor = System.Drawing.Color.White
        Me.lbIssueItems.BackColor = System.Drawing.Color.Silver
        Me.lbIssueItems.ForeColor = System.Drawing.Color.Red
        Me.lbIssueItems.Location = New System.Drawing.Point(16, 16)
        Me.lbIssueItems.Size = New System.Drawing.Size(264, 20)
        Me.lbIssueItems.Text = "Issue Items"
        Me.lbIssueItems.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.ButtonEx1.ActiveBackColor = System.Drawing.SystemColors.Control
        Me.ButtonEx1.ActiveBorderColor = System.Drawing.SystemColors.Control
        Me.ButtonEx1.ActiveForeColor = System.Drawing.SystemColors.Control
        Me.ButtonEx1.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonEx1.BorderColor = System.Drawing.SystemColors.Control
        Me.ButtonEx1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ButtonEx1.Image = CType(resources.GetObject("ButtonEx1.Image"), System.Drawing.Image)
        Me.ButtonEx1.Location = New System.Drawing.Point(278, 224)
        Me.ButtonEx1.Size = New System.Drawing.Size(19, 21)
        Me.ButtonEx1.Text = "_"
        Me.ButtonEx1.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbXfer.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.lbXfer.LinkColor = System.Drawing.Color.Black
        Me.lbXfer.Location = New System.Drawing.Point(94, 225)
        Me.lbXfer.Size = New System.Drawing.Size(101, 15)
        Me.lbXfer.Text = "Transmit All Data"
        Me.lblIPAddr.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Underline)
        Me.lblIPAddr.ForeColor = System.Drawing.Color.Red
        Me.lblIPAddr.Location = New System.Drawing.Point(8, 208)
        Me.lblIPAddr.Size = New System.Drawing.Size(144, 13)
        Me.lblIPAddr.Text = "aevae"
        Me.lbDateTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
        Me.lbDateTime.LinkColor = System.Drawing.Color.Red
        Me.lbDateTime.Location = New System.Drawing.Point(232, 209)
        Me.lbDateTime.Size = New System.Drawing.Size(64, 15)
        Me.lbDateTime.Text = "24/04/2014"
        Me.GroupBox2.Controls.Add(Me.lbProcessItems)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Red
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Size = New System.Drawing.Size(296, 48)
        Me.GroupBox2.Text = "Sterilizing"
        Me.lbProcessItems.ActiveForeColor = System.Drawing.Color.White
        Me.lbProcessItems.BackColor = System.Drawing.Color.Bisque
        Me.lbProcessItems.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.lbProcessItems.Location = New System.Drawing.Point(16, 16)
        Me.lbProcessItems.Size = New System.Drawing.Size(264, 20)
        Me.lbProcessItems.Text = "Process Items"
        Me.lbProcessItems.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.TabPage4.Controls.Add(Me.Theatre)
        Me.TabPage4.Controls.Add(Me.lbXfer1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 4)
        Me.TabPage4.Size = New System.Drawing.Size(310, 243)
        Me.TabPage4.Text = "Theatre"
        Me.Theatre.Controls.Add(Me.btnPreAllocPrefCard)
        Me.Theatre.Controls.Add(Me.btnPreAllocate)
        Me.Theatre.Controls.Add(Me.lbPatientReport)
        Me.Theatre.Controls.Add(Me.lbPatientCancel)
        Me.Theatre.Controls.Add(Me.lbPrefCardAlloc)
        Me.Theatre.Controls.Add(Me.lbPatientAlloc)
        Me.Theatre.Enabled = False
        Me.Theatre.ForeColor = System.Drawing.Color.DarkGreen
        Me.Theatre.Location = New System.Drawing.Point(8, 8)
        Me.Theatre.Size = New System.Drawing.Size(296, 184)
        Me.Theatre.Text = "Theatre"
        Me.btnPreAllocPrefCard.ActiveForeColor = System.Drawing.Color.White
        Me.btnPreAllocPrefCard.BackColor = System.Drawing.Color.LightGreen
        Me.btnPreAllocPrefCard.ForeColor = System.Drawing.Color.Red
        Me.btnPreAllocPrefCard.Location = New System.Drawing.Point(16, 97)
        Me.btnPreAllocPrefCard.Size = New System.Drawing.Size(264, 20)
        Me.btnPreAllocPrefCard.Text = "PRE-Allocate using Preference Card"
        Me.btnPreAllocPrefCard.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.btnPreAllocate.ActiveForeColor = System.Drawing.Color.White
        Me.btnPreAllocate.BackColor = System.Drawing.Color.LightGreen
        Me.btnPreAllocate.ForeColor = System.Drawing.Color.Red
        Me.btnPreAllocate.Location = New System.Drawing.Point(16, 70)
        Me.btnPreAllocate.Size = New System.Drawing.Size(264, 20)
        Me.btnPreAllocate.Text = "PRE-Allocate"
        Me.btnPreAllocate.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbPatientReport.ActiveForeColor = System.Drawing.Color.White
        Me.lbPatientReport.BackColor = System.Drawing.Color.LightGreen
        Me.lbPatientReport.ForeColor = System.Drawing.Color.Navy
        Me.lbPatientReport.Location = New System.Drawing.Point(16, 151)
        Me.lbPatientReport.Size = New System.Drawing.Size(264, 20)
        Me.lbPatientReport.Text = "Patient report"
        Me.lbPatientReport.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbPatientCancel.ActiveForeColor = System.Drawing.Color.White
        Me.lbPatientCancel.BackColor = System.Drawing.Color.LightGreen
        Me.lbPatientCancel.ForeColor = System.Drawing.Color.Navy
        Me.lbPatientCancel.Location = New System.Drawing.Point(16, 124)
        Me.lbPatientCancel.Size = New System.Drawing.Size(264, 20)
        Me.lbPatientCancel.Text = "Cancel from Patient"
        Me.lbPatientCancel.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbPrefCardAlloc.ActiveForeColor = System.Drawing.Color.White
        Me.lbPrefCardAlloc.BackColor = System.Drawing.Color.LightGreen
        Me.lbPrefCardAlloc.ForeColor = System.Drawing.Color.Navy
        Me.lbPrefCardAlloc.Location = New System.Drawing.Point(16, 43)
        Me.lbPrefCardAlloc.Size = New System.Drawing.Size(264, 20)
        Me.lbPrefCardAlloc.Text = "Allocate using Preference Card"
        Me.lbPrefCardAlloc.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbPatientAlloc.ActiveForeColor = System.Drawing.Color.White
        Me.lbPatientAlloc.BackColor = System.Drawing.Color.LightGreen
        Me.lbPatientAlloc.ForeColor = System.Drawing.Color.Navy
        Me.lbPatientAlloc.Location = New System.Drawing.Point(16, 16)
        Me.lbPatientAlloc.Size = New System.Drawing.Size(264, 20)
        Me.lbPatientAlloc.Text = "Allocate"
        Me.lbPatientAlloc.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbXfer1.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.lbXfer1.LinkColor = System.Drawing.Color.Black
        Me.lbXfer1.Location = New System.Drawing.Point(94, 225)
        Me.lbXfer1.Size = New System.Drawing.Size(101, 15)
        Me.lbXfer1.Text = "Transmit All Data"
        Me.TabPage3.Controls.Add(Me.lbXfer3)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 4)
        Me.TabPage3.Size = New System.Drawing.Size(310, 243)
        Me.TabPage3.Text = "Administration"
        Me.lbXfer3.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.lbXfer3.LinkColor = System.Drawing.Color.Black
        Me.lbXfer3.Location = New System.Drawing.Point(94, 225)
        Me.lbXfer3.Size = New System.Drawing.Size(106, 15)
        Me.lbXfer3.Text = "Transmit All Data"
        Me.GroupBox5.Controls.Add(Me.lbSetup)
        Me.GroupBox5.Controls.Add(Me.lbRecordStock)
        Me.GroupBox5.Controls.Add(Me.lbStockTake)
        Me.GroupBox5.Controls.Add(Me.lbReceiveFiles)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox5.Size = New System.Drawing.Size(296, 152)
        Me.lbSetup.ActiveForeColor = System.Drawing.Color.White
        Me.lbSetup.BackColor = System.Drawing.Color.LightGreen
        Me.lbSetup.ForeColor = System.Drawing.Color.Navy
        Me.lbSetup.Location = New System.Drawing.Point(16, 117)
        Me.lbSetup.Size = New System.Drawing.Size(264, 20)
        Me.lbSetup.Text = "Setup"
        Me.lbSetup.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbRecordStock.ActiveForeColor = System.Drawing.Color.White
        Me.lbRecordStock.BackColor = System.Drawing.Color.LightGreen
        Me.lbRecordStock.ForeColor = System.Drawing.Color.Navy
        Me.lbRecordStock.Location = New System.Drawing.Point(16, 82)
        Me.lbRecordStock.Size = New System.Drawing.Size(264, 20)
        Me.lbRecordStock.Text = "Record Stock Count"
        Me.lbRecordStock.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbStockTake.ActiveForeColor = System.Drawing.Color.White
        Me.lbStockTake.BackColor = System.Drawing.Color.LightGreen
        Me.lbStockTake.ForeColor = System.Drawing.Color.Navy
        Me.lbStockTake.Location = New System.Drawing.Point(16, 48)
        Me.lbStockTake.Size = New System.Drawing.Size(264, 20)
        Me.lbStockTake.Text = "Stock Take"
        Me.lbStockTake.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.lbReceiveFiles.ActiveForeColor = System.Drawing.Color.White
        Me.lbReceiveFiles.BackColor = System.Drawing.Color.LightGreen
        Me.lbReceiveFiles.ForeColor = System.Drawing.Color.Navy
        Me.lbReceiveFiles.Location = New System.Drawing.Point(16, 16)
        Me.lbReceiveFiles.Size = New System.Drawing.Size(264, 20)
        Me.lbReceiveFiles.Text = "Receive Lookup Files"
        Me.lbReceiveFiles.TextAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.pnlTop.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlTop.Controls.Add(Me.lblDummy)
        Me.pnlTop.Size = New System.Drawing.Size(324, 24)
        Me.lblDummy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDummy.Location = New System.Drawing.Point(0, 4)
        Me.lblDummy.Size = New System.Drawing.Size(324, 12)
        Me.lblDummy.Text = "TelmeTor.Net v4.1.4"
        Me.ClientSize = New System.Drawing.Size(318, 299)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlTabCtrl)
        Me.Menu = Me.MainMenu1
        Me.Text = "TelmeTor.Net"

    End Sub

End Class
