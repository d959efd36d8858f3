' Main menu form of a handheld scanning application. At startup it detects the platform, loads the
' ini settings, creates the shared data instances held in General, and shows or enables the online
' and radio-transfer functions. Each menu handler runs one workflow: it resets the shared state
' (Op_Inst, oDisplayInfo, currentRec), walks through prompt helpers that return False on cancel,
' then loops on ScanItem.GetScanItemFF, which fills a StringList, until scanning ends. Accepted
' items are either saved at once through currentRec.Save, or staged in a local SQL CE store
' (CreateDB, then Add*ToTemp) and written only after frmProcCheck returns OK. With online checking
' on, serial-numbered "P" packs are checked against server status codes before they are accepted.
Imports OpenNETCF

Public Class frmMain0

    ''' <summary>
    ''' Native Windows CE window functions imported from Coredll; window handles travel as Integer
    ''' and FindWindow maps to the wide-character entry point.
    ''' </summary>
    Public Declare Function FindWindow Lib "Coredll.dll" Alias "FindWindowW" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Public Declare Function ShowWindow Lib "Coredll.dll" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
    Public Declare Function EnableWindow Lib "Coredll.dll" (ByVal hwnd As Integer, ByVal enabled As Boolean) As Integer
    Private h As Integer
    ''' <summary>
    ''' Host name captured once in the constructor; CheckIP resolves it again on each call, so the
    ''' IP label can change while the host name stays fixed.
    ''' </summary>
    Private strHN As String

    ''' <summary>
    ''' Entry point: runs the message loop on a new main form until Application.Exit is called,
    ''' which ExitApp does.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New frmMain0())
    End Sub

    ''' <summary>
    ''' Sets the platform flags, version label and full-screen mode before Load runs, so the flags
    ''' are already set when Load and the workflows read them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        General.IsWINCE = False
        General.IsWINCE5 = False
        ' Pocket PC reports a CE platform too, but it is tested first so it leaves IsWINCE False.
        ' Only other CE platforms set IsWINCE, and IsWINCE5 is set only when the major version is
        ' exactly 5; a major version of 6 gives IsWINCE True and IsWINCE5 False.
        If EnvironmentEx.PlatformName = "PocketPC" Then
            General.IsWINCE = False
        ElseIf (EnvironmentEx.OSVersion.Platform = PlatformID.WinCE) Then
            General.IsWINCE = True
            If (EnvironmentEx.OSVersion.Version.Major = 5) Then
                General.IsWINCE5 = True
            End If
        End If

        ' Read once here and reused by CheckIP.
        strHN = System.Net.Dns.GetHostName
        lblDummy.Text = "TelmeTor.Net v" & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
        ' Published in General so code outside this form can reach the running main form.
        General.frmMainInstance = Me
        ' Paired with StopFullScreen in ExitApp; lblDummy is passed along with the form.
        Utility.StartFullScreen(Me, lblDummy)

        lbStockTake.Text = "Stocktake"

    End Sub

    ''' <summary>
    ''' Shows the first address the host name resolves to. The loopback address is shown as n/a
    ''' because it means the device has no usable network address. Every workflow calls this when it
    ''' finishes, so the label follows the connection state.
    ''' </summary>
    Private Sub CheckIP()
        lblIPAddr.Text = "IP:" & System.Net.Dns.GetHostByName(strHN).AddressList(0).ToString()
        If lblIPAddr.Text = "IP:127.0.0.1" Then lblIPAddr.Text = "IP:<n/a>"
    End Sub

    ''' <summary>
    ''' The order matters: the single-instance check comes first, the data directory must exist
    ''' before the ini record is built, and the ini must be loaded before any slSetup read below or
    ''' in a workflow.
    ''' </summary>
    Private Sub frmMain0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'the app will terminate if there is a running instance

        If PrevInstance.IsInstanceRunning Then
            ' Application.Exit does not stop this handler, so Exit Sub is needed to skip the rest
            ' of startup.
            ExitApp()
            Exit Sub
        End If

        'Instantiate the pda class
        General.oPDA = New pda
        ' The scanner is initialised once at startup, before any workflow can scan.
        General.oPDA.Init_Scanner()

        'Look for application data directory (as per ini file or default to \program files\telmetor.net)
        'and terminate if it cannot be found
        If Not (General.find_data_dir("telmetor.net")) Then
            ' At this point the ini record has not been created yet, so ExitApp's Nothing check is
            ' what keeps its Dispose call from running.
            MsgBox("Could not find TelmeTor.NET data directory! Please re-install TelmeTor.NET. Application will now terminate.", MsgBoxStyle.Critical)
            ExitApp()
            Exit Sub
        End If

        'Get the user configuration settings from telmetor.net.ini
        General.NORVATECIni = New General.NORVATECIniRecord
        ' An empty UNIT ID is replaced by the device id, cut to its first five characters. A
        ' twelve-character id keeps characters 0 to 4, and an id of five characters or fewer is
        ' kept whole.
        If General.NORVATECIni.slSetup("UNIT ID") = "" Then
            Dim sUnitID As String = ""
            sUnitID = OpenNETCF.Win32.Core.GetDeviceID().ToString()
            If sUnitID.Length > 5 Then
                sUnitID = sUnitID.Substring(0, 5)
            End If
            General.NORVATECIni.slSetup("UNIT ID") = sUnitID
        End If

        'Get the debug mode
        If General.NORVATECIni.slSetup("DEBUG") = "YES" Then
            General.debugMode = True
            If General.NORVATECIni.slSetup("DEBUGOPT") = "" Then
                General.debugOpt = 0
            Else
                General.debugOpt = Convert.ToInt16(General.NORVATECIni.slSetup("DEBUGOPT"))
            End If
        Else
            General.debugMode = False
        End If

        'Check for the presence of Site ID
        If General.NORVATECIni.slSetup("SITE") = "" Then
            MsgBox("Set the SITE for this PDA")
        End If

        ' Cleared here; the online state used by the workflows comes from
        ' Utility.DoingOnlineChecking instead.
        General.onlineChecking = False

        ' Created once for the life of the form and reused by every workflow, each of which clears
        ' the instances it needs at its start.
        General.Op_Inst = New OpData
        General.Equip_Inst = New EquipData
        General.Batch_Inst = New BatchData
        General.Store_Inst = New StoreData

        ' Theatre starts disabled. The patient and pre-allocation controls are changed only in the
        ' online branch below, so offline they keep their designer state.
        Theatre.Enabled = False


        'look at the connection status string as per the control panel in Setups
        'if it is online, then enable the online-only functions
        If Utility.DoingOnlineChecking() Then
            Theatre.Enabled = True
            lbPatientAlloc.Enabled = True
            lbPrefCardAlloc.Enabled = True
            ' The two pre-allocation buttons follow General.UsePreAlloc. lbSetup_Click repeats
            ' this after settings change.
            If General.UsePreAlloc = True Then
                btnPreAllocate.Enabled = True
                btnPreAllocPrefCard.Enabled = True
            Else
                btnPreAllocate.Enabled = False
                btnPreAllocPrefCard.Enabled = False
            End If
            ' Marks the version label so the user can see the session is running online.
            lblDummy.Text = lblDummy.Text & " ** online **"
        End If

        'Enable the transfer buttons
        If General.NORVATECIni.slSetup("RFCOMMS") = "YES" Then
            lbXfer1.Visible = True
            lbXfer.Visible = True
            lbXfer3.Visible = True
            lbReceiveFiles.Enabled = True
        Else
            lbXfer1.Visible = False
            lbXfer.Visible = False
            lbXfer3.Visible = False
            lbReceiveFiles.Enabled = False
        End If

        CheckIP()
        ' The date label shows day, month and four-digit year, each day and month padded to two
        ' digits.
        lbDateTime.Text = Format(Now, "dd/MM/yyyy")

    End Sub

    ''' <summary>
    ''' Disposes NORVATECIni, when Load got as far as reading it, before leaving, so no setting
    ''' may be read after this call.
    ''' </summary>
    Private Sub ExitApp()
        If Not General.NORVATECIni Is Nothing Then General.NORVATECIni.Dispose()
        ' Undoes the constructor's StartFullScreen before the message loop ends.
        Utility.StopFullScreen(Me)
        ' Application.Exit returns to the caller, so callers still have to leave their own
        ' handler.
        Application.Exit()
    End Sub

