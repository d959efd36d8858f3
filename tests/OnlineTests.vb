''' <summary>Online mode: SQLServerStuff against the SQL Server stand-in and PostgreSQL with the rows of data/rows.sql.</summary>
Public Class OnlineTests

    ''' <summary>
    ''' SQLSERVER_PORT supplies the port after the comma. When the variable is unset, the
    ''' concatenation leaves the port empty.
    ''' </summary>
    Public Shared ReadOnly ConnectionString As String = "Data Source=127.0.0.1," & Environment.GetEnvironmentVariable("SQLSERVER_PORT") &
        ";Initial Catalog=telmetor;User ID=telmetor;Password=telmetor;Encrypt=false"

    ''' <summary>The settings the program reads at start, online, without the main window.</summary>
    Private Shared Sub GoOnline()
        ' SetIni takes key/value pairs, so this sets SITE to GENERAL and DBConnStr to the server.
        ' The file is written before the settings record below is built, because SetIni has to run
        ' before the program reads NORVATEC.INI.
        SetIni("SITE", "GENERAL", "DBConnStr", ConnectionString)
        General.find_data_dir("telmetor.net")
        General.NORVATECIni = New General.NORVATECIniRecord
        General.Op_Inst = New OpData
        SQLServerStuff.CloseSQLConn()
    End Sub

    <Test()>
    Public Sub OperatorPermissionComesFromTheDatabase()
        ' Only these settings are set up, and the main window is never shown. The SQLServerStuff
        ' calls in each test then run straight against the database rows.
        GoOnline()
        Dim found As New List(Of String)
        ' Op_Inst is one shared object, so it is cleared before each code. Otherwise the name and
        ' staff id of OP1 would still be there when OP2 or OPZ is checked.
        For Each op As String In {"OP1", "OP2", "OPZ"}
            General.Op_Inst.clear()
            General.Op_Inst.OpCode = op
            General.Op_Inst.permission = "103"
            SQLServerStuff.sqlCheckOpIDPermission()
            found.Add(General.Op_Inst.OpName & "/" & General.Op_Inst.StaffID)
        Next
        ' The same permission 103 is asked for each time. OP1 comes back with a name and staff id
        ' 5. OP2, which is denied, and OPZ, which is unknown, both come back as NOT FOUND with
        ' staff id -1.
        Equal("Olive Operator/5 NOT FOUND/-1 NOT FOUND/-1", String.Join(" ", found), "allowed, denied, unknown")
    End Sub

    <Test()>
    Public Sub StoreIsFoundOnlyAtTheSite()
        GoOnline()
        Dim s As New StoreData With {.accno = "ST01"}
        SQLServerStuff.sqlGetStoreData(s)
        ' sqlGetStoreData fills cc and storeid in the StoreData it is given. For ST03, which
        ' belongs to another site, cc is set to NOT FOUND instead.
        Equal("Main Store/10/ST01", s.cc & "/" & s.storeid & "/" & s.accno, "store of the site")
        s = New StoreData With {.accno = "ST03"}
        SQLServerStuff.sqlGetStoreData(s)
        Equal("NOT FOUND", s.cc, "store of another site")
    End Sub

    Private Shared Function Product(ByVal code As String, ByVal partno As String) As StringList
        Dim sl As New StringList
        sl("prodcode") = code
        sl("partno") = partno
        sl("storeloc") = "ST01"
        sl("serialno") = ""
        SQLServerStuff.sqlGetProductData(sl)
        Return sl
    End Function

    <Test()>
    Public Sub ProductIsFoundByItemCodePartNumberOrGtin()
        GoOnline()
        Dim pack As StringList = Product("PACK1", "")
        Equal("P/Basic tray/SC1", pack("prodtype") & "/" & pack("proddesc") & "/" & pack("stercomb"), "pack")
        Dim stock As StringList = Product("STOCK1", "")
        Equal("S/Gauze swabs/GZ-100", stock("prodtype") & "/" & stock("proddesc") & "/" & stock("partno"), "catalogue item")
        ' A current B record at ST01 is set before the part-number lookup. That lookup's answers
        ' are numbered: count, then itemcode1, desc1 and rebatecode1 for the first match.
        General.currentRec = New BaseRecord("B")
        General.currentRec.StoreLoc1 = "ST01"
        Dim byPart As New StringList
        byPart("prodcode") = "BS-7"
        SQLServerStuff.sqlGetAllDescsForPartNo(byPart)
        Equal("1/TRACK1/Bone screw/RB1", byPart("count") & "/" & byPart("itemcode1") & "/" & byPart("desc1") & "/" & byPart("rebatecode1"), "by part number")
        Equal("NOT FOUND", Product("NOPE", "")("prodcode"), "unknown")
        Dim part As String = Nothing
        ' part starts as Nothing and is filled through the by-reference argument with the part
        ' number of STOCK1.
        SQLServerStuff.sqlGetPartNoFromGTIN("09501101530003", part)
        Equal("GZ-100", part, "part number of a GTIN")
    End Sub

    <Test()>
    Public Sub EndOfCycleOfASerial()
        GoOnline()
        Dim states As New List(Of String)
        For Each serial As String In {"000000000001", "000000000002", "999999999999"}
            Dim eoc As String = Nothing
            SQLServerStuff.sqlGetEOC(serial, eoc)
            states.Add(eoc)
        Next
        ' Serial ...001 gives REL and serial ...002 gives PRO. The unknown 999999999999 gives -1.
        Equal("REL PRO -1", String.Join(" ", states), "end of cycle")
    End Sub

    <Test()>
    Public Sub SetupTestConnectionSucceedsOnlyWithTheServerThere()
        ' No DBConnStr is set, so the program starts without a connection string. Every answer is
        ' queued before lbSetup is clicked, because the click runs the modal dialogs until they
        ' close.
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        main.tcMain.SelectedIndex = 2
        ' The sequence is: the PIN, then a test against the real server (one message), then a test
        ' against port 1 with a two-second timeout, which raises two message boxes, then Cancel.
        Dialogs.Type(Of FrmInputBox)("1234")
        Dialogs.Do(Of frmSetup)(Sub(f)
                                    f.DBConnStr.Text = ConnectionString
                                    Dialogs.Press(f.btnTest)
                                End Sub)
        Dialogs.Answer("OK")
        Dialogs.Do(Of frmSetup)(Sub(f)
                                    f.DBConnStr.Text = "Data Source=127.0.0.1,1;Initial Catalog=telmetor;User ID=telmetor;Password=telmetor;Encrypt=false;Connect Timeout=2"
                                    Dialogs.Press(f.btnTest)
                                End Sub)
        Dialogs.Answer("OK")
        Dialogs.Answer("OK")
        Dialogs.Click(Of frmSetup)("cmdCancel")
        main.lbSetup.PerformClick()
        ' The first message read is the success. The last message is the failure of the
        ' unreachable server.
        Equal("Test connection succeeded", Dialogs.Messages(0), "with the server")
        Equal("Test connection failed", Dialogs.Messages.Last(), "without it")
    End Sub

    <Test()>
    Public Sub OnlineIssueItemsRefusesAPackThatIsNotReleased()
        SetIni("SITE", "GENERAL", "DBConnStr", ConnectionString)
        Dim main As frmMain0 = StartMain()
        ' With DBConnStr set, the title gains "** online **" and the Theatre and patient
        ' allocation buttons are enabled.
        Check(main.lblDummy.Text.EndsWith("** online **"), "title " & main.lblDummy.Text)
        Check(main.Theatre.Enabled AndAlso main.lbPatientAlloc.Enabled, "Theatre buttons enabled")
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputStoreLoc)("ST01")
        Dialogs.Type(Of FrmInputStoreLoc)("ST02")
        ' Serial ...002 of PACK1 is refused with the UNCHECKED message. Serial ...001 is accepted
        ' and becomes the first B record, with quantity 1.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000002")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000001")
        ' A GS1 barcode: its GTIN (AI 01) names the part number of STOCK1.
        Dialogs.Type(Of FrmInputItem)("0109501101530003")
        ' The GS1 scan resolves to STOCK1 and asks for a quantity. Its B record carries no serial
        ' and a quantity of 2.
        Dialogs.Type(Of FrmInputQty)("2")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        main.lbIssueItems.PerformClick()
        Equal("You are trying to issue an UNCHECKED item!", String.Join("|", Dialogs.Messages), "refusal")
        Equal("PACK1/000000000001/1 STOCK1//2", String.Join(" ", ScanningTests.Records("B").Select(Function(r) r("productid") & "/" & r("serialno") & "/" & r("qty"))), "issued items")
    End Sub

    <Test()>
    Public Sub ShoppingCartWritesOneORecordPerItem()
        SetIni("SITE", "GENERAL", "DBConnStr", ConnectionString)
        Dim main As frmMain0 = StartMain()
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputStoreLoc)("ST01")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dim uom As String = Nothing
        ' The unit label is read inside the action, while FrmInputQty is still open. The quantity
        ' is then entered by hand.
        Dialogs.Do(Of FrmInputQty)(Sub(f)
                                       uom = f.lbUOM.Text
                                       f.txtInput.Text = "3"
                                       Dialogs.Press(f.cmdOK)
                                   End Sub)
        ' Scanning STOCK1 a second time only raises "already scanned". The single O record keeps
        ' the quantity 3, together with the staff, maqs, store, supplier-list and catalogue ids
        ' from the database.
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Answer("OK")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        main.lbCart.PerformClick()
        Equal("UOM: EACH (5 on BO!)", uom, "unit and back order")
        Equal("This item has already been scanned!", Dialogs.Messages.Single(), "second scan")
        Dim o As Dictionary(Of String, String) = ScanningTests.Records("O").Single()
        Equal("5/100/10/1/1000/3", o("staffid") & "/" & o("maqsid") & "/" & o("storeid") & "/" & o("SupplierListId") & "/" & o("StoreCatalogueId") & "/" & o("qty"), "cart line")
    End Sub

    <Test()>
    Public Sub PurchaseOrderReceiptTakesNoMoreThanIsOutstanding()
        SetIni("SITE", "GENERAL", "DBConnStr", ConnectionString)
        Dim main As frmMain0 = StartMain()
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputBox)("PO100")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        ' PO100 has 5 outstanding for STOCK1. Entering 7 is refused and the quantity is asked
        ' again, so 4 is received. A later STOCK1 of 1 brings the total to 4 + 1 = 5, which is
        ' still allowed.
        Dialogs.Type(Of FrmInputQty)("7")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputQty)("4")
        Dialogs.Type(Of FrmInputItem)("TRACK1")
        Dialogs.Type(Of FrmInputLot)("LOT9")
        Dialogs.Type(Of FrmInputQty)("1")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Type(Of FrmInputQty)("1")
        ' DRAPE1 is not on PO100, so it is refused with a message and no R record.
        Dialogs.Type(Of FrmInputItem)("DRAPE1")
        Dialogs.Answer("OK")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        main.btnReceiptPO.PerformClick()
        Dialogs.Type(Of FrmInputOperator)("OP1")
        ' A second run with PO999 stops at the order number, so no item prompt follows.
        Dialogs.Type(Of FrmInputBox)("PO999")
        Dialogs.Answer("OK")
        main.btnReceiptPO.PerformClick()

        Equal("The quantity must not be more than 5|The item is not in the Purchase Order|The Purchase Order No. does not exist", String.Join("|", Dialogs.Messages), "messages")
        Equal("STOCK1/100//4 TRACK1/101/LOT9/1 STOCK1/100//1", String.Join(" ", ScanningTests.Records("R").Select(Function(r) r("productid") & "/" & r("maqsid") & "/" & r("lotno") & "/" & r("qty"))), "receipts")
        ' Every receipt row carries PO100 and its order header id 1.
        Check(ScanningTests.Records("R").All(Function(r) r("PONumber") = "PO100" AndAlso r("pohid") = "1"), "order")
    End Sub

    Private Shared Function ItemFound(ByVal code As String, ByVal lot As String, ByVal qty As String) As String
        Dim sl As New StringList
        sl("patientid") = "MRN1"
        ' The procedure date is today in day-first form, whatever the current culture.
        sl("procdate") = Now.ToString("dd/MM/yyyy")
        sl("storeloc") = "ST01"
        sl("episode") = ""
        sl("prodcode") = code
        sl("lotno") = lot
        sl("qty") = qty
        SQLServerStuff.sqlPatientItemFound(sl)
        Return sl("result")
    End Function

    <Test()>
    Public Sub PatientItemFoundResultCodes()
        GoOnline()
        ' STOCK1 gives 0 for quantity 2 and -2 for quantity 5. DRAPE1 gives -1. TRACK1 gives 0
        ' with LOT7 and -1 with LOT8.
        Equal("0 -2 -1 0 -1", String.Join(" ", {ItemFound("STOCK1", "", "2"), ItemFound("STOCK1", "", "5"), ItemFound("DRAPE1", "", "1"),
                                                ItemFound("TRACK1", "LOT7", "1"), ItemFound("TRACK1", "LOT8", "1")}), "found, short, not the patient's, lot, other lot")
    End Sub

    ''' <summary>
    ''' A separate connection writes straight to the database. Reset only rebuilds the folders, so
    ''' any change made here outlasts the test unless it is undone.
    ''' </summary>
    Private Shared Sub Exec(ByVal sql As String)
        Using c As New System.Data.SqlClient.SqlConnection(ConnectionString)
            c.Open()
            Dim cmd As System.Data.SqlClient.SqlCommand = c.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Test()>
    Public Sub StoreOwnsBuyInFollowsStockStrictAssignsAndExpiry()
        GoOnline()
        Dim expired As Boolean
        Dim results As New List(Of String)
        results.Add(MsgSrvClient.StoreOwnsBuyIn("S", "ST01", "STOCK1", "", "", 10).ToString())
        results.Add(MsgSrvClient.StoreOwnsBuyIn("S", "ST01", "STOCK1", "", "", 60).ToString())
        results.Add(MsgSrvClient.StoreOwnsBuyIn("T", "ST01", "TRACK1", "", "LOT7", 9, expired).ToString() & "/" & expired)
        results.Add(MsgSrvClient.StoreOwnsBuyIn("T", "ST01", "TRACK1", "", "OLD1", 1, expired).ToString() & "/" & expired)
        ' The Finally puts strict_assigns back to N even when the call throws, so later tests find
        ' the usual setting.
        Exec("update settings set strict_assigns = 'Y'")
        Try
            results.Add(MsgSrvClient.StoreOwnsBuyIn("T", "ST01", "TRACK1", "", "LOT7", 9, expired).ToString())
        Finally
            Exec("update settings set strict_assigns = 'N'")
        End Try
        ' The server's date comes day first; a month-first device reads it the same way.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            ' Under en-US, STOCK1 with 10 is still enough and OLD1 is still expired. This gives
            ' the same answers as the day-first runs above.
            results.Add(MsgSrvClient.StoreOwnsBuyIn("S", "ST01", "STOCK1", "", "", 10).ToString())
            results.Add(MsgSrvClient.StoreOwnsBuyIn("T", "ST01", "TRACK1", "", "OLD1", 1, expired).ToString() & "/" & expired)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Equal("True False True/False True/True False True True/True", String.Join(" ", results), "enough, short S, short T, expired, short T when strict, month-first S and expired")
    End Sub

End Class
