''' <summary>The offline scanning jobs, each from its button on the main window.</summary>
Public Class ScanningTests

    ''' <summary>The records of one type in scanned.dat, each as its fields by name.</summary>
    Public Shared Function Records(ByVal type As String) As List(Of Dictionary(Of String, String))
        ' Builds one dictionary per line of Scanned() and keeps only the lines whose type field
        ' equals the argument, in file order.
        Dim result As New List(Of Dictionary(Of String, String))
        For Each line As String In Scanned()
            Dim fields As New Dictionary(Of String, String)
            ' Fields are split on "||" and empty pieces are dropped, so a trailing "||" adds
            ' nothing: "type=A||serialno=1||" gives just type=A and serialno=1.
            For Each part As String In line.Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
                ' Each part is split at its first "=", so a value may itself contain "="; the
                ' value is trimmed but the key is not, and a repeated key keeps its last value.
                Dim i As Integer = part.IndexOf("="c)
                fields(part.Substring(0, i)) = part.Substring(i + 1).Trim()
            Next
            ' Every line, whatever its type, must carry a type field, or this lookup throws
            ' KeyNotFoundException before the filter is applied.
            If fields("type") = type Then result.Add(fields)
        Next
        Return result
    End Function

    <Test()>
    Public Sub ProcessItemsWritesOneARecordPerPack()
        ' The unit ID set here reappears at the end: the batch number must start with U01 followed
        ' by today's yyMMdd date.
        SetIni("SITE", "GENERAL", "USER BATCHNO", "P", "UNIT ID", "U01")
        Dim main As frmMain0 = StartMain()
        ' Every scripted answer is set up before the job runs, and each is taken by its screen
        ' type in the order the job asks for it; the click at the end runs the whole job.
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputEquipment)("STER1")
        Dialogs.Type(Of FrmInputEquipCycle)("01")
        Dialogs.Type(Of FrmInputBatch)("L42")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000001")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000002")
        ' The repeat scan of the first pack is refused and its message dismissed, so that pack is
        ' still written only once.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000001")
        Dialogs.Answer("OK")
        ' The PACK2 code is refused for this equipment, and no record is written for it.
        Dialogs.Type(Of FrmInputItem)("PACK2000000000003")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("LOAN1000000000004")
        ' Cancelling the item screen ends scanning, and btnComplete on the check screen then
        ' completes the load.
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        main.lbProcessItems.PerformClick()

        Equal("000000000001 has already been scanned in this load", Dialogs.Messages(0), "duplicate")
        Equal("Cannot process item in this equipment type", Dialogs.Messages(1), "wrong cycle")
        ' Three A records are expected in scan order: both PACK1 packs and the LOAN1 pack, each
        ' code split into product and serial, e.g. PACK1000000000002 into PACK1 and 000000000002.
        Dim recs As List(Of Dictionary(Of String, String)) = Records("A")
        Equal(3, recs.Count, "A records")
        Equal("PACK1/000000000001 PACK1/000000000002 LOAN1/000000000004", String.Join(" ", recs.Select(Function(r) r("productid") & "/" & r("serialno"))), "packs")
        ' The shared fields are checked on the first record only: steriliser, cycle, load number
        ' and operator come from the screens, and site comes from the INI.
        Dim a As Dictionary(Of String, String) = recs(0)
        Equal("STER1", a("steriliserid"), "steriliser")
        Equal("01", a("cycleid"), "cycle")
        Equal("L42", a("cycleno"), "load number")
        Equal("OP1", a("operatorid"), "operator")
        Equal("GENERAL", a("site"), "site")
        Check(a("batchno").StartsWith("U01" & Now.ToString("yyMMdd")), "batch number " & a("batchno"))
    End Sub

    <Test()>
    Public Sub ConfirmScreenListsAndRemovesScannedPacks()
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputEquipment)("STER1")
        Dialogs.Type(Of FrmInputEquipCycle)("01")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000001")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000002")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        ' The callbacks fill counted and listed while the job runs, and both are read only after
        ' the click.
        Dim counted As String = Nothing
        Dialogs.Do(Of frmProcCheck)(Sub(f)
                                        counted = f.lbCount.Text
                                        Dialogs.Press(f.btnList)
                                    End Sub)
        Dim listed As Integer
        Dialogs.Do(Of frmListItems)(Sub(f)
                                        listed = CType(f.dbg1.DataSource, DataTable).Rows.Count
                                        ' Row 0 is made current and the grid's OnMouseUp is then
                                        ' called with a left click, so cmdRemove acts on the first
                                        ' pack.
                                        f.dbg1.CurrentRowIndex = 0
                                        Dialogs.Invoke(f.dbg1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                        Dialogs.Press(f.cmdRemove)
                                        Dialogs.Press(f.cmdClose)
                                    End Sub)
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        main.lbProcessItems.PerformClick()
        ' The count and the row total are taken before the removal, so both still show 2; only the
        ' written records reflect it, leaving serial 000000000002.
        Equal("2 labels have been scanned for this batch", counted, "count")
        Equal(2, listed, "rows listed")
        Equal("000000000002", String.Join(" ", Records("A").Select(Function(r) r("serialno"))), "packs left")
    End Sub

    <Test()>
    Public Sub IssueItemsSavesBRecordsWithBothStores()
        SetIni("SITE", "GENERAL")
        ' A blank line before the operators is passed over.
        File.WriteAllText(DataDir & "Operator.txt", vbCrLf & File.ReadAllText(DataDir & "Operator.txt"))
        Dim main As frmMain0 = StartMain()
        ' OPX is refused with the two-line message, and after OK the operator screen asks again.
        Dialogs.Type(Of FrmInputOperator)("OPX")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputOperator)("OP1")
        ' An unknown store is refused the same way; the next two stores become storeloc1 and
        ' storeloc2 of every B record.
        Dialogs.Type(Of FrmInputStoreLoc)("NOWHERE")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputStoreLoc)("ST01")
        Dialogs.Type(Of FrmInputStoreLoc)("ST02")
        ' Each item is recorded by its kind: a pack gets qty 1 and type P with no quantity screen,
        ' STOCK1 asks for a quantity (type S), and TRACK1 asks for a lot and then a quantity (type
        ' T).
        Dialogs.Type(Of FrmInputItem)("PACK1000000000001")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Type(Of FrmInputQty)("5")
        Dialogs.Type(Of FrmInputItem)("TRACK1")
        Dialogs.Type(Of FrmInputLot)("LOT7")
        Dialogs.Type(Of FrmInputQty)("2")
        ' The consumable and the unknown code are both refused and dismissed, so neither one
        ' reaches the file.
        Dialogs.Type(Of FrmInputItem)("CONS1")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("NOPE")
        Dialogs.Answer("OK")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        main.lbIssueItems.PerformClick()

        ' The refusals are joined with "|" in the order they were shown; the operator refusal
        ' keeps its own CR-LF.
        Equal("FUNCTION NOT ALLOWED" & vbCrLf & "CONTACT ADMIN|STORE LOCATION NOT FOUND|Cannot issue Consumable Packs|PRODUCT NOT FOUND!", String.Join("|", Dialogs.Messages), "refusals")
        Dim recs As List(Of Dictionary(Of String, String)) = Records("B")
        Equal("PACK1/000000000001/1/P/ STOCK1//5/S/ TRACK1//2/T/LOT7", String.Join(" ", recs.Select(Function(r) r("productid") & "/" & r("serialno") & "/" & r("qty") & "/" & r("ptype") & "/" & r("lotno"))), "items")
        Check(recs.All(Function(r) r("storeloc1") = "ST01" AndAlso r("storeloc2") = "ST02" AndAlso r("operatorid") = "OP1"), "stores and operator")
    End Sub

    <Test()>
    Public Sub ReceiveItemsSavesDRecords()
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        Dialogs.Type(Of FrmInputOperator)("OP1")
        ' Only one store is asked for here, and D records hold it as storeloc2.
        Dialogs.Type(Of FrmInputStoreLoc)("ST03")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000005")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Type(Of FrmInputQty)("3")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        main.lbReceiveItems.PerformClick()

        Dim recs As List(Of Dictionary(Of String, String)) = Records("D")
        ' The pack takes its serial from its code and qty 1, while STOCK1 has no serial and takes
        ' the entered 3.
        Equal("ST03/PACK1/000000000005/1 ST03/STOCK1//3", String.Join(" ", recs.Select(Function(r) r("storeloc2") & "/" & r("productid") & "/" & r("serialno") & "/" & r("qty"))), "items")
    End Sub

    <Test()>
    Public Sub StockTakeNeedsAStoreWithStocktakeIdAndWritesLRecords()
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        ' The stock take runs from the third tab, the one that holds the Administration links.
        main.tcMain.SelectedIndex = 2
        ' One message is answered OK before the password screen takes 1234, so the store refusal
        ' is the second message.
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputBox)("1234")
        Dialogs.Type(Of FrmInputOperator)("OP1")
        ' A second operator is asked for, and it goes into opid2.
        Dialogs.Type(Of FrmInputOperator)("OP2")
        ' ST02 has no stock take and is refused; ST01 gives STK0001 to every L record.
        Dialogs.Type(Of FrmInputStoreLoc)("ST02")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputStoreLoc)("ST01")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Type(Of FrmInputQty)("4")
        ' Here TRACK1 asks only for a quantity, with no lot screen, unlike the issue and count
        ' jobs.
        Dialogs.Type(Of FrmInputItem)("TRACK1")
        Dialogs.Type(Of FrmInputQty)("2")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        main.lbStockTake.PerformClick()

        Equal("No Stocktake Record found for the store", Dialogs.Messages(1), "store refused")
        Dim recs As List(Of Dictionary(Of String, String)) = Records("L")
        Equal("STOCK1/4/S TRACK1/2/T", String.Join(" ", recs.Select(Function(r) r("productid") & "/" & r("qty") & "/" & r("ptype"))), "counts")
        Check(recs.All(Function(r) r("stocktakeid") = "STK0001" AndAlso r("operatorid") = "OP1" AndAlso r("opid2") = "OP2"), "stocktake id and operators")
    End Sub

    <Test()>
    Public Sub RecordStockCountWritesMRecords()
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        main.tcMain.SelectedIndex = 2
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputStoreLoc)("ST01")
        ' The dismissed offline message does not stop the pack: it is still recorded with serial
        ' 000000000010 and qty 1.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000010")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Type(Of FrmInputQty)("6")
        Dialogs.Type(Of FrmInputItem)("TRACK1")
        ' In a count, TRACK1 asks for a lot before its quantity, and L9 ends up in lotno.
        Dialogs.Type(Of FrmInputLot)("L9")
        Dialogs.Type(Of FrmInputQty)("1")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        main.lbRecordStock.PerformClick()

        ' Offline, a code that is no product is looked up in the catalogue before the serial split.
        Equal("No network connection to database", Dialogs.Messages(0), "catalogue lookup offline")
        Dim recs As List(Of Dictionary(Of String, String)) = Records("M")
        Equal("PACK1/000000000010/1/ STOCK1//6/ TRACK1//1/L9", String.Join(" ", recs.Select(Function(r) r("productid") & "/" & r("serialno") & "/" & r("qty") & "/" & r("lotno"))), "counts")
        Check(recs.All(Function(r) r("storeloc1") = "ST01"), "store")
    End Sub

End Class
