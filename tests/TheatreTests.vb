''' <summary>The online Theatre jobs, each from its button, with the upload that follows them.</summary>
Public Class TheatreTests

    ''' <summary>
    ''' The FTP server's folder, taken from the environment; StartTheatre empties it and Uploaded
    ''' reads the job's file from it.
    ''' </summary>
    Private ReadOnly server As String = Environment.GetEnvironmentVariable("TELMETOR_FTP_DIR")

    ''' <summary>The main window online, on the Theatre tab, sending to the tests' FTP server.</summary>
    Public Function StartTheatre() As frmMain0
        ' Emptying the folder first lets Uploaded expect exactly one file, the one this job sends.
        For Each f As String In Directory.GetFiles(server)
            File.Delete(f)
        Next
        ' The online settings are the online tests' database connection, NOEPISODE and RF on, and
        ' FTP to the loopback host on the port named by the environment.
        SetIni("SITE", "GENERAL", "DBConnStr", OnlineTests.ConnectionString, "NOEPISODE", "YES", "RFCOMMS", "YES", "REMOTE HOST", "127.0.0.1",
               "FTP PORT", Environment.GetEnvironmentVariable("TELMETOR_FTP_PORT"), "USERNAME", "telmetor", "PASSWORD", "telmetor")
        ' Any SQL connection an earlier test left open is closed before the window starts.
        SQLServerStuff.CloseSQLConn()
        Dim main As frmMain0 = StartMain()
        main.tcMain.SelectedIndex = 1
        Return main
    End Function

    ''' <summary>The records of one type in the file the job uploaded.</summary>
    Public Function Uploaded(ByVal type As String) As List(Of Dictionary(Of String, String))
        ' Exactly one .dat file must be on the server; it is copied over the local scanned.dat so
        ' that Records can parse it.
        Dim sent() As String = Directory.GetFiles(server, "*.dat")
        Equal(1, sent.Length, "uploaded files")
        File.Copy(sent(0), DataDir & "scanned.dat", True)
        Return ScanningTests.Records(type)
    End Function

    ''' <summary>The first screens of an allocation; a procedure code means a preference card.</summary>
    Private Shared Sub OperatorStoreTheatreAndDate(ByVal procedure As String)
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputStoreLoc)("ST01")
        ' The theatre and date screens keep their defaults, which later show in the C record as
        ' theatre 1, room Theatre 1 and today's date.
        Dialogs.Click(Of frmInputTheatre)("cmdOK")
        ' An empty procedure skips the preference card; otherwise the card gets provider DR1 and
        ' the code, and the values it shows are confirmed with Yes.
        If procedure <> "" Then
            Dialogs.Do(Of frmPrefCard)(Sub(f)
                                           f.edProRef.Text = "DR1"
                                           f.edProc.Text = procedure
                                           Dialogs.Press(f.cmdOK)
                                       End Sub)
            Dialogs.Answer("Yes")
        End If
        Dialogs.Click(Of FrmInputDate)("cmdOK")
    End Sub

    Private Shared Function Items(ByVal recs As List(Of Dictionary(Of String, String))) As String
        ' Gives one product/serial/qty triple per record; an untracked item has an empty serial,
        ' e.g. STOCK1//2.
        Return String.Join(" ", recs.Select(Function(r) r("productid") & "/" & r("serialno") & "/" & r("qty")))
    End Function

    <Test()>
    Public Sub AllocateChecksEachPackAndWritesCRecords()
        Dim main As frmMain0 = StartTheatre()
        OperatorStoreTheatreAndDate("")
        Dialogs.Type(Of FrmInputPatient)("MRN1")
        Dialogs.Answer("Yes")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000001")
        ' Pack 0007 is not owned by the store but is kept after OK, while 0004 (defective) and
        ' 0003 (used by MRN9) are refused.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000007")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Type(Of FrmInputQty)("2")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000004")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000003")
        Dialogs.Answer("OK")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        Dialogs.Click(Of FrmTransfer)("cmdOK")
        main.lbPatientAlloc.PerformClick()

        Equal("Patient: Pat Smith" & vbCr & "DOB: 03/02/1950|Item PACK1 is not owned by the Store Location but will be assigned to the Patient|" &
              "DO NOT assign this item, it is defective: Torn wrap|Item has been used by patient MRN9", String.Join("|", Dialogs.Messages), "messages")
        Dim recs As List(Of Dictionary(Of String, String)) = Uploaded("C")
        Equal("PACK1/000000000001/1 PACK1/000000000007/1 STOCK1//2", Items(recs), "items")
        Dim c As Dictionary(Of String, String) = recs(0)
        ' prealloc is 0 for a plain allocation, where the pre-allocation tests expect 1.
        Equal("MRN1/1/Theatre 1/ST01/" & Now.ToString("dd/MM/yyyy") & "/0", c("patientid") & "/" & c("theatreid") & "/" & c("room") & "/" & c("storeloc1") & "/" & c("procdate") & "/" & c("prealloc"), "patient, theatre, store, date")
    End Sub

    <Test()>
    Public Sub AllocateRefusesUncheckedUsedAndUnsterilePacksAndAsksAboutExpiredStock()
        Dim main As frmMain0 = StartTheatre()
        OperatorStoreTheatreAndDate("")
        Dialogs.Type(Of FrmInputPatient)("MRN1")
        Dialogs.Answer("Yes")
        ' After a refused pack, btnScan on the check screen goes back to scanning.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000002")
        Dialogs.Answer("OK")
        Dialogs.Click(Of frmProcCheck)("btnScan")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000008")
        Dialogs.Answer("OK")
        Dialogs.Click(Of frmProcCheck)("btnScan")
        Dialogs.Type(Of FrmInputItem)("TRACK1")
        ' The expired lot is declined with No and dropped; the second TRACK1 scan, with LOT7, is
        ' kept.
        Dialogs.Type(Of FrmInputLot)("OLD1")
        Dialogs.Type(Of FrmInputQty)("1")
        Dialogs.Answer("No")
        Dialogs.Type(Of FrmInputItem)("TRACK1")
        Dialogs.Type(Of FrmInputLot)("LOT7")
        Dialogs.Type(Of FrmInputQty)("1")
        ' Unlike issue, allocation accepts a consumable and records it with type C.
        Dialogs.Type(Of FrmInputItem)("CONS1")
        Dialogs.Type(Of FrmInputQty)("2")
        ' In use, but the patient it went to cannot be read.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000009")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000006")
        Dialogs.Answer("OK")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        Dialogs.Click(Of FrmTransfer)("cmdOK")
        main.lbPatientAlloc.PerformClick()

        ' Skip(1) passes over the patient message; no pack reaches the upload, only TRACK1 and
        ' CONS1.
        Equal("DO NOT assign this item - it has not been CHECKED|Item has already been used by this patient|The stock is expired! Use anyway?|" &
              "Could not connect to the wireless network|DO NOT assign this item - it is UNSTERILE", String.Join("|", Dialogs.Messages.Skip(1)), "refusals")
        Equal("TRACK1/LOT7/1/T CONS1//2/C", String.Join(" ", Uploaded("C").Select(Function(r) r("productid") & "/" & r("lotno") & "/" & r("qty") & "/" & r("ptype"))), "items")
    End Sub

    <Test()>
    Public Sub AllocateUsingPreferenceCardAddsTheCardsUntrackedItemsFirst()
        Dim main As frmMain0 = StartTheatre()
        OperatorStoreTheatreAndDate("PROC1")
        ' MRN5 is first reported invalid, then offered as the patient ID and taken with Yes; the
        ' last OK dismisses the notice that the card's untracked items were added.
        Dialogs.Type(Of FrmInputPatient)("MRN5")
        Dialogs.Answer("OK")
        Dialogs.Answer("Yes")
        Dialogs.Answer("OK")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        Dialogs.Click(Of FrmTransfer)("cmdOK")
        main.lbPrefCardAlloc.PerformClick()

        Equal("Use these values:" & vbNewLine & "Dr Who" & vbNewLine & "Knee|This is an invalid Patient ID|Use MRN5 as Patient ID?|" &
              "All Preference Card items not requiring a LotNo/SerialNo have been added to the selected patient", String.Join("|", Dialogs.Messages), "messages")
        Dim recs As List(Of Dictionary(Of String, String)) = Uploaded("C")
        ' STOCK1 comes before DRAPE1, each with the card's quantity, and every record carries the
        ' card, surgeon, procedure and patient.
        Equal("STOCK1//2 DRAPE1//1", Items(recs), "card items")
        Check(recs.All(Function(r) r("provider_ref") = "DR1" AndAlso r("proc_id") = "PROC1" AndAlso r("surgeonid") = "1" AndAlso r("procedureid") = "1" AndAlso r("patientid") = "MRN5"), "card and patient")
    End Sub

    Private Shared Sub SkipPatientAndGiveReference()
        ' OK with no patient entered skips the patient and leads to the reference screen, where
        ' REF1 becomes preallocref.
        Dialogs.Click(Of FrmInputPatient)("cmdOK")
        Dialogs.Do(Of frmGetRef)(Sub(f)
                                     f.txtInput.Text = "REF1"
                                     Dialogs.Press(f.cmdOK)
                                 End Sub)
    End Sub

    <Test()>
    Public Sub PreAllocateSkipsThePatientAndRefusesPacksPreAllocatedElsewhere()
        Dim main As frmMain0 = StartTheatre()
        Check(main.btnPreAllocate.Enabled, "PRE-Allocate shown for a site with Y in sites.txt")
        OperatorStoreTheatreAndDate("")
        SkipPatientAndGiveReference()
        ' Pack 0005 is refused as pre-allocated to REF9, and 0001 is accepted as the only C
        ' record.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000005")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000001")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        Dialogs.Click(Of FrmTransfer)("cmdOK")
        main.btnPreAllocate.PerformClick()

        Equal("Can't assign this pack. It is pre-allocated to REF9", Dialogs.Messages.Single(), "refusal")
        Dim c As Dictionary(Of String, String) = Uploaded("C").Single()
        ' A skipped patient marks the record with mrnskipped 1, next to prealloc 1.
        Equal("000000000001/1/1/REF1", c("serialno") & "/" & c("prealloc") & "/" & c("mrnskipped") & "/" & c("preallocref"), "pre-allocation")
    End Sub

    <Test()>
    Public Sub PreAllocateUsingPreferenceCardOfOneItem()
        Dim main As frmMain0 = StartTheatre()
        OperatorStoreTheatreAndDate("PROC2")
        SkipPatientAndGiveReference()
        ' The OK dismisses the notice about the card's items, so the one-item card gives the only
        ' record.
        Dialogs.Answer("OK")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        Dialogs.Click(Of FrmTransfer)("cmdOK")
        main.btnPreAllocPrefCard.PerformClick()

        Dim c As Dictionary(Of String, String) = Uploaded("C").Single()
        Equal("DRAPE1//1/1/REF1/PROC2", c("productid") & "/" & c("serialno") & "/" & c("qty") & "/" & c("prealloc") & "/" & c("preallocref") & "/" & c("proc_id"), "pre-allocated card item")
    End Sub

    <Test()>
    Public Sub CancelFromPatientTakesBackOnlyThePatientsItems()
        Dim main As frmMain0 = StartTheatre()
        ' This path has no theatre screen: it runs operator, store, patient with Yes, and then
        ' date.
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputStoreLoc)("ST01")
        Dialogs.Type(Of FrmInputPatient)("MRN1")
        Dialogs.Answer("Yes")
        Dialogs.Click(Of FrmInputDate)("cmdOK")
        Dialogs.Type(Of FrmInputItem)("PACK1000000000008")
        ' The pack is sent back to CSSD with the reason at index 1, which the record shows as
        ' Expired.
        Dialogs.Do(Of frmReturnWhere)(Sub(f)
                                          f.rbCSSD.Checked = True
                                          f.cbReason.SelectedIndex = 1
                                          Dialogs.Press(f.cmdOK)
                                      End Sub)
        ' Items not on the patient are refused: 0001 was never assigned, and 5 of STOCK1 and 2 of
        ' LOT7 are refused as incorrect quantities.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000001")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Type(Of FrmInputQty)("5")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputItem)("TRACK1")
        Dialogs.Type(Of FrmInputLot)("LOT7")
        Dialogs.Type(Of FrmInputQty)("2")
        Dialogs.Answer("OK")
        ' Two of STOCK1 are accepted and returned to the store.
        Dialogs.Type(Of FrmInputItem)("STOCK1")
        Dialogs.Type(Of FrmInputQty)("2")
        Dialogs.Do(Of frmReturnWhere)(Sub(f)
                                          f.rbStore.Checked = True
                                          Dialogs.Press(f.cmdOK)
                                      End Sub)
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        Dialogs.Click(Of FrmTransfer)("cmdOK")
        main.lbPatientCancel.PerformClick()

        ' Skip(1) passes over the patient message.
        Equal("Item was NOT assigned to this patient!|Incorrect quantity|Incorrect quantity", String.Join("|", Dialogs.Messages.Skip(1)), "refusals")
        Dim recs As List(Of Dictionary(Of String, String)) = Uploaded("G")
        ' A store return carries no reason, whatever the discard before it had.
        Equal("PACK1/000000000008/1/C/Expired STOCK1//2/S/", String.Join(" ", recs.Select(Function(r) r("productid") & "/" & r("serialno") & "/" & r("qty") & "/" & r("returnto") & "/" & r("reason"))), "returns")
        Check(recs.All(Function(r) r("patientid") = "MRN1" AndAlso r("storeloc1") = "ST01"), "patient and store")
    End Sub

    <Test()>
    Public Sub PatientReportWritesOnePRecord()
        Dim main As frmMain0 = StartTheatre()
        Dialogs.Type(Of FrmInputOperator)("OP1")
        Dialogs.Type(Of FrmInputPatient)("MRN1")
        Dialogs.Click(Of FrmInputDate)("cmdOK")
        Dialogs.Click(Of FrmTransfer)("cmdOK")
        main.lbPatientReport.PerformClick()
        Dim p As Dictionary(Of String, String) = Uploaded("P").Single()
        ' The P record carries the operator, the patient and today's date as dd/MM/yyyy.
        Equal("OP1/MRN1/" & Now.ToString("dd/MM/yyyy"), p("operatorid") & "/" & p("patientid") & "/" & p("procdate"), "report")
    End Sub

End Class