#Region "Sterilization"

    ''' <summary>
    ''' Sterilizer load workflow. It asks for an operator with permission "100", the equipment, its
    ''' cycle and, if configured, a load number, then stages scanned packs in the "processed" store.
    ''' When frmProcCheck is not confirmed, scanning resumes and the staged rows are kept, because
    ''' CreateDB runs only once before the loop.
    ''' </summary>
    Private Sub lbProcessItems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbProcessItems.Click
        Dim bok As Boolean
        Dim sDesc As String

        ' The record is created and time-stamped before any prompt. Each abort path sets it back
        ' to Nothing.
        General.currentRec = New BaseRecord(General.PROCESSRECORD)
        General.currentRec.SetDateAndTime()
        General.currentFunction = General.ProgramFunction.SterilizingProcess

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Process Items"

        ' The permission code must be set before GetOperatorDetails, which works on Op_Inst.
        General.Op_Inst.permission = "100"
        ' Every prompt helper returns False on cancel. The workflow then drops currentRec and
        ' leaves before anything is staged.
        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If

        General.Equip_Inst.clear()
        If Not Equipment.GetEquipmentDetailsFF Then
            'the equipment does not exist
            General.currentRec = Nothing
            Exit Sub
        End If
        ' Equip_Inst was filled by GetEquipmentDetailsFF, so the sterilizer id comes from the
        ' selected equipment.
        General.currentRec.SterilID = General.Equip_Inst.ID

        'the cycleid is only set once per equipment
        If Not EquipCycle.GetEquipCycleFF() Then
            General.currentRec = Nothing
            Exit Sub
        End If
        ' CycleNo is blanked here so that only the USER BATCHNO branch can fill it.
        General.currentRec.CycleID = General.Equip_Inst.CycleID
        General.currentRec.CycleNo = ""

        'get the default batchno
        General.currentRec.SetDefaultBatch()

        'get the user-entered LOAD/CYCLE number
        If General.NORVATECIni.slSetup("USER BATCHNO") = "P" Then
            General.Batch_Inst.clear()
            General.Batch_Inst.title = General.Equip_Inst.Equip
            General.Batch_Inst.instruction = "Input Load/Cycle Number"
            If Not batch.GetBatchFF Then
                General.currentRec = Nothing
                Exit Sub
            End If
            General.currentRec.CycleNo = General.Batch_Inst.batchno
        End If

        Dim sl As New StringList
        Dim bFinished As Boolean

        ' The staging store must exist before the loop, because AddProcessedToTemp writes into it.
        SQLCEStuff.CreateDB("processed")
        bFinished = False

        ' Adds a blank line to the display list and keeps its index, as Int16, in
        ' iLastItemScanned. The last-description and part-number index are reset for the new
        ' session.
        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""
        General.iPartNoInx = 0

        ' The outer loop repeats scan-then-confirm until frmProcCheck returns OK.
        Do While Not bFinished

            ' Fills sl with the scanned item's fields (prodcode, serialno, stercomb, prodtype,
            ' proddesc) and returns False when the user ends scanning.
            bok = ScanItem.GetScanItemFF(sl)

            Do While bok

                General.currentRec.ProductID = sl.Item("prodcode")
                General.currentRec.SerialNo = sl.Item("serialno")

                ' A pack whose sterilization type (stercomb) does not match the equipment is
                ' rejected unless prodtype is "L". A "P" pack is staged only when the type
                ' matches. Any other prodtype, for example "S" on the right equipment, gets "ITEM
                ' CANNOT BE PROCESSED!".
                If Not (Utility.EquipmentOK(sl("stercomb"))) Then
                    'cannot process an item of wrong equipment type
                    'EXCEPT if it is a Loan set
                    If sl("prodtype") = "L" Then
                        sDesc = sl("proddesc")
                        SQLCEStuff.AddProcessedToTemp(sl)
                        ' Blanked after staging; sl.Clear below empties the list anyway before the
                        ' next scan.
                        sl("proddesc") = ""
                        sl("stercomb") = ""
                    Else
                        Msg.ShowMsg("Cannot process item in this equipment type", General.MsgType.mtError)
                    End If
                ElseIf sl("prodtype") = "P" Then
                    sDesc = sl("proddesc")
                    SQLCEStuff.AddProcessedToTemp(sl)
                    Try
                        sl("proddesc") = ""
                        sl("stercomb") = ""
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                Else
                    Msg.ShowMsg("ITEM CANNOT BE PROCESSED!", General.MsgType.mtError)
                End If
                ' Cleared so that the next scan does not inherit this item's ids, whether or not
                ' the item was staged.
                General.currentRec.ProductID = ""
                General.currentRec.SerialNo = ""
                sl.Clear()
                bok = ScanItem.GetScanItemFF(sl)
            Loop

            ' The "batch" review lists the staged rows. The dialog is disposed in Finally, so it
            ' is released even if ShowDialog throws.
            Dim formc As New frmProcCheck        'OK to save
            Try
                formc.Init("batch")
                If formc.ShowDialog = DialogResult.OK Then
                    bFinished = True
                End If
            Finally
                formc.Dispose()
            End Try

            If bFinished Then
                ' Staged rows reach their permanent store only after confirmation; cancelling goes
                ' back to the scan loop.
                SQLCEStuff.WriteProcessed()
            End If

        Loop
        CheckIP()
    End Sub

#End Region

#Region "Patient Items"

    ''' <summary>
    ''' Issues items to a patient. The button that was pressed decides the mode: lbPatientAlloc
    ''' gives a normal allocation with no card, lbPrefCardAlloc a normal allocation plus a
    ''' preference card, btnPreAllocate a pre-allocation with no card, and btnPreAllocPrefCard a
    ''' pre-allocation with a card. Card rows and scanned rows share the "patient" staging store and
    ''' are written together when frmProcCheck returns OK.
    ''' </summary>
    Private Sub lbPatientAlloc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbPatientAlloc.Click, lbPrefCardAlloc.Click, btnPreAllocPrefCard.Click, btnPreAllocate.Click
        'issue items to patient
        Dim bok, keepgoing As Boolean
        Dim sDesc As String
        Dim slPatItems As StringList
        Dim sEOC, sReturn As String
        Dim iRtn As Integer
        Dim bFinished As Boolean

        General.currentRec = New BaseRecord(General.PATIENTITEMRECORD)
        General.currentFunction = General.ProgramFunction.PatientItems

        'Set the pre-alloc flag
        If sender Is btnPreAllocPrefCard Or sender Is btnPreAllocate Then
            ' A flag of 1 changes how a "REL" pack that is already pre-allocated is treated, and
            ' it enables the reference prompt further down.
            General.currentRec.mPreAllocFlag = 1
        Else
            General.currentRec.mPreAllocFlag = 0
        End If

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Patient Items"

        General.Op_Inst.permission = "105"
        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            ' Each abort path also sets this form's DialogResult to OK after dropping currentRec.
            DialogResult = DialogResult.OK
            Exit Sub
        End If

        ' The operator code is taken from Op_Inst right after the prompt filled it.
        General.currentRec.OperatorID = General.Op_Inst.OpCode

        General.Store_Inst.clear()
        General.Store_Inst.title = General.Op_Inst.OpName
        General.Store_Inst.detail = "Issue FROM Store"
        General.Store_Inst.sstep = "0"
        ' The store prompt reads its title, detail and step from Store_Inst, so these must be set
        ' before the call.
        If Not (StoreLoc.GetStoreLocDetailsFF(True)) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If
        ' The issuing store is used for the card lookup and for the ownership checks during
        ' scanning.
        General.currentRec.StoreLoc1 = General.Store_Inst.accno

        ' The site comes straight from the ini. It is empty if SITE was never set.
        General.currentRec.PatientSite = General.NORVATECIni.slSetup("SITE")


        ' The fully qualified name is needed because Theatre alone refers to this form's control.
        ' A result of -1 aborts the workflow, and mRoom is passed in as the room.
        General.currentRec.mTheatreID = Global.TelmeTor.NET.Theatre.GetTheatreID(General.currentRec.mRoom)
        If (General.currentRec.mTheatreID = -1) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If

        ' Only the two card buttons ask for a card. The prompt fills provider_ref and proc_id,
        ' which are later sent to the server to look up the card.
        If sender Is lbPrefCardAlloc Or sender Is btnPreAllocPrefCard Then
            If Not prefcard.GetPrefCardFF(General.currentRec.provider_ref, General.currentRec.proc_id) Then
                General.currentRec = Nothing
                DialogResult = DialogResult.OK
                Exit Sub
            End If
        End If

        slPatItems = New StringList
        ' The procedure date is also placed in slPatItems, so the card rows staged below carry it.
        If Not ProcDate.GetProcDate(General.currentRec.ProcDate) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If
        slPatItems.Set("procdate", General.currentRec.ProcDate)

        ' Fills the patient fields of currentRec, including PatientID, which is compared against
        ' the server's answer when a pack was already used.
        If Not patient.GetPatientIDFF(General.currentRec) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If

        'get the CHI No. if required
        If General.currentRec.mPreAllocFlag = 1 And General.currentRec.mMRNSkipped = 1 Then
            If Not GetRef.GetRefFF(General.currentRec) Then
                General.currentRec = Nothing
                DialogResult = DialogResult.OK
                Exit Sub
            End If
        End If

        'allocate the pref card items first
        Dim sReturnedRecs As String = ""
        Dim mypcitems As StringList
        Dim arrparts() As String
        Dim partrec As String
        ' Created before any card row is staged, so card rows and scanned rows end up in one
        ' staging store.
        SQLCEStuff.CreateDB("patient")

        'autoload the items from the Pref Card
        'If the preference card is to be pre-allocated - then also process the products

        If sender Is lbPrefCardAlloc Or sender Is btnPreAllocPrefCard Then

            mypcitems = New StringList

            ' The server lookup is keyed by provider, procedure and issuing store.
            mypcitems.Set("prov", General.currentRec.provider_ref)
            mypcitems.Set("proc", General.currentRec.proc_id)
            mypcitems.Set("store", General.currentRec.StoreLoc1)
            sReturnedRecs = ""
            ' The reply comes back in sReturnedRecs. The text "NOT FOUND" is treated as a
            ' connection failure, and a reply with no "item=" in it at all is treated as an empty
            ' card.
            SQLServerStuff.sqlGetPrefCardDetails(mypcitems, sReturnedRecs)

            If (sReturnedRecs = "NOT FOUND") Then
                System.Windows.Forms.MessageBox.Show("Could not connect to the wireless network")

            ElseIf sReturnedRecs.IndexOf("item=") = -1 Then
                'no items found for the preference card
                Msg.ShowMsg("There are no items in this preference card!", General.MsgType.mtError)
            Else

                ' The reply holds one record per "^"-separated part, with fields split on "|".
                ' A reply "a|..^^b|.." splits into "a|..", "" and "b|..", and the empty part
                ' is skipped. A reply with no item at all is treated as an empty card.
                arrparts = sReturnedRecs.Split("^"c)
                For Each partrec In arrparts
                    If partrec <> "" Then
                        ' Each non-empty part is loaded into mypcitems as fields separated by "|",
                        ' and the item, part number, quantity, type and description fields are
                        ' then copied across.
                        mypcitems.LoadFromString(partrec, "|")
                        slPatItems.Set("prodcode", mypcitems("item"))
                        ' Card rows are staged with an empty serial and lot. A part such as
                        ' "item=A1|partno=7|qty=2|itemtype=S|desc=Swab" stages prodcode A1,
                        ' quantity 2 and type S.
                        slPatItems.Set("SerialNo", "")
                        slPatItems.Set("PartNo", mypcitems("partno"))
                        slPatItems.Set("LotNo", "")
                        slPatItems.Set("qty", mypcitems("qty"))
                        slPatItems.Set("prodType", mypcitems("itemtype"))
                        slPatItems.Set("proddesc", mypcitems("desc"))
                        ' Each row goes straight into staging with no online check and no quantity
                        ' prompt.
                        SQLCEStuff.AddPatDataToTemp(slPatItems)


                    End If
                Next
                ' Shown once after the loop has finished, however many parts were staged.
                Msg.ShowMsg("All Preference Card items not requiring a LotNo/SerialNo have been added to the selected patient", General.MsgType.mtError)
            End If

        End If

        bFinished = False

        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""
        General.iPartNoInx = 0

        ' keepgoing starts True. A rejected pack can set it False, which ends the inner loop and
        ' opens the review dialog; a non-OK review sets it back to True.
        keepgoing = True

        While Not bFinished

            Do While keepgoing

                ' Each scan starts from a clean slate: the list and the record's item fields are
                ' blanked, and stocktype defaults to "0" so that the parse below always has a
                ' value.
                slPatItems.Clear()
                General.currentRec.ProductID = ""
                General.currentRec.SerialNo = ""
                General.currentRec.PartNo = ""
                General.currentRec.LotNo = ""
                slPatItems("lotno") = ""
                slPatItems.Set("stocktype", "0")
                General.currentRec.mStockType = 0

                ' False means the user ended scanning, and control passes to the review dialog.
                keepgoing = ScanItem.GetScanItemFF(slPatItems)

                If Not (keepgoing) Then Exit Do  'from while
                iRtn = 0

                General.currentRec.ProductID = slPatItems("prodcode")
                General.currentRec.SerialNo = slPatItems("serialno")
                General.currentRec.PartNo = slPatItems("partno")
                'stocktype use
                If slPatItems("stocktype") <> "" Then
                    General.currentRec.mStockType = System.Convert.ToInt16(slPatItems("stocktype"))
                End If
                ' Quantity defaults to 1. The S, T and C branches replace it with the number the
                ' user enters.
                General.currentRec.Quantity = "1"
                slPatItems("qty") = "1"
                General.currentRec.pType = slPatItems("prodtype")
                ' A lot or part number read from the scan overrides the blank defaults only when
                ' it is not empty.
                If slPatItems("lotno") <> "" Then General.currentRec.LotNo = slPatItems("lotno")
                If slPatItems("partno") <> "" Then General.currentRec.PartNo = slPatItems("partno")

                'check if item is already used?
                If slPatItems("prodtype") = "P" And Utility.DoingOnlineChecking Then
                    Me.Refresh()
                    sEOC = ""
                    SQLServerStuff.sqlGetEOC(General.currentRec.SerialNo, sEOC)
                    Select Case sEOC
                        ' A pack already in use is always rejected. A match on this patient or a
                        ' different patient ends the scan run, while a failed lookup ("-1") shows
                        ' a connection message, still rejects, and lets scanning go on.
                        Case "USE"
                            sReturn = ""
                            SQLServerStuff.sqlGetPatientUsed(General.currentRec.SerialNo, sReturn)
                            If sReturn = "-1" Then
                                Msg.ShowMsg("Could not connect to the wireless network", General.MsgType.mtError)
                                iRtn = 1
                            ElseIf sReturn = General.currentRec.PatientID Then
                                Msg.ShowMsg("Item has already been used by this patient", General.MsgType.mtError)
                                iRtn = 1
                                keepgoing = False
                            Else
                                Msg.ShowMsg("Item has been used by patient " & sReturn, General.MsgType.mtError)
                                iRtn = 1
                                keepgoing = False
                            End If

                        ' A failed status lookup is turned into iRtn -1, which leads to the
                        ' continue prompt below instead of a rejection.
                        Case "-1"
                            'could not connect to the server
                            iRtn = -1
                        Case "PRO"
                            Msg.ShowMsg("DO NOT assign this item - it has not been CHECKED", General.MsgType.mtError)
                            iRtn = 1
                            keepgoing = False
                        ' For a released pack: a failed pre-allocation lookup ("-1") is ignored
                        ' and the pack is accepted. In a normal allocation an existing
                        ' pre-allocation only produces a warning and the pack is reassigned. When
                        ' pre-allocating, an existing pre-allocation rejects the pack. An empty
                        ' reply means the pack is not pre-allocated.
                        Case "REL"
                            'check whether the pack is pre-allocated
                            sReturn = ""
                            SQLServerStuff.sqlCheckPreAlloc(General.currentRec.SerialNo, sReturn)
                            If sReturn = "-1" Then
                                'could not connect to the server - ignore
                            ElseIf General.currentRec.mPreAllocFlag = 0 Then
                                If sReturn <> "" Then
                                    'item is pre-allocated
                                    Msg.ShowMsg("Pack will be removed from Pre-Allocation (" & sReturn & ") and reassigned", General.MsgType.mtError)
                                End If
                            Else
                                'we are pre-allocating this item now
                                If sReturn <> "" Then
                                    'item is pre-allocated
                                    iRtn = 1
                                    Msg.ShowMsg("Can't assign this pack. It is pre-allocated to " & sReturn, General.MsgType.mtError)
                                End If
                            End If
                        ' A defective pack is always rejected, but keepgoing is unchanged, so
                        ' scanning goes on.
                        Case "DEF"
                            'added: 792 - if the item is defective
                            sReturn = ""
                            SQLServerStuff.sqlGetDefReason(General.currentRec.SerialNo, sReturn)
                            iRtn = 1
                            If sReturn = "-1" Then
                                System.Windows.Forms.MessageBox.Show("Could not connect to the wireless network")
                            Else
                                Msg.ShowMsg("DO NOT assign this item, it is defective: " & sReturn, General.MsgType.mtError)
                            End If
                        ' Any status not listed above, including an empty reply, counts as
                        ' unsterile: the pack is rejected and the scan run ends.
                        Case Else
                            Msg.ShowMsg("DO NOT assign this item - it is UNSTERILE", General.MsgType.mtError)
                            iRtn = 1
                            keepgoing = False
                    End Select

                End If

                ' iRtn below 0 asks the user whether to continue, above 0 rejects the item, and 0
                ' accepts it. Items other than "P", and all items when offline, keep iRtn 0 and
                ' pass this stage.
                bOK = True
                'Online checking: iRtn = -1 is a msg srv comms failure
                If iRtn < 0 Then
                    Msg.ShowMsg("Could not check item status!", General.MsgType.mtError)
                    If MsgBox("Online checking failed. Do you wish to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                        bOK = False
                    Else
                        bOK = True
                    End If
                ElseIf iRtn > 0 Then
                    bOK = False
                End If


                If bOK Then
                    sDesc = slPatItems.Item("proddesc")

                    Dim bAdd As Boolean
                    bAdd = False

                    ' Type handling: P is checked with the message server, S asks for a quantity,
                    ' T asks for a lot and a quantity, and C asks for a quantity only. A cancelled
                    ' prompt leaves the inner loop and goes to the review dialog without staging
                    ' the item.
                    Select Case slPatItems("prodtype")

                        Case "P"
                            If Utility.DoingOnlineChecking Then
                                'call the msg server: is the pack sterile and owned by my store?
                                If MsgSrvClient.OKtoAssign(General.currentRec.SerialNo) Then
                                    If Not (MsgSrvClient.StoreOwnsItem(General.currentRec.StoreLoc1, General.currentRec.SerialNo)) Then
                                        'store does NOT own the item
                                        Msg.ShowMsg("Item " & slPatItems("prodcode") & " is not owned by the Store Location " &
                                                    "but will be assigned to the Patient", General.MsgType.mtError)

                                    End If
                                    bAdd = True

                                Else
                                    Msg.ShowMsg("DO NOT assign this item - it is UNSTERILE", General.MsgType.mtError)
                                End If

                            Else
                                bAdd = True
                            End If

                        Case "S"
                            If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                                Exit Do    'while
                            End If
                            ' The quantity is appended to the display line of the last scan, so an
                            ' entry "X" becomes "X  Qty:3" for a quantity of 3.
                            General.oDisplayInfo.Items.Item(General.iLastItemScanned) = General.oDisplayInfo.Items.Item(General.iLastItemScanned) + "  Qty:" + General.currentRec.Quantity
                            slPatItems("qty") = General.currentRec.Quantity

                            If Utility.DoingOnlineChecking Then

                                ' The quantity string is converted to Int32 for the check. A
                                ' failed ownership or stock check still stages the item, after a
                                ' warning.
                                If MsgSrvClient.StoreOwnsBuyIn("S", General.currentRec.StoreLoc1, General.currentRec.ProductID, "", General.currentRec.LotNo, Convert.ToInt32(General.currentRec.Quantity), False) Then
                                    bAdd = True
                                Else
                                    Msg.ShowMsg("Item " & slPatItems("prodcode") & " is not owned by the Store Location or there is not enough stock " &
                                                "but will be assigned to the patient", General.MsgType.mtError)
                                    bAdd = True
                                End If
                            Else
                                bAdd = True
                            End If

                        Case "T"

                            ' The lot prompt comes before the quantity prompt, so the lot is
                            ' already set when the quantity is asked for and when the store check
                            ' runs.
                            If Not (LotNo.GetLotNoFF(General.currentRec.LotNo, General.currentRec.PartNo)) Then
                                Exit Do    'while
                            End If
                            slPatItems("lotno") = General.currentRec.LotNo
                            If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                                Exit Do    'while
                            End If
                            General.oDisplayInfo.Items.Item(General.iLastItemScanned) = General.oDisplayInfo.Items.Item(General.iLastItemScanned) + "  Qty:" + General.currentRec.Quantity
                            slPatItems("qty") = General.currentRec.Quantity

                            If Utility.DoingOnlineChecking Then
                                Dim bExpired As Boolean
                                ' The stock check takes the lot and quantity. Afterwards bExpired
                                ' is tested: expired stock is staged only if the user confirms,
                                ' while a failed ownership check only warns and still stages the
                                ' item.
                                If MsgSrvClient.StoreOwnsBuyIn("T", General.currentRec.StoreLoc1, General.currentRec.ProductID, "", General.currentRec.LotNo, Convert.ToInt32(General.currentRec.Quantity), bExpired) Then

                                    If (bExpired) Then
                                        'ok so it is expired - ask to continue? default to no
                                        If Msg.ShowMsg("The stock is expired! Use anyway?", General.MsgType.mtConfirm) = MsgBoxResult.Yes Then
                                            bAdd = True
                                        Else
                                            'they want to bail out
                                            bAdd = False
                                        End If
                                    Else
                                        bAdd = True
                                    End If

                                Else
                                    'we will allow the process to continue regardless
                                    Msg.ShowMsg("Item " & slPatItems("prodcode") & " is not owned by the Store Location or there is not enough stock " &
                                                "but will be assigned to the patient", General.MsgType.mtError)
                                    bAdd = True
                                End If
                            Else
                                bAdd = True
                            End If

                        ' Consumables get only a quantity prompt. The display line is not updated
                        ' and nothing is checked online.
                        Case "C"
                            If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                                Exit Do    'while
                            End If

                            slPatItems("qty") = General.currentRec.Quantity
                            'don't check online
                            bAdd = True

                        ' Any unknown type is reported and not staged, since bAdd stays False.
                        Case Else
                            Msg.ShowMsg("Cannot process item in this equipment type", General.MsgType.mtError)
                    End Select


                    ' Only items that were accepted are staged; a rejected item leaves the staging
                    ' store unchanged.
                    If bAdd Then
                        SQLCEStuff.AddPatDataToTemp(slPatItems)
                    End If
                    slPatItems("proddesc") = ""
                    slPatItems("stercomb") = ""

                End If

            Loop

            ' The "patient" review lists both the card rows and the scanned rows. A non-OK result
            ' resumes scanning and keeps everything staged so far.
            Dim formc As New frmProcCheck
            Try
                formc.Init("patient")
                If formc.ShowDialog() = DialogResult.OK Then
                    bFinished = True
                Else
                    keepgoing = True
                End If
            Finally
                formc.Dispose()
            End Try

            If bFinished Then
                ' Card rows and scanned rows are written in one step, only after confirmation.
                SQLCEStuff.WritePatData()

            Else
                'the user wants to cancel this issue
            End If
        End While

        If Utility.DoingOnlineChecking Then
            ' Online sessions upload at once by running the transfer handler directly; its
            ' arguments are not read, so Nothing is passed.
            lbXfer_LinkClicked(Nothing, Nothing)
        End If
        CheckIP()

    End Sub

    ''' <summary>
    ''' Returns items from a patient. Each accepted item is saved at once through currentRec.Save,
    ''' with nothing staged. sl keeps the store, patient, episode and date keys across scans, and
    ''' only the item keys are removed after each scan.
    ''' </summary>
    Private Sub lbPatientCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbPatientCancel.Click
        'from theatre - patient items returned
        Dim bok As Boolean
        Dim sDesc As String


        General.currentRec = New BaseRecord(General.CANCELPATIENTRECORD)
        General.currentFunction = General.ProgramFunction.CancelPatientItem

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Cancel Patient Item"

        General.Op_Inst.permission = "105"
        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If

        General.currentRec.OperatorID = General.Op_Inst.OpCode

        General.Store_Inst.clear()
        General.Store_Inst.title = General.Op_Inst.OpName
        General.Store_Inst.detail = "Cancel From Store"
        General.Store_Inst.sstep = "0"

        Dim sl As New StringList
        ' The store is recorded both in the record and in sl, because the server call for S and T
        ' items takes its parameters from sl.
        If Not (StoreLoc.GetStoreLocDetailsFF(False)) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If
        General.currentRec.StoreLoc1 = General.Store_Inst.accno
        sl.Set("storeloc", General.currentRec.StoreLoc1)

        General.currentRec.PatientSite = General.NORVATECIni.slSetup("SITE")

        ' PatientID and Episode are copied into sl, where the server query reads them.
        If Not patient.GetPatientIDFF(General.currentRec) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If
        sl.Set("patientid", General.currentRec.PatientID)
        sl.Set("episode", General.currentRec.Episode)

        If Not ProcDate.GetProcDate(General.currentRec.ProcDate) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If
        sl.Set("procdate", General.currentRec.ProcDate)

        Dim bCheckOK As Boolean
        Dim iRtn As Integer
        Dim sEOC, ires As String


        sDesc = ""

        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""
        General.iPartNoInx = 0


        ' The loop ends when the scan helper returns False. A cancelled quantity or lot prompt
        ' ends the whole workflow, skipping the upload at the end.
        bok = ScanItem.GetScanItemFF(sl)
        Do While bok
            iRtn = 0
            General.currentRec.ProductID = sl.Item("prodcode")
            General.currentRec.SerialNo = sl.Item("serialno")
            General.currentRec.pType = sl.Item("prodtype")
            General.currentRec.Quantity = "1"
            General.currentRec.LotNo = ""
            General.currentRec.PartNo = sl.Item("partno")
            ' The context keys are written again on every pass, so each server query gets the
            ' current patient and store.
            sl("patientid") = General.currentRec.PatientID
            sl("episode") = General.currentRec.Episode
            sl("procdate") = General.currentRec.ProcDate
            sl("storeloc") = General.currentRec.StoreLoc1
            sl("lotno") = ""
            sl("qty") = "1"
            ' Online, a "P" pack is accepted only if its status is "USE" and the server does not
            ' name a different patient; a failed patient lookup ("-1") is ignored. A failed status
            ' lookup asks whether to continue. Offline, iRtn stays 0 and the pack is accepted
            ' without checks.
            If sl("prodtype") = "P" Then
                If Utility.DoingOnlineChecking Then
                    sEOC = ""
                    SQLServerStuff.sqlGetEOC(General.currentRec.SerialNo, sEOC)
                    Select Case sEOC
                        Case "USE"
                            iRtn = 0
                        Case "-1"
                            iRtn = -1
                        Case Else
                            iRtn = 1
                    End Select
                End If

                bCheckOK = True
                If iRtn < 0 Then
                    Msg.ShowMsg("Could not check item status!", General.MsgType.mtError)
                    If MsgBox("Online checking failed. Do you wish to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                        bCheckOK = False
                    Else
                        bCheckOK = True
                    End If
                ElseIf iRtn > 0 Then
                    Msg.ShowMsg("Item was NOT assigned to this patient!", General.MsgType.mtError)
                    bCheckOK = False
                ElseIf Utility.DoingOnlineChecking Then
                    sEOC = ""
                    SQLServerStuff.sqlGetPatientUsed(General.currentRec.SerialNo, sEOC)
                    If sEOC <> "-1" And sEOC <> General.currentRec.PatientID Then
                        Msg.ShowMsg("Item was NOT assigned to this patient!", General.MsgType.mtError)
                        bCheckOK = False
                    End If
                End If

                ' ReturnTo is filled by the return-destination prompt, and its result is not
                ' checked before the record is saved.
                If bCheckOK Then
                    General.currentRec.ProcessedItem = "P"
                    ReturnWhere.GetReturnToFF(General.currentRec.ReturnTo)
                    General.currentRec.Save()
                End If
            End If

            sDesc = sl.Item("proddesc")

            ' For S items, sqlPatientItemFound writes its answer to sl("result"). A result of "0"
            ' saves the return, "-1" means the item was not assigned to this patient, "-3" is a
            ' connection failure and "-2" is a wrong quantity; any other value does nothing.
            If (sl("prodtype") = "S") Then
                General.currentRec.ProcessedItem = "S"
                If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                    General.currentRec = Nothing
                    DialogResult = DialogResult.OK
                    Exit Sub
                End If
                sl.Set("qty", General.currentRec.Quantity)
                'If call is successful, then write the return record
                SQLServerStuff.sqlPatientItemFound(sl)
                ires = sl("result")
                If ires = "0" Then
                    ReturnWhere.GetReturnToFF(General.currentRec.ReturnTo)
                    General.currentRec.Save()
                ElseIf ires = "-1" Then
                    Msg.ShowMsg("Item was NOT assigned to this patient!", General.MsgType.mtError)
                ElseIf ires = "-3" Then
                    System.Windows.Forms.MessageBox.Show("could not connect to the wireless network")
                ElseIf ires = "-2" Then
                    Msg.ShowMsg("Incorrect quantity", General.MsgType.mtError)
                End If
            End If

            If (sl("prodtype") = "T") Then
                ' T items are marked "S" as well. The lot is added to sl so the server matches the
                ' exact lot.
                General.currentRec.ProcessedItem = "S"
                If Not (LotNo.GetLotNoFF(General.currentRec.LotNo, General.currentRec.PartNo)) Then
                    General.currentRec = Nothing
                    DialogResult = DialogResult.OK
                    Exit Sub
                End If
                sl.Set("lotno", General.currentRec.LotNo)
                If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                    General.currentRec = Nothing
                    DialogResult = DialogResult.OK
                    Exit Sub
                End If
                sl.Set("qty", General.currentRec.Quantity)
                SQLServerStuff.sqlPatientItemFound(sl)
                ' The result codes are those of S: -3 is a connection failure, and any result
                ' other than 0, -1 or -3 is reported as a wrong quantity.
                ires = sl("result")
                If ires = "0" Then
                    ReturnWhere.GetReturnToFF(General.currentRec.ReturnTo)
                    General.currentRec.Save()
                ElseIf ires = "-1" Then
                    Msg.ShowMsg("Item/Lot was NOT assigned to this patient!", General.MsgType.mtError)
                ElseIf ires = "-3" Then
                    System.Windows.Forms.MessageBox.Show("could not connect to the wireless network")
                Else
                    Msg.ShowMsg("Incorrect quantity", General.MsgType.mtError)
                End If

            End If

            ' Consumables cannot be returned; they get a message and nothing is saved.
            If (sl("prodtype") = "C") Then
                Msg.ShowMsg("Cannot cancel a Consumable Pack", General.MsgType.mtError)
            End If

            General.currentRec.ProductID = ""
            General.currentRec.SerialNo = ""
            ' Only the item keys are removed, unlike the Clear used in the other workflows, so the
            ' patient context stays in sl for the next scan.
            sl.Remove("prodtype")
            sl.Remove("prodcode")
            sl.Remove("serialno")
            sl.Remove("lotno")
            sl.Remove("result")
            sl.Remove("qty")
            sl.Remove("partno")
            bok = ScanItem.GetScanItemFF(sl)

        Loop

        ' Cleared when scanning ends normally, so no later code works on a finished record.
        General.currentRec = Nothing

        If Utility.DoingOnlineChecking Then
            lbXfer_LinkClicked(Nothing, Nothing)
        End If

        CheckIP()
    End Sub

    ''' <summary>
    ''' Writes one report request for an operator, a patient and a procedure date. It needs
    ''' permission "110" and involves no scanning.
    ''' </summary>
    Private Sub lbPatientReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbPatientReport.Click
        'generate a patient report by operator

        General.currentRec = New BaseRecord(General.PATIENTREPORT)

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Patient Report"

        General.Op_Inst.permission = "110"
        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If

        General.currentRec.OperatorID = General.Op_Inst.OpCode

        If Not patient.GetPatientIDFF(General.currentRec) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If

        If Not ProcDate.GetProcDate(General.currentRec.ProcDate) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If

        ' The record is saved once; when online, the upload right after sends it.
        General.currentRec.Save()

        If Utility.DoingOnlineChecking Then
            lbXfer_LinkClicked(Nothing, Nothing)
        End If
        CheckIP()
    End Sub

#End Region

#Region "Stores"

    ''' <summary>
    ''' Moves stock from one store to another. The operator picks the source store and then the
    ''' destination, and each scanned item is saved at once after the status and ownership checks. A
    ''' cancelled quantity or lot prompt ends the whole workflow.
    ''' </summary>
    Private Sub lbIssueItems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbIssueItems.Click
        Dim bok, bCheckOK As Boolean
        Dim sDesc As String

        General.currentRec = New BaseRecord(General.ISSUEITEMRECORD)
        General.currentRec.SetDateAndTime()
        General.currentFunction = General.ProgramFunction.StoreIssue

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Stores Issue"

        General.Op_Inst.permission = "103"
        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If
        General.currentRec.OperatorID = General.Op_Inst.OpCode

        General.Store_Inst.clear()
        General.Store_Inst.title = General.Op_Inst.OpName
        General.Store_Inst.detail = "Issue FROM Store"
        ' The step value tells the two store prompts apart: "1" for the source store and "2" for
        ' the destination.
        General.Store_Inst.sstep = "1"

        If Not (StoreLoc.GetStoreLocDetailsFF(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If
        General.currentRec.StoreLoc1 = General.Store_Inst.accno

        ' The second prompt is titled with Store_Inst.cc from the first selection, so the two
        ' lookups must stay in this order.
        General.Store_Inst.title = General.Store_Inst.cc
        General.Store_Inst.detail = "Issue TO Store"
        General.Store_Inst.sstep = "2"

        If Not (StoreLoc.GetStoreLocDetailsFF(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If
        General.currentRec.StoreLoc2 = General.Store_Inst.accno

        Dim iRtn As Integer
        Dim sReturn As String


        sDesc = ""
        General.currentRec.SerialNo = ""

        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""
        General.iPartNoInx = 0

        Dim sl As New StringList
        SQLCEStuff.CreateDB("processed")

        bok = ScanItem.GetScanItemFF(sl)
        Do While bok
            iRtn = 0
            General.currentRec.ProductID = sl.Item("prodcode")
            General.currentRec.SerialNo = sl.Item("serialno")
            General.currentRec.Quantity = "1"
            General.currentRec.LotNo = ""
            General.currentRec.pType = sl.Item("prodtype")

            bCheckOK = True
            ' Online, a "P" pack must be released ("REL"). "PRO" is rejected as unchecked, any
            ' other status as unsterile, and "-1" asks whether to continue. A rejection only skips
            ' that pack, and scanning goes on.
            If sl("prodtype") = "P" And Utility.DoingOnlineChecking Then
                'if online then check the status of the serialno
                Me.Refresh()
                sReturn = ""
                SQLServerStuff.sqlGetEOC(General.currentRec.SerialNo, sReturn)
                Select Case sReturn
                    Case "REL"
                        iRtn = 0
                    Case "-1"
                        iRtn = -1
                    Case "PRO"   'UNCHECKED
                        iRtn = 2
                    Case Else    'unsterile
                        iRtn = 1
                End Select

            End If
            If iRtn < 0 Then
                Msg.ShowMsg("Could not check item status!", General.MsgType.mtError)
                If MsgBox("Online checking failed. Do you wish to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                    bCheckOK = False
                Else
                    bCheckOK = True
                End If
            ElseIf iRtn = 1 Then
                Msg.ShowMsg("You are trying to issue an UNSTERILE item!", General.MsgType.mtError)
                bCheckOK = False
            ElseIf iRtn = 2 Then
                Msg.ShowMsg("You are trying to issue an UNCHECKED item!", General.MsgType.mtError)
                bCheckOK = False
            End If

            If bCheckOK Then
                sDesc = sl.Item("proddesc")

                ' Offline, every accepted P, S and T item is saved directly. Online, the source
                ' store must own the item and, for S and T, have enough stock; otherwise the item
                ' is reported and not saved.
                Select Case sl("prodtype")
                    Case "P"
                        If Utility.DoingOnlineChecking Then

                            If MsgSrvClient.StoreOwnsItem(General.currentRec.StoreLoc1, General.currentRec.SerialNo) Then
                                General.currentRec.Save()
                            Else
                                Msg.ShowMsg("Item " & sl("prodcode") & " is not owned by the Store Location", General.MsgType.mtError)
                            End If


                        Else
                            General.currentRec.Save()
                        End If

                    Case "S"
                        Dim bResult As Boolean = False

                        If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                            General.currentRec = Nothing
                            Exit Sub
                        End If
                        If Utility.DoingOnlineChecking Then

                            ' Stock items are checked without a lot, so only the product and
                            ' quantity count.
                            If MsgSrvClient.StoreOwnsBuyIn("S", General.currentRec.StoreLoc1, General.currentRec.ProductID, "", "", Convert.ToInt32(General.currentRec.Quantity), bResult) Then
                                General.currentRec.Save()
                            Else
                                Msg.ShowMsg("Item " & sl("prodcode") & " is not owned by the Store Location or there is not enough stock", General.MsgType.mtError)
                            End If

                        Else
                            General.currentRec.Save()
                        End If

                    Case "T"

                        'we need to input the expiry date, as a args to this function
                        If Not (LotNo.GetLotNoFF(General.currentRec.LotNo, General.currentRec.PartNo)) Then
                            General.currentRec = Nothing
                            Exit Sub
                        End If
                        If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                            General.currentRec = Nothing
                            Exit Sub
                        End If
                        If Utility.DoingOnlineChecking Then
                            Dim bResult As Boolean = False

                            ' Lot-tracked stock is checked against the lot entered just above.
                            If MsgSrvClient.StoreOwnsBuyIn("T", General.currentRec.StoreLoc1, General.currentRec.ProductID, "", General.currentRec.LotNo, Convert.ToInt32(General.currentRec.Quantity), bResult) Then
                                General.currentRec.Save()
                            Else
                                Msg.ShowMsg("Item " & sl("prodcode") & " is not owned by the Store Location or there is not enough stock", General.MsgType.mtError)
                            End If

                        Else
                            General.currentRec.Save()
                        End If

                    ' Consumable packs and unknown types are refused and scanning goes on.
                    Case "C"
                        MsgBox("Cannot issue Consumable Packs", MsgBoxStyle.Exclamation)
                    Case Else
                        MsgBox("Cannot process item in this equipment type", MsgBoxStyle.Exclamation)
                End Select

            End If

            ' Clearing here keeps the next scan from inheriting this item's ids or list keys.
            General.currentRec.ProductID = ""
            General.currentRec.SerialNo = ""
            sl.Clear()
            bok = ScanItem.GetScanItemFF(sl)
        Loop

        General.currentRec = Nothing
        CheckIP()

    End Sub

    ''' <summary>
    ''' Receives items into one store, which is recorded as both the source and the destination.
    ''' There is no ownership check; only "P" packs are status-checked when online, and each
    ''' accepted item is saved at once.
    ''' </summary>
    Private Sub lbReceiveItems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbReceiveItems.Click
        Dim bok, bCheckOK As Boolean
        Dim sDesc As String

        General.currentRec = New BaseRecord(General.STORERECORD)
        General.currentRec.SetDateAndTime()
        General.currentFunction = General.ProgramFunction.StoreReceipt

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Receive Items"

        General.Op_Inst.permission = "104"
        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If

        General.currentRec.OperatorID = General.Op_Inst.OpCode

        General.Store_Inst.clear()
        General.Store_Inst.title = General.Op_Inst.OpName
        General.Store_Inst.detail = "Receive Into Store"
        General.Store_Inst.sstep = "0"

        If Not (StoreLoc.GetStoreLocDetailsFF(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If
        General.currentRec.StoreLoc2 = General.Store_Inst.accno
        ' The same store is used for both fields, so a receipt record has the same store on both
        ' sides.
        General.currentRec.StoreLoc1 = General.currentRec.StoreLoc2

        Dim iRtn As Integer
        Dim sEOC As String

        sDesc = ""
        General.currentRec.SerialNo = ""

        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""
        General.iPartNoInx = 0

        Dim sl As New StringList
        SQLCEStuff.CreateDB("processed")

        bok = ScanItem.GetScanItemFF(sl)
        Do While bok
            iRtn = 0
            General.currentRec.ProductID = sl.Item("prodcode")
            General.currentRec.SerialNo = sl.Item("serialno")
            General.currentRec.Quantity = "1"
            General.currentRec.LotNo = ""
            General.currentRec.pType = sl.Item("prodtype")
            bCheckOK = True
            ' Only "REL" is accepted. "-1" asks whether to continue, and every other status is
            ' rejected as unsterile.
            If sl("prodtype") = "P" And Utility.DoingOnlineChecking Then
                'if online then check the status of the serialno
                Me.Refresh()
                SQLServerStuff.sqlGetEOC(General.currentRec.SerialNo, sEOC)
                Select Case sEOC
                    Case "REL"
                        iRtn = 0
                    Case "-1"
                        iRtn = -1
                    Case Else    'unsterile
                        iRtn = 1
                End Select

            End If
            If iRtn < 0 Then
                Msg.ShowMsg("Could not check item status!", General.MsgType.mtError)
                If MsgBox("Online checking failed. Do you wish to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                    bCheckOK = False
                Else
                    bCheckOK = True
                End If
            ElseIf iRtn > 0 Then
                Msg.ShowMsg("You are trying to receive an UNSTERILE item!", General.MsgType.mtError)
                bCheckOK = False
            End If

            If bCheckOK Then
                sDesc = sl.Item("proddesc")

                ' P is saved as scanned. S asks for a quantity, and T asks for a lot and then a
                ' quantity; cancelling either prompt ends the workflow.
                Select Case sl("prodtype")
                    Case "P"
                        General.currentRec.Save()

                    Case "S"
                        If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                            General.currentRec = Nothing
                            Exit Sub
                        End If
                        General.currentRec.Save()

                    Case "T"

                        'we need to input the expiry date, as a args to this function
                        If Not (LotNo.GetLotNoFF(General.currentRec.LotNo, General.currentRec.PartNo)) Then
                            General.currentRec = Nothing
                            Exit Sub
                        End If
                        If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                            General.currentRec = Nothing
                            Exit Sub
                        End If
                        General.currentRec.Save()

                    Case "C"
                        MsgBox("Cannot receive Consumable Packs", MsgBoxStyle.Exclamation)

                    Case Else
                        MsgBox("Cannot process item in this equipment type", MsgBoxStyle.Exclamation)
                End Select

            End If
            General.currentRec.ProductID = ""
            General.currentRec.SerialNo = ""
            sl.Clear()
            bok = ScanItem.GetScanItemFF(sl)
        Loop

        General.currentRec = Nothing
        CheckIP()
    End Sub

    ''' <summary>
    ''' Receipts goods against a purchase order. The order number is checked, and then each scanned
    ''' product must be on the order and still have quantity outstanding. Every accepted scan saves
    ''' one receipt record. A rejected or cancelled item jumps to the next scan instead of ending
    ''' the workflow.
    ''' </summary>
    Private Sub btnReceiptPO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReceiptPO.Click
        Dim sPONumber As String
        Dim iPOHid, iQtyMRL, iMaqsid, iPOqty As Integer
        Dim sLotNoType As String


        General.currentRec = New BaseRecord(General.PORECEIPT)
        General.currentRec.SetDateAndTime()
        General.currentFunction = General.ProgramFunction.POReceipt

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "PO Receipt"

        General.Op_Inst.permission = "112"
        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If

        Dim formin As New FrmInputBox("Enter Purchase Order No.", "Purchase Order No.")
        formin.ShowDialog()
        ' An empty input ends the workflow before any lookup.
        If formin.Result = "" Then
            Exit Sub
        End If

        sPONumber = formin.Result
        Dim sl As StringList
        ' sqlPOExists returns the order header id in iPOHid and the receiving store in
        ' currentRec.StoreLoc1.
        If Not SQLServerStuff.sqlPOExists(sPONumber, iPOHid, General.currentRec.StoreLoc1) Then
            Msg.ShowMsg("The Purchase Order No. does not exist", General.MsgType.mtError)
            Exit Sub
        End If

        sl = New StringList
        Dim keepgoing As Boolean

        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""
        General.iPartNoInx = 0

        keepgoing = ScanItem.GetScanItemFF(sl)

        Do While keepgoing

            'quantity is default 1

            General.currentRec.ProductID = sl.Item("prodcode")

            ' sqlItemInPO fills the order line id (iMaqsid), the ordered quantity, the lot-number
            ' type and the outstanding quantity (iQtyMRL).
            If Not SQLServerStuff.sqlItemInPO(General.currentRec.ProductID, iPOHid, iMaqsid, iPOqty, sLotNoType, iQtyMRL) Then
                Msg.ShowMsg("The item is not in the Purchase Order", General.MsgType.mtError)
                GoTo skip
                'scan again
            End If
            ' An outstanding quantity below 1 means the line has been fully receipted.
            If (iQtyMRL < 1) Then
                Msg.ShowMsg("The item has been fully receipted", General.MsgType.mtError)
                GoTo skip
                'scan again
            End If

            ' PartNo and LotNo are blanked first so none carries over from the previous item.
            ' The lot prompt appears only when sqlLotNoReqd returns True.
            General.currentRec.PartNo = ""
            General.currentRec.LotNo = ""
            If SQLServerStuff.sqlLotNoReqd(iMaqsid, iPOqty) Then
                'input Lot No first
                If Not (LotNo.GetLotNoFF(General.currentRec.LotNo, General.currentRec.PartNo)) Then
                    GoTo skip
                End If

            End If

            'input Qty
            Do
                ' The quantity prompt receives the lot-number type and the outstanding quantity.
                ' It repeats until the quantity is within limits: with 5 outstanding, entering 7
                ' gives "must not be more than 5" and asks again, while 5 is accepted.
                If Not (Qty.GetQuantityFF(General.currentRec.Quantity, sLotNoType, iQtyMRL.ToString)) Then
                    GoTo skip
                End If
                If (Convert.ToInt32(General.currentRec.Quantity) <= iQtyMRL) Then Exit Do
                Msg.ShowMsg("The quantity must not be more than " & iQtyMRL.ToString, General.MsgType.mtError)
            Loop

            ' The order number, line id and header id are attached just before saving, so each
            ' record points to its order line.
            General.currentRec.mPONumber = sPONumber
            General.currentRec.ProductID = sl.Item("prodcode")
            General.currentRec.mTelmeTorId = iMaqsid
            General.currentRec.mPOHID = iPOHid
            General.currentRec.Save()

skip:
            sl.Clear()
            keepgoing = ScanItem.GetScanItemFF(sl)
        Loop


    End Sub

    ''' <summary>
    ''' Builds a cart of products for one store. Each product is staged once in the "cart" store
    ''' with the quantity entered, and everything staged is written when scanning ends, with no
    ''' review dialog.
    ''' </summary>
    Private Sub lbCart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbCart.Click
        Dim keepgoing As Boolean
        Dim sBOQTY As String
        Dim sl, sl2 As StringList

        General.currentRec = New BaseRecord(General.PURCHASEORDER)
        General.currentFunction = General.ProgramFunction.ShoppingCart

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Shopping Cart"

        General.Op_Inst.permission = "112"
        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If


        General.Store_Inst.clear()
        General.Store_Inst.title = General.Op_Inst.OpName
        General.Store_Inst.detail = "For Store"
        General.Store_Inst.sstep = "0"
        If Not (StoreLoc.GetStoreLocDetailsFF(True)) Then
            General.currentRec = Nothing
            DialogResult = DialogResult.OK
            Exit Sub
        End If
        General.currentRec.StoreLoc1 = General.Store_Inst.accno


        Dim strModuleName As String = ""
        Dim bFinished As Boolean = False

        ' The display is reset to a two-line header with the operator and the store.
        General.oDisplayInfo.Items.Clear()
        General.oDisplayInfo.Items.Add("OpID: " & General.Op_Inst.OpCode)
        General.oDisplayInfo.Items.Add("Store: " & General.currentRec.StoreLoc1)

        sl = New StringList

        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""

        bFinished = False

        SQLCEStuff.CreateDB("cart")

        keepgoing = ScanItem.GetScanItemFF(sl)

        Do While keepgoing

            ' Scans whose maqsid is "-1" are skipped without a message.
            If sl("maqsid") <> "-1" Then

                ' Duplicate detection works against the staging store, so a product already added
                ' in this session is refused.
                If SQLCEStuff.CartItemExists(System.Convert.ToInt32(sl("maqsid"))) Then
                    MsgBox("This item has already been scanned!")
                Else

                    sl2 = New StringList
                    sl2.Set("prodcode", sl("prodcode"))
                    sl2.Set("storeloc", General.currentRec.StoreLoc1)   'should be SSD Side

                    ' The number from sqlGetBOQty, looked up by product id and the store's
                    ' storeid, is passed to the quantity prompt together with the scanned unit of
                    ' measure.
                    sBOQTY = CStr(SQLServerStuff.sqlGetBOQty(CInt(sl("maqsid")), General.Store_Inst.storeid))

                    General.currentRec.ProductID = sl("prodcode")
                    If Not (Qty.GetQuantityFF(General.currentRec.Quantity, sl("uom"), sBOQTY.ToString)) Then
                        GoTo skip
                    End If

                    sl.Set("qty", General.currentRec.Quantity)
                    ' The quantity and staff id are added to the scanned list before it is staged,
                    ' so the staged row holds both scan data and entry data.
                    sl.Set("staffid", CStr(General.currentRec.mStaffid))
                    SQLCEStuff.AddCartDataToTemp(sl)

                End If
            End If
skip:

            sl.Clear()
            keepgoing = ScanItem.GetScanItemFF(sl)
        Loop

        ' Runs once after scanning ends, even if nothing was staged.
        SQLCEStuff.WriteCartData()

    End Sub

#End Region

#Region "Transfer Data and Extras"

    ''' <summary>
    ''' Opens the upload transfer dialog in upload mode. The event arguments are not read, which is
    ''' why other handlers can call it with Nothing.
    ''' </summary>
    Private Sub lbXfer_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbXfer.LinkClicked, lbXfer3.LinkClicked, lbXfer1.LinkClicked
        Dim all As New FrmTransfer

        all.Init(General.TransferMode.Upload, 0)
        all.ShowDialog()
        all.Dispose()
        CheckIP()
    End Sub

    ''' <summary>
    ''' Leaving the program takes a confirmation and the system password from the ini. An empty
    ''' entry cancels without a message.
    ''' </summary>
    Private Sub ButtonEx1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEx1.Click
        If MsgBox("Exit the program - are you sure?", MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.Yes Then

            Dim form2 As New FrmInputBox("Enter system password.", "System password required")
            form2.ShowDialog()
            If Not (form2.Result = "") Then
                If form2.Result = General.NORVATECIni.slSetup("SYSTEM PASSWORD") Then
                    ExitApp()
                Else
                    MsgBox("Password incorrect!", MsgBoxStyle.Exclamation)
                End If
            End If
        End If
    End Sub

    Private Sub lbDateTime_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbDateTime.LinkClicked
        ' Starts the control panel with the given applet argument. The date label is set again
        ' here, and once more when the first tab is shown.
        OpenNETCF.Diagnostics.Process.Start("\windows\ctlpnl.exe", "cplmain.cpl,13")
        lbDateTime.Text = Format(Now, "dd/MM/yyyy")
    End Sub

    ''' <summary>
    ''' Downloads each file listed in FrmTransfer.downloadFiles, in index order, using a new
    ''' transfer dialog for each attempt. A failed file is retried until it arrives or the user
    ''' cancels; cancelling moves on to the next file, so with three files and a cancelled second
    ''' one, the third is still tried.
    ''' </summary>
    Private Sub lbReceiveFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbReceiveFiles.Click

        Dim i As Integer
        Dim all As FrmTransfer
        Dim bOK, bContinue As Boolean

        If MsgBox("Overwrite existing files?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then

            For i = 0 To FrmTransfer.downloadFiles.Length - 1
                bOK = False
                bContinue = True
                Do While bOK = False And bContinue
                    all = New FrmTransfer
                    all.Init(General.TransferMode.Download, i)
                    all.ShowDialog()
                    ' GotFile is read before Dispose, while the dialog still holds the result.
                    bOK = all.GotFile
                    all.Dispose()
                    If Not bOK Then
                        If MsgBox("Error in transfer! Try again?", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                            bContinue = True
                        Else
                            bContinue = False
                        End If
                    End If
                Loop
            Next
        End If
        CheckIP()
    End Sub

#End Region

#Region "Stocktake"

    ''' <summary>
    ''' Full stocktake protected by the system password; a wrong or empty password leaves without a
    ''' message. Both operators are recorded, a store with an open stocktake must be chosen, and
    ''' then only S and T items are staged in the "stock" store until the review is confirmed.
    ''' </summary>
    Private Sub lbStockTake_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbStockTake.Click
        Dim sl As StringList
        Dim bOK As Boolean
        Dim bFinished As Boolean
        Dim op1 As String
        Dim op11 As String

        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Stocktake"

        General.Op_Inst.permission = "107"
        General.currentFunction = General.ProgramFunction.StockTake

        MsgBox("Ensure the lookup files have been refreshed recently", MsgBoxStyle.Information)

        Dim form2 As New FrmInputBox("Enter system password.", "System password required")
        form2.ShowDialog()
        If (form2.Result = "") Then
            Exit Sub
        End If
        If Not (form2.Result = General.NORVATECIni.slSetup("SYSTEM PASSWORD")) Then
            Exit Sub
        End If

        '#850 - add data to an LSDATA record if doing stocktake
        General.currentRec = New BaseRecord(General.RESETSTOCKRECORD)
        General.currentRec.SetDateAndTime()

        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            Exit Sub
        Else
            'store operator data
            op1 = General.Op_Inst.OpCode
            op11 = General.Op_Inst.OpName

            ' The second operator is optional; cancelling that prompt leaves OpID2 empty.
            If Not ([Operator].GetOperatorDetails(True)) Then      'get OPERATOR 2
                General.currentRec.OpID2 = ""
            Else
                General.currentRec.OpID2 = General.Op_Inst.OpCode
            End If

            'now set data to LSDATA
            General.currentRec.OperatorID = op1

            General.Store_Inst.clear()
            General.Store_Inst.title = op11
            General.Store_Inst.detail = "Stocktake Store Location"
            General.Store_Inst.sstep = "1"

            Dim bStoreOK As Boolean = False

            ' The store prompt repeats until the store has a stocktake id. Cancelling the prompt
            ' ends the workflow.
            Do While Not bStoreOK

                If Not (StoreLoc.GetStoreLocDetailsFF(False)) Then
                    General.currentRec = Nothing
                    bStoreOK = True
                    Exit Sub
                End If

                General.currentRec.StocktakeID = Utility.GetStocktakeID(General.Store_Inst.accno)

                If General.currentRec.StocktakeID = "NOT FOUND" Then
                    MsgBox("No Stocktake Record found for the store", MsgBoxStyle.Exclamation)

                Else
                    bStoreOK = True

                End If
            Loop

            '** End of store check

        End If

        If (General.currentRec Is Nothing) Then Exit Sub
        ' Store_Inst still holds the store accepted in the loop above.
        General.currentRec.StoreLoc1 = General.Store_Inst.accno

        General.oDisplayInfo.Items.Clear()
        General.oDisplayInfo.Items.Add("OpID: " & op1)
        General.oDisplayInfo.Items.Add("Store: " & General.currentRec.StoreLoc1)

        sl = New StringList

        SQLCEStuff.CreateDB("stock")

        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""
        General.iPartNoInx = 0


        bFinished = False
        While Not bFinished

            bOK = ScanItem.GetScanItemFF(sl)

            Do While bOK

                General.currentRec.ProductID = sl.Item("prodcode")
                ' Quantity defaults to 1 in both the record and the list, before the prompt
                ' replaces it.
                General.currentRec.Quantity = 1
                sl("qty") = 1
                General.currentRec.pType = sl.Item("prodtype")

                Select Case sl("prodtype")
                    Case "S", "T"
                        ' Stock and lot-tracked items get only a quantity prompt here, with no
                        ' lot. Cancelling skips that item, and scanning goes on.
                        If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                        Else
                            sl("qty") = General.currentRec.Quantity
                            SQLCEStuff.AddStockToTemp(sl)
                        End If

                    Case Else
                        MsgBox("Cannot stocktake this item", MsgBoxStyle.Exclamation)
                End Select

                sl.Clear()

                bOK = ScanItem.GetScanItemFF(sl)
            Loop

            Dim formc As New frmProcCheck
            Try
                formc.Init("stock")
                If formc.ShowDialog() = DialogResult.OK Then
                    bFinished = True
                Else
                    'continue with the other items
                End If
            Finally
                formc.Dispose()
            End Try

            If bFinished Then
                SQLCEStuff.WriteStock()
            Else
                'the user wants to cancel this issue
            End If

        End While
        CheckIP()
    End Sub

    ''' <summary>
    ''' Records stock counts for a store with no password. P items are staged with quantity 1, S
    ''' items with a quantity, and T items with a lot and a quantity, all in the "stocktake" store.
    ''' Cancelling a lot or quantity prompt ends the workflow without writing what was staged.
    ''' </summary>
    Private Sub lbRecordStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbRecordStock.Click
        Dim sl As StringList
        Dim bOK As Boolean
        Dim bFinished As Boolean


        General.Op_Inst.clear()
        General.oDisplayInfo.Items.Clear()
        General.sProcedure = "Record Stock Count"

        General.Op_Inst.permission = "107"
        General.currentFunction = General.ProgramFunction.StockTake

        'unlike stocktake - no need to check the aggregated values

        '#850 - add data to an LSDATA record if doing stocktake
        General.currentRec = New BaseRecord(General.STOCKTAKERECORD)
        General.currentRec.SetDateAndTime()

        If Not ([Operator].GetOperatorDetails(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If

        General.currentRec.OperatorID = General.Op_Inst.OpCode

        General.Store_Inst.clear()
        General.Store_Inst.title = General.Op_Inst.OpName    'IS OPERATOR ENTRY
        General.Store_Inst.detail = "Record Stock for Store Location"
        General.Store_Inst.sstep = "1"
        If Not (StoreLoc.GetStoreLocDetailsFF(False)) Then
            General.currentRec = Nothing
            Exit Sub
        End If
        General.currentRec.StoreLoc1 = General.Store_Inst.accno

        '** End of store check

        General.oDisplayInfo.Items.Clear()
        General.oDisplayInfo.Items.Add("OpID: " & General.Op_Inst.OpCode)
        General.oDisplayInfo.Items.Add("Store: " & General.currentRec.StoreLoc1)

        sl = New StringList

        SQLCEStuff.CreateDB("stocktake")

        General.iLastItemScanned = CType(General.oDisplayInfo.Items.Add(" "), Int16)
        General.sLastDescScanned = ""
        General.iPartNoInx = 0


        bFinished = False
        While Not bFinished

            bOK = ScanItem.GetScanItemFF(sl)

            Do While bOK

                General.currentRec.ProductID = sl.Item("prodcode")
                General.currentRec.SerialNo = sl.Item("serialno")
                General.currentRec.Quantity = 1
                sl("qty") = 1
                General.currentRec.LotNo = ""
                ' The lot and part are blanked in the list so a P or S row never carries values
                ' from an earlier scan.
                sl("lotno") = ""
                sl("partno") = ""
                General.currentRec.pType = sl.Item("prodtype")

                Select Case sl("prodtype")
                    Case "P"
                        SQLCEStuff.AddSTakeToTemp(sl)

                    Case "S"
                        If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                            General.currentRec = Nothing
                            Exit Sub
                        Else
                            sl("qty") = General.currentRec.Quantity
                            SQLCEStuff.AddSTakeToTemp(sl)
                        End If


                    Case "T"

                        If Not (LotNo.GetLotNoFF(General.currentRec.LotNo, General.currentRec.PartNo)) Then
                            General.currentRec = Nothing
                            DialogResult = DialogResult.OK
                            Exit Sub
                        Else
                            sl("lotno") = General.currentRec.LotNo

                            If Not (Qty.GetQuantityFF(General.currentRec.Quantity, "", "")) Then
                                General.currentRec = Nothing
                                DialogResult = DialogResult.OK
                                Exit Sub
                            Else
                                sl("qty") = General.currentRec.Quantity
                                SQLCEStuff.AddSTakeToTemp(sl)
                            End If
                        End If

                    ' Consumables get a message; any other unlisted type is skipped without a
                    ' message, since there is no Case Else.
                    Case "C"
                        MsgBox("Cannot stocktake Consumable Packs", MsgBoxStyle.Exclamation)

                End Select

                sl.Clear()

                bOK = ScanItem.GetScanItemFF(sl)
            Loop

            Dim formc As New frmProcCheck
            Try
                formc.Init("stock")
                If formc.ShowDialog() = DialogResult.OK Then
                    bFinished = True
                    'the record has been committed to the server
                Else
                    'continue with the other items
                End If
            Finally
                formc.Dispose()
            End Try

            If bFinished Then
                SQLCEStuff.WriteSTake()
            Else
                'the user wants to cancel this issue
            End If

        End While
    End Sub

    ''' <summary>
    ''' Opens the setup form only with the system password. Afterwards, whether or not setup was
    ''' shown, the SITE warning and the pre-allocation buttons are re-evaluated. The buttons are
    ''' updated only when SITE is set.
    ''' </summary>
    Private Sub lbSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSetup.Click
        Dim form2 As New FrmInputBox("Enter system password.", "System password required")
        form2.ShowDialog()
        If Not (form2.Result = "") Then
            If form2.Result = General.NORVATECIni.slSetup("SYSTEM PASSWORD") Then
                General.frmSetupInstance = New frmSetup
                General.frmSetupInstance.Init()
                Try
                    General.frmSetupInstance.ShowDialog()
                Finally
                    ' Disposed in Finally, so the setup form is released even if ShowDialog
                    ' throws; the instance stays referenced in General.
                    General.frmSetupInstance.Dispose()
                End Try
            Else
                MsgBox("Password incorrect!", MsgBoxStyle.Exclamation)
            End If
        End If

        If General.NORVATECIni.slSetup("SITE") = "" Then
            MsgBox("Set the SITE for this PDA")
        Else
            If General.UsePreAlloc = True Then
                btnPreAllocate.Enabled = True
                btnPreAllocPrefCard.Enabled = True
            Else
                btnPreAllocate.Enabled = False
                btnPreAllocPrefCard.Enabled = False
            End If
        End If

        CheckIP()

    End Sub

#End Region

    Private Sub tcMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcMain.SelectedIndexChanged
        ' The date is set again whenever the first tab page is showing, so it stays current after
        ' a clock change or a day passing.
        If TabPage1.Visible Then
            lbDateTime.Text = Format(Now, "dd/MM/yyyy")
            lbDateTime.Invalidate()
        End If
    End Sub

End Class
