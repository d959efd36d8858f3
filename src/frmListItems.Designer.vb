Partial Class frmListItems
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdClose As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents cmdRemove As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDummy As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn7 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn8 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cItemCode As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents tsProcessed As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cDesc As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents dbg1 As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cPartNo As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cLotNo As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents tsPatient As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents cID As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cQty As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents dbg2 As System.Windows.Forms.DataGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdClose = New OpenNETCF.Windows.Forms.LinkLabel
        Me.cmdRemove = New OpenNETCF.Windows.Forms.LinkLabel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.dbg1 = New System.Windows.Forms.DataGrid
        Me.tsPatient = New System.Windows.Forms.DataGridTableStyle
        Me.cID = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cItemCode = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cPartNo = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cLotNo = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cQty = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cDesc = New System.Windows.Forms.DataGridTextBoxColumn
        Me.tsProcessed = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn6 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn7 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn8 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.dbg2 = New System.Windows.Forms.DataGrid
        '
        'cmdClose
        '
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdClose.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdClose.Location = New System.Drawing.Point(249, 264)
        Me.cmdClose.Size = New System.Drawing.Size(53, 23)
        Me.cmdClose.Text = "Close"
        '
        'cmdRemove
        '
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.cmdRemove.LinkColor = System.Drawing.Color.MidnightBlue
        Me.cmdRemove.Location = New System.Drawing.Point(8, 264)
        Me.cmdRemove.Size = New System.Drawing.Size(96, 23)
        Me.cmdRemove.Text = "Remove"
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
        'dbg1
        '
        Me.dbg1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dbg1.Location = New System.Drawing.Point(0, 24)
        Me.dbg1.Size = New System.Drawing.Size(320, 232)
        Me.dbg1.TableStyles.Add(Me.tsProcessed)
        Me.dbg1.Text = "DataGrid1"
        '
        'tsPatient
        '
        Me.tsPatient.GridColumnStyles.Add(Me.cID)
        Me.tsPatient.GridColumnStyles.Add(Me.cItemCode)
        Me.tsPatient.GridColumnStyles.Add(Me.cPartNo)
        Me.tsPatient.GridColumnStyles.Add(Me.cLotNo)
        Me.tsPatient.GridColumnStyles.Add(Me.cQty)
        Me.tsPatient.GridColumnStyles.Add(Me.cDesc)
        '
        'cID
        '
        Me.cID.HeaderText = "#"
        Me.cID.MappingName = "fID"
        Me.cID.NullText = "(null)"
        Me.cID.Width = 17
        '
        'cItemCode
        '
        Me.cItemCode.HeaderText = "Item code"
        Me.cItemCode.MappingName = "fProdCode"
        Me.cItemCode.NullText = "(null)"
        Me.cItemCode.Width = 62
        '
        'cPartNo
        '
        Me.cPartNo.HeaderText = "Part No"
        Me.cPartNo.MappingName = "fPartNo"
        Me.cPartNo.NullText = "(null)"
        Me.cPartNo.Width = 62
        '
        'cLotNo
        '
        Me.cLotNo.HeaderText = "Lot/Serial"
        Me.cLotNo.MappingName = "fLotNo"
        Me.cLotNo.NullText = "(null)"
        Me.cLotNo.Width = 77
        '
        'cQty
        '
        Me.cQty.HeaderText = "Qty"
        Me.cQty.MappingName = "fQty"
        Me.cQty.NullText = "(null)"
        Me.cQty.Width = 20
        '
        'cDesc
        '
        Me.cDesc.HeaderText = "Description"
        Me.cDesc.MappingName = "fDesc"
        Me.cDesc.NullText = "(null)"
        Me.cDesc.Width = 250
        '
        'tsProcessed
        '
        Me.tsProcessed.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.tsProcessed.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.tsProcessed.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        Me.tsProcessed.GridColumnStyles.Add(Me.DataGridTextBoxColumn4)
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.HeaderText = "#"
        Me.DataGridTextBoxColumn1.MappingName = "fID"
        Me.DataGridTextBoxColumn1.NullText = "(null)"
        Me.DataGridTextBoxColumn1.Width = 17
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.HeaderText = "Item Code"
        Me.DataGridTextBoxColumn2.MappingName = "fProdCode"
        Me.DataGridTextBoxColumn2.NullText = "(null)"
        Me.DataGridTextBoxColumn2.Width = 62
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.HeaderText = "Serial No"
        Me.DataGridTextBoxColumn3.MappingName = "fSerialNo"
        Me.DataGridTextBoxColumn3.NullText = "(null)"
        Me.DataGridTextBoxColumn3.Width = 77
        '
        'DataGridTextBoxColumn4
        '
        Me.DataGridTextBoxColumn4.HeaderText = "Description"
        Me.DataGridTextBoxColumn4.MappingName = "fDesc"
        Me.DataGridTextBoxColumn4.NullText = "(null)"
        Me.DataGridTextBoxColumn4.Width = 250
        '
        'DataGridTextBoxColumn5
        '
        Me.DataGridTextBoxColumn5.MappingName = "fID"
        Me.DataGridTextBoxColumn5.NullText = "(null)"
        Me.DataGridTextBoxColumn5.Width = 17
        '
        'DataGridTextBoxColumn6
        '
        Me.DataGridTextBoxColumn6.MappingName = "fPartNo"
        Me.DataGridTextBoxColumn6.NullText = "(null)"
        Me.DataGridTextBoxColumn6.Width = 62
        '
        'DataGridTextBoxColumn7
        '
        Me.DataGridTextBoxColumn7.MappingName = "fLotNo"
        Me.DataGridTextBoxColumn7.NullText = "(null)"
        Me.DataGridTextBoxColumn7.Width = 77
        '
        'DataGridTextBoxColumn8
        '
        Me.DataGridTextBoxColumn8.MappingName = "fDesc"
        Me.DataGridTextBoxColumn8.NullText = "(null)"
        Me.DataGridTextBoxColumn8.Width = 120
        '
        'dbg2
        '
        Me.dbg2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dbg2.Location = New System.Drawing.Point(0, 24)
        Me.dbg2.Size = New System.Drawing.Size(320, 232)
        Me.dbg2.TableStyles.Add(Me.tsPatient)
        Me.dbg2.Text = "DataGrid2"
        '
        'frmListItems
        '
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.dbg1)
        Me.Controls.Add(Me.dbg2)
        Me.Text = "frmListItems"

    End Sub

End Class
