' Wraps one shared SQL Server connection, command and data reader in module-level fields, and
' offers lookup routines that copy query results into caller-supplied string lists, ByRef values
' or return values. Every lookup calls SetSQL first, which waits for network and database
' availability (asking the user whether to retry), closes the previous reader, loads the query
' text and clears the parameters. The lookup then adds parameters, runs ExecuteReader into the
' shared ssRdr and reads its rows. Because ssCmd and ssRdr are shared, only one query is live at a
' time, and each SetSQL ends the previous reader, so rows must be read before the next query is
' prepared. Outcomes are mostly reported through sentinel values such as "NOT FOUND", "-1" or
' numbered result codes rather than through exceptions.
Imports System.Data.SqlClient

Public Module SQLServerStuff

#Region "Declarations"
    ''' <summary>
    ''' The single connection reused by every lookup. DBIsConnected drops it whenever it is not open
    ''' and builds a replacement.
    ''' </summary>
    Private ssConn As SqlClient.SqlConnection = Nothing
    ''' <summary>
    ''' Shared command, recreated from ssConn on each successful DBIsConnected. SetSQL overwrites
    ''' its text and clears its parameters, so every lookup works on this same object.
    ''' </summary>
    Private ssCmd As SqlClient.SqlCommand = Nothing
    ''' <summary>
    ''' Reader from the most recent ExecuteReader. No lookup closes it itself; it stays open until
    ''' the next SetSQL closes it.
    ''' </summary>
    Private ssRdr As SqlClient.SqlDataReader = Nothing
    ''' <summary>
    ''' Loop flag for SetSQL's retry loop. It stays True while the network or the database is
    ''' unavailable and the user keeps answering Yes.
    ''' </summary>
    Private bTryAgain As Boolean
    ''' <summary>
    ''' Set when building or opening the connection raises a SqlException. It is checked straight
    ''' after each Try, so the function returns False before touching a connection that is Nothing.
    ''' </summary>
    Private bConnError As Boolean

#End Region

    ''' <summary>
    ''' Returns True only when the connection ends up in the Open state. In that case a new ssCmd is
    ''' created from it. A connection in any other state is discarded and rebuilt from the
    ''' "DBConnStr" setup value. A SqlException while building or opening shows its message and
    ''' returns False. Exceptions of other types leave this function, pass through SetSQL's
    ''' Try/Finally and reach the calling lookup's Catch.
    ''' </summary>
    Public Function DBIsConnected() As Boolean
        '---------------------------------------------------------------
        ' Connect to SQL Server database
        '--------------------------------------------------------------
        If Not ssConn Is Nothing Then
            ' Closed or broken connections are not reused. Clearing the reference sends control
            ' into the rebuild branch below.
            If ssConn.State <> ConnectionState.Open Then
                ssConn = Nothing
            End If
        End If
        If ssConn Is Nothing Then
            Dbsay("connecting to database")
            bConnError = False
            Try
                ssConn = New SqlClient.SqlConnection(NORVATECIni.slSetup("DBConnStr"))
            Catch ssexp As SqlException
                MessageBox.Show(ssexp.Message)
                ssConn = Nothing
                bConnError = True
            End Try
            ' Stops here after a failed construction, because ssConn is Nothing and calling Open
            ' on it would throw.
            If bConnError Then Return False
            Try
                ssConn.Open()

            Catch ssexp As SqlException

                MessageBox.Show(ssexp.Message)
                ssConn = Nothing
                bConnError = True
            End Try
            If bConnError Then Return False
        End If
        ' Reached either with a kept connection that was already open or with one opened just
        ' above. This opens again only if the state is still not Open.
        If Not ssConn.State = ConnectionState.Open Then
            ssConn.Open()
        End If
        ' 1 is the numeric value of ConnectionState.Open. A fresh command is created on every
        ' success, so text and parameters left by an earlier query never carry over.
        If ssConn.State = 1 Then
            ssCmd = Nothing
            ssCmd = ssConn.CreateCommand
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Closes the connection and clears the reference. The next DBIsConnected call builds and
    ''' opens a new connection.
    ''' </summary>
    Public Sub CloseSQLConn()
        ' SqlConnection.Close may be called on a connection that is already closed. Clearing the
        ' reference makes the next DBIsConnected take the build-and-open path.
        If Not ssConn Is Nothing Then ssConn.Close()
        ssConn = Nothing
    End Sub

    ''' <summary>
    ''' On a True result, ssCmd holds pSQL with an empty parameter collection, ready for
    ''' AddSQLParam. It returns False when DoingOnlineChecking fails or when the user answers No to
    ''' the retry prompt. In those cases ssCmd's text is left unchanged. An exception inside the
    ''' loop is not caught here: the Finally restores the cursor and the exception passes to the
    ''' caller.
    ''' </summary>
    Private Function SetSQL(ByVal pSQL As String) As Boolean
        If Not DoingOnlineChecking() Then
            MessageBox.Show("No network connection to database")
            Return False
        End If
        ' Each pass first checks NWisConnected and then DBIsConnected. If NWisConnected is False,
        ' bTryAgain keeps its True value, so the user is prompted just as for a database failure.
        bTryAgain = True
        While bTryAgain
            Try
                Cursor.Current = Cursors.WaitCursor
                If NORVATECIni.NWisConnected Then
                    bTryAgain = False
                    If DBIsConnected() = True Then
                        bTryAgain = False
                    Else
                        bTryAgain = True
                    End If
                End If
            Finally
                ' The cursor is reset in Finally so that an exception from DBIsConnected does not
                ' leave the wait cursor showing.
                Cursor.Current = Cursors.Default
            End Try
            If bTryAgain Then
                ' The taskbar is shown while the retry question is on screen. It is hidden again
                ' after a Yes, just before the next attempt.
                ShowTaskBar()

                If MessageBox.Show("Network connection error - try again?", _
                    "Error", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    ' A two-second pause before trying the network and database again.
                    System.Threading.Thread.Sleep(2000)
                Else
                    bTryAgain = False
                    Return False
                End If

                HideTaskbar()

            End If
        End While
        ' The previous lookup's reader is closed here rather than by the lookups, so the new
        ' command never runs while an earlier reader is still attached to the shared connection.
        If Not ssRdr Is Nothing Then
            If Not ssRdr.IsClosed Then
                ssRdr.Close()
            End If
        End If
        ssCmd.CommandText = pSQL
        ' Parameters are cleared so names reused across queries, such as @pc, @sn or @sl, are not
        ' added twice to the shared command.
        ssCmd.Parameters.Clear()
        ' In debug mode the SQL text is shown through ShowMsg before any parameters are added.
        If debugMode = True Then
            ShowMsg(ssCmd.CommandText, MsgType.mtError)
        End If

        Return True
    End Function

    ''' <summary>
    ''' A value of Nothing is turned into an empty string, so the parameter always has a value.
    ''' Every parameter added here is a String, so the value is sent as text whatever the column
    ''' type.
    ''' </summary>
    Private Sub AddSQLParam(ByVal pName As String, ByVal pValue As String)
        If pValue Is Nothing Then pValue = ""
        ssCmd.Parameters.Add(New SqlParameter(pName, pValue))
    End Sub

    ''' <summary>
    ''' Sets Op_Inst.OpName to the staff name and Op_Inst.StaffID to the staff id when
    ''' ufn_getstaffallow returns a row whose AddAllow is true. A missing row, a false AddAllow or
    ''' any exception sets OpName to "NOT FOUND". The operator code and the SITE setup value go in
    ''' as parameters, while the permission value is written into the SQL text.
    ''' </summary>
    Public Sub sqlCheckOpIDPermission()
        '---------------------------------------------
        'Authenticate user with their permision group
        '--------------------------------------------
        Dim strsql2 As String
        Try
            strsql2 = "select AddAllow, Staffname, staffid from ufn_getstaffallow(@op," + Op_Inst.permission.ToString
            strsql2 = strsql2 + ", @site)"
            If SetSQL(strsql2) = False Then
                ' A SetSQL failure gives "NOT FOUND" followed by Chr(39), an apostrophe. An exact
                ' comparison with the plain "NOT FOUND" set elsewhere in this routine does not
                ' match this value.
                Op_Inst.OpName = "NOT FOUND" & Chr(39)
                Exit Sub
            End If
            AddSQLParam("@op", Op_Inst.OpCode)
            AddSQLParam("@site", NORVATECIni.slSetup("SITE"))

            ssRdr = ssCmd.ExecuteReader

            If ssRdr.Read Then
                If ssRdr("StaffName") Is Nothing Then
                    Op_Inst.OpName = "NOT FOUND"
                Else
                    ' AddAllow is converted implicitly to Boolean. A false value rejects the
                    ' operator even though a staff name came back.
                    If Not ssRdr("AddAllow") Then
                        Op_Inst.OpName = "NOT FOUND"
                    Else
                        Op_Inst.OpName = ssRdr("StaffName")
                        Op_Inst.StaffID = ssRdr("staffid")
                    End If
                End If
            Else
                Op_Inst.OpName = "NOT FOUND"
            End If
        Catch ex As Exception
            ' Any exception, including a failed conversion of a column value, ends in "NOT FOUND".
            ' StaffID is left as it was.
            Op_Inst.OpName = "NOT FOUND"
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the store whose code is storerec.accno, within the configured SITE and among
    ''' non-deleted sites only. On success, cc receives the store name, storeid the id, and accno
    ''' the code exactly as stored. cc doubles as the not-found flag: SetSQL failure, no row or an
    ''' exception set it to "NOT FOUND" without clearing the other fields.
    ''' </summary>
    Public Sub sqlGetStoreData(ByRef storerec As StoreData)
        '----------------------------------------------------
        'Fetch location data
        '----------------------------------------------------
        Try

            If SetSQL("select storeid, storecode, storename from store where storecode=@sc " + _
                        "and siteid in (select siteid from site where deleted=0 and " + _
                        "sitecode=@site)") = False Then
                storerec.cc = "NOT FOUND"
                Exit Sub
            End If
            AddSQLParam("@sc", storerec.accno)
            AddSQLParam("@site", NORVATECIni.slSetup("SITE"))
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then
                storerec.cc = ssRdr("StoreName")
                storerec.storeid = ssRdr("storeid")
                storerec.accno = ssRdr("storecode")
            Else
                storerec.cc = "NOT FOUND"
            End If
        Catch ex As Exception
            storerec.cc = "NOT FOUND"
        End Try
    End Sub

    ''' <summary>
    ''' Returns the total quantity on backorder for the item across all purchase-order lines of the
    ''' store. Coalesce turns an empty sum into 0, so the query always yields one row, and -1
    ''' signals only a failed query or exception. For example, lines with backorder 3 and 2 give 5,
    ''' and no lines give 0. Both ids are integers written into the SQL text.
    ''' </summary>
    Public Function sqlGetBOQty(ByVal pMAQSID As Integer, ByVal pStoreID As Integer) As Integer
        '----------------------------------------------------
        'Get backorder qty recorded against an item
        '----------------------------------------------------
        Try
            If SetSQL("select cast(coalesce(sum(pod.qtyonbackorder),0) as int) as boqty from purchaseorderdetail pod inner join purchaseorderheader poh on poh.purchaseorderheaderid=pod.purchaseorderheaderid " & _
                      "where poh.storeid=" & pStoreID.ToString & " " & _
                      "and pod.maqsid=" & pMAQSID.ToString) = False Then
                Return -1
            End If
            ssRdr = ssCmd.ExecuteReader()
            If ssRdr.Read Then
                Return Convert.ToInt32(ssRdr("boqty"))
            Else
                Return -1
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Maps a part number, within a given original supplier code, to the item code of a stock item
    ''' held by the "storeloc" store. When a match is found it then calls sqlGetProductData to fill
    ''' in the item details. Every failure sets "prodcode" to "NOT FOUND".
    ''' </summary>
    Public Sub sqlGetProductFromPartno(ByRef pParams As StringList)
        '----------------------------------------------------
        'Get item code from part  number
        '----------------------------------------------------
        Dim partno As String = pParams("prodcode")
        Try

            If SetSQL("select pc.itemcode from storestockitem ssi " & _
                      "left join productcatalogue pc on pc.maqsid=ssi.maqsid " & _
                      "where ssi.storeid in (select storeid from store where storecode=@sl)" & _
                      "and pc.maqsid in (" & _
                      "select maqsid from productsupplieritem where partnumber=@pn and " & _
                      "originalsupplierid in (select supplierlistid from supplierlist where suppliercode=@os)) ") = False Then
                pParams("prodcode") = "NOT FOUND"
                Exit Sub
            End If
            AddSQLParam("@sl", pParams("storeloc"))
            AddSQLParam("@pn", partno)
            AddSQLParam("@os", pParams("orig_supplier"))
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then
                ' The found item code replaces "prodcode" before sqlGetProductData runs, because
                ' that routine reads "prodcode", "storeloc" and "partno" from the same list. It
                ' may then replace "prodcode" with "NOT FOUND" or -1. Its first SetSQL closes this
                ' reader, whose row has already been used.
                pParams("prodcode") = ssRdr("itemcode")
                sqlGetProductData(pParams)
            Else
                pParams("prodcode") = "NOT FOUND"
            End If
        Catch ex As Exception

            pParams("prodcode") = "NOT FOUND"
        End Try

    End Sub

    ''' <summary>
    ''' Finds the item in the current store (Store_Inst.storeid) in two passes: first by treating
    ''' "prodcode" as an item code, then by its cleaned form against cleanpartnumber. Because every
    ''' join is inner, an item appears only if it has a store catalogue entry, a supplier item from
    ''' the default PO supplier, and a unit of measure. A "maqsid" of "-1" marks not found. A found
    ''' row fills description, ids, part number and UOM code.
    ''' </summary>
    Public Sub sqlCheckActivation(ByRef pParams As StringList)
        '----------------------------------------------------
        'Get catalogue record for active item, new item or 
        'item for another store
        '----------------------------------------------------

        Dim itemfound As Boolean

        Try
            If SetSQL("select pc.maqsid, sc.storeid, sc.productdescription, sc.storecatalogueid, sc.defaultposupplierlistid, psi.partnumber, u.code " & _
                      "from productcatalogue pc " & _
                      "inner join storecatalogue sc on pc.maqsid=sc.maqsid " & _
                      "inner join productsupplieritem psi on psi.maqsid=sc.maqsid " & _
                      " and psi.supplierlistid=sc.defaultposupplierlistid " & _
                      "inner join store s on s.storeid=sc.storeid " & _
                      "inner join uom u on u.uomid=psi.uomid " & _
                      "where pc.itemcode=@pc and s.storeid=" & Store_Inst.storeid.ToString) = False Then
                pParams("proddesc") = "*** Description not found ***"
                pParams("maqsid") = "-1"
                Exit Sub
            Else
                AddSQLParam("@pc", pParams("prodcode"))
                ssRdr = ssCmd.ExecuteReader
                ' The second pass runs only when the item-code pass returned no row. Its SetSQL
                ' closes this first reader.
                itemfound = ssRdr.Read
                If Not itemfound Then

                    If SetSQL("select pc.maqsid, sc.storeid, sc.productdescription, sc.storecatalogueid, sc.defaultposupplierlistid, psi.partnumber, u.code " & _
                          "from productcatalogue pc " & _
                          "inner join storecatalogue sc on pc.maqsid=sc.maqsid " & _
                          "inner join productsupplieritem psi on psi.maqsid=sc.maqsid " & _
                          " and psi.supplierlistid=sc.defaultposupplierlistid " & _
                          "inner join store s on s.storeid=sc.storeid " & _
                          "inner join uom u on u.uomid=psi.uomid " & _
                          "where pc.cleanpartnumber=@pc and s.storeid=" & Store_Inst.storeid.ToString) = False Then
                        itemfound = False
                    Else
                        ' The raw code is cleaned with fnCleanCode to match the cleanpartnumber
                        ' column. The first pass compared the uncleaned value with itemcode.
                        AddSQLParam("@pc", fnCleanCode(pParams("prodcode")))
                        ssRdr = ssCmd.ExecuteReader
                        itemfound = ssRdr.Read
                    End If


                End If
            End If
            ' Reads from whichever reader found the row. If the first pass succeeded, that reader
            ' is still current, because the second SetSQL never ran.
            If itemfound Then
                pParams("proddesc") = ssRdr("productdescription")
                pParams("maqsid") = ssRdr("maqsid")
                pParams("storeid") = ssRdr("storeid")
                pParams("supplierlistid") = ssRdr("defaultposupplierlistid")
                pParams("partno") = ssRdr("partnumber")
                pParams("storecatalogueid") = ssRdr("storecatalogueid")
                pParams("uom") = ssRdr("code")


            Else
                pParams("proddesc") = "*** Description not found ***"
                pParams("maqsid") = "-1"
            End If
        Catch ex As Exception

            ' An exception sets only "maqsid". "proddesc" and any fields already copied keep their
            ' values.
            pParams("maqsid") = "-1"
        End Try
    End Sub

    ''' <summary>
    ''' Collects numbered matches into pParams as descN, suppN, itemcodeN, rebatecodeN and
    ''' is_buyinN, and sets "count" to N. All distinct items in currentRec.StoreLoc1 whose clean
    ''' part number matches the cleaned code are marked is_buyin "N". The item whose item code
    ''' equals "prodcode" but differs from its stock part number is added once, marked "Y". For
    ''' example, two part-number matches and one item-code match give count "3", with entries 1 and
    ''' 2 "N" and entry 3 "Y".
    ''' </summary>
    Public Sub sqlGetAllDescsForPartNo(ByRef pParams As StringList)
        '----------------------------------------------------
        'Get all activated  product items matching item 
        'code or part number
        '----------------------------------------------------
        Dim ct As Integer = 0
        Try
            If SetSQL("select distinct pc.maqsid, pc.itemcode, sc.productdescription, ssi.partnumber, sc.rebatecode, si.suppliercode from storecatalogue sc " & _
                      "inner join productcatalogue pc on pc.maqsid=sc.maqsid " & _
                      "inner join storestockitem ssi on sc.storecatalogueid=ssi.storecatalogueid " & _
                      "inner join supplierlist si on si.supplierlistid=ssi.supplierlistid " & _
                      "where pc.cleanpartnumber =@pn " & "and sc.storeid in (select storeid from store where storecode=@sl )") = False Then
                pParams("count") = "0"
                pParams("prodcode") = "NOT FOUND"
                Exit Sub
            End If
            AddSQLParam("@pn", fnCleanCode(pParams("prodcode")))
            AddSQLParam("@sl", currentRec.StoreLoc1)
            ssRdr = ssCmd.ExecuteReader
            While ssRdr.Read()
                ct = ct + 1
                pParams.Set("desc" + ct.ToString, ssRdr("productdescription"))
                pParams.Set("supp" + ct.ToString, ssRdr("suppliercode"))
                pParams.Set("itemcode" + ct.ToString, ssRdr("itemcode"))
                pParams.Set("rebatecode" + ct.ToString, ssRdr("rebatecode"))
                pParams.Set("is_buyin" + ct.ToString, "N")
            End While
            ' If this second query cannot be prepared, "count" is reset to "0" even though entries
            ' from the first pass were already written. A count of 0 tells the caller to ignore
            ' them.
            If SetSQL("select distinct pc.maqsid, pc.itemcode, sc.productdescription, ssi.partnumber, sc.rebatecode, si.suppliercode from storecatalogue sc " & _
                      "inner join productcatalogue pc on pc.maqsid=sc.maqsid " & _
                      "inner join storestockitem ssi on sc.storecatalogueid=ssi.storecatalogueid " & _
                      "inner join supplierlist si on si.supplierlistid=ssi.supplierlistid " & _
                      "where pc.itemcode=@pc " & _
                      "and pc.itemcode <> ssi.partnumber " & _
                      "and sc.storeid in (select storeid from store where storecode=@sl )") = False Then
                pParams("count") = "0"
                pParams("prodcode") = "NOT FOUND"
                Exit Sub
            End If
            AddSQLParam("@pc", pParams("prodcode"))
            AddSQLParam("@sl", currentRec.StoreLoc1)
            ssRdr = ssCmd.ExecuteReader
            ' If rather than While: at most one item-code row is added, however many the query
            ' returns.
            If ssRdr.Read() Then
                ct = ct + 1
                pParams.Set("desc" + ct.ToString, ssRdr("productdescription"))
                pParams.Set("supp" + ct.ToString, ssRdr("suppliercode"))
                pParams.Set("itemcode" + ct.ToString, ssRdr("itemcode"))
                pParams.Set("rebatecode" + ct.ToString, ssRdr("rebatecode"))
                pParams.Set("is_buyin" + ct.ToString, "Y")
            End If

            pParams("count") = ct.ToString
            ' "prodcode" becomes "NOT FOUND" only when neither query produced a row. Otherwise it
            ' keeps the caller's value.
            If ct = 0 Then pParams("prodcode") = "NOT FOUND"
        Catch ex As Exception
            pParams("count") = "0"
            pParams("prodcode") = "NOT FOUND"
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether a patient procedure on the given day recorded the item in the store with
    ''' enough quantity. Result codes are: "-3" when the query cannot be prepared, "-1" when there
    ''' is no matching record, "-2" when the recorded quantity is below "qty", and "0" otherwise.
    ''' Episode and lot number are added as extra filters only when given. An exception leaves
    ''' "result" as it was.
    ''' </summary>
    Public Sub sqlPatientItemFound(ByRef pParams As StringList)
        '-------------------------------------------------------
        'Look for a patient item record
        '-------------------------------------------------------
        Dim dtProcDate As DateTime

        Try

            If SetSQL("select ppd.qty from patientproceduredetail ppd " & _
                           "left join patientprocedureheader pph on pph.patientprocedureheaderid=ppd.patientprocedureheaderid " & _
                           "where pph.proceduredate >= @d1 and pph.proceduredate < @d2 " & _
                           "and pph.mrn = @pi " & _
                           "and ppd.storeid in (select storeid from store where storecode=@sa) " & _
                           "and ppd.itemcode = @it ") = False Then
                pParams("result") = "-3"
                Exit Sub
            End If
            ' The date is parsed with the fr-FR culture, so text is read in day/month order. @d1
            ' and @d2 then bound a window from midnight up to, but not including, the next
            ' midnight, which covers the whole procedure day.
            dtProcDate = DateTime.Parse(pParams("procdate"), New System.Globalization.CultureInfo("fr-FR", False))
            ssCmd.Parameters.Add(New SqlParameter("@d1", dtProcDate))
            dtProcDate = dtProcDate.AddDays(1.0)
            ssCmd.Parameters.Add(New SqlParameter("@d2", dtProcDate))
            ssCmd.Parameters.Add(New SqlParameter("@pi", pParams("patientid")))
            ssCmd.Parameters.Add(New SqlParameter("@sa", pParams("storeloc")))
            ssCmd.Parameters.Add(New SqlParameter("@it", pParams("prodcode")))
            If Not pParams("episode") = "" Then
                ' Filters are appended to the command text after the base parameters are in place.
                ' This works because SqlCommand matches parameters by name, not by position.
                ssCmd.CommandText = ssCmd.CommandText & " and pph.casenumber=@ep "
                ssCmd.Parameters.Add(New SqlParameter("@ep", pParams("episode")))
            End If
            If Not pParams("lotno") = "" Then
                ssCmd.CommandText = ssCmd.CommandText & " and ppd.seriallotnumber=@lt"
                ssCmd.Parameters.Add(New SqlParameter("@lt", pParams("lotno")))
            End If
            ssRdr = ssCmd.ExecuteReader()
            If Not ssRdr.Read Then
                pParams("result") = "-1"
            Else
                ' Only the first matching row is compared. For example, a recorded quantity of 2
                ' against a requested 3 gives "-2", and a request of 2 gives "0".
                If Convert.ToInt32(ssRdr("qty")) < Convert.ToInt32(pParams("qty")) Then
                    pParams("result") = "-2"
                Else
                    pParams("result") = "0"
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only absence, or a lookup that fails, is signalled, by setting prodcode to "NOT FOUND". A
    ''' found item leaves prodcode as it was.
    ''' </summary>
    Public Sub sqlCheckItemSerial(ByRef pParams As StringList)
        '--------------------------------------------------------
        'Get condition of serialised item
        '--------------------------------------------------------
        Try
            ' Checks only that a row exists in processed for the item code and serial pair. No
            ' columns are read, and on success "prodcode" is left as it was.
            If SetSQL("select itemcode, serialno from processed " & _
                      "where itemcode =@pc" & _
                      " and serialno =@sn") Then
                AddSQLParam("@pc", pParams("prodcode"))
                AddSQLParam("@sn", pParams("serialno"))

                ssRdr = ssCmd.ExecuteReader

                If Not ssRdr.Read Then
                    pParams("prodcode") = "NOT FOUND"

                End If

            Else
                pParams("prodcode") = "NOT FOUND"

            End If
        Catch ex As Exception
            pParams("prodcode") = "NOT FOUND"
        End Try
    End Sub

    ''' <summary>
    ''' pResult receives the endofcycle value of the first processed row for the serial. It is "-1"
    ''' when there is no row, SetSQL fails or an exception occurs. sqlOKToAssign treats "REL" in
    ''' this same column as assignable.
    ''' </summary>
    Public Sub sqlGetEOC(ByVal pSerialno As String, ByRef pResult As String)
        '--------------------------------------------------------
        'get end of cycle for serialised item
        '--------------------------------------------------------
        Try
            If SetSQL("select endofcycle from processed " & _
                        "where serialno =@sn") Then
                AddSQLParam("@sn", pSerialno)
                ssRdr = ssCmd.ExecuteReader

                If Not ssRdr.Read Then
                    pResult = "-1"

                Else
                    pResult = ssRdr("endofcycle")

                End If

            Else
                pResult = "-1"

            End If
        Catch ex As Exception
            pResult = "-1"
        End Try
    End Sub

    ''' <summary>
    ''' pResult receives the patientid from the first used row for the serial, or "-1" when there is
    ''' no row or SetSQL fails. An exception leaves pResult unchanged.
    ''' </summary>
    Public Sub sqlGetPatientUsed(ByVal pSerialno As String, ByRef pResult As String)
        '--------------------------------------------------------
        'Get patientid for which a serialised item was used
        '--------------------------------------------------------
        Try
            If SetSQL("select patientid from used " & _
                        "where serialno =@sn") Then
                AddSQLParam("@sn", pSerialno)
                ssRdr = ssCmd.ExecuteReader

                If Not ssRdr.Read Then
                    pResult = "-1"

                Else
                    pResult = ssRdr("patientid")

                End If

            Else
                pResult = "-1"

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds a live procedure line (header and detail not deleted, quantity above zero,
    ''' itemtypefromid 0) carrying the serial or lot number. It returns the patient mrn when
    ''' statusid is 1 or the mrn is non-empty, and the refnumber otherwise. For example, status 2
    ''' with an empty mrn gives refnumber, while status 1 gives the mrn even when it is empty. No
    ''' row gives "-1". SetSQL failure or an exception leaves pResult unchanged.
    ''' </summary>
    Public Sub sqlCheckPreAlloc(ByVal pSerialno As String, ByRef pResult As String)
        Try
            If SetSQL("select h.mrn, h.refnumber, h.statusid from patientprocedureheader h " & _
                      "inner join patientproceduredetail d on d.patientprocedureheaderid = h.patientprocedureheaderid " & _
                      "where d.seriallotnumber=@sn " & _
                      "and d.itemtypefromid=0 and h.deleted=0 and d.deleted=0 and d.qty>0") Then
                AddSQLParam("@sn", pSerialno)
                ssRdr = ssCmd.ExecuteReader
                If ssRdr.Read Then
                    ' Or, not OrElse, so both sides are evaluated before the choice is made.
                    If (Convert.ToInt32(ssRdr("statusid")) = 1) Or (ssRdr("mrn") <> "") Then

                        pResult = ssRdr("mrn")
                    Else
                        pResult = ssRdr("refnumber")

                    End If
                Else
                    pResult = "-1"

                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The highest seq value is taken as the most recent entry, so top 1 with a descending order
    ''' returns the last recorded detail for the serial. No row gives "-1". SetSQL failure or an
    ''' exception leaves pResult as it was.
    ''' </summary>
    Public Sub sqlGetDefReason(ByVal pSerialno As String, ByRef pResult As String)
        '--------------------------------------------------------
        'Get reason last recorded against a serialised item
        '--------------------------------------------------------
        Try
            If SetSQL("select top 1 detail from serialtrans " & _
                      "where serialno=@sn " & _
                      "order by seq desc") Then
                AddSQLParam("@sn", pSerialno)
                ssRdr = ssCmd.ExecuteReader
                If ssRdr.Read Then
                    pResult = ssRdr("detail")

                Else
                    pResult = "-1"

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A direct lookup in the gs1 table from GTIN to part number. "-1" covers no row, SetSQL
    ''' failure and exceptions alike.
    ''' </summary>
    Public Sub sqlGetPartNoFromGTIN(ByVal pGTIN As String, ByRef pResult As String)
        '--------------------------------------------------------
        'Get part number from GTIN (barcode product id)
        '--------------------------------------------------------
        Try
            If SetSQL("select part_number from gs1 " & _
                      "where gtin=@gt") Then
                AddSQLParam("@gt", pGTIN)
                ssRdr = ssCmd.ExecuteReader
                If ssRdr.Read Then
                    pResult = ssRdr("part_number")

                Else
                    pResult = "-1"

                End If
            Else
                pResult = "-1"

            End If
        Catch ex As Exception
            pResult = "-1"
        End Try
    End Sub

    ''' <summary>
    ''' Only the existence of a row matters; the selected columns are never read. pResult is True
    ''' when the location's account number owns the serial. An exception leaves pResult at the value
    ''' the caller passed in.
    ''' </summary>
    Public Sub sqlGetStoreOwnsItem(ByVal pLoc As String, ByVal pSer As String, ByRef pResult As Boolean)
        '--------------------------------------------------------
        'See if a serialised item is owned by a location
        '--------------------------------------------------------
        Try
            If SetSQL("select * from itemowner " & _
                      "where accountno=@lc and serialno=@sn") Then
                AddSQLParam("@lc", pLoc)
                AddSQLParam("@sn", pSer)
                ssRdr = ssCmd.ExecuteReader

                If ssRdr.Read Then
                    pResult = True
                Else
                    pResult = False
                End If

            Else
                pResult = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a buy-in of "qty" units of "productid" may be assigned from "storeloc", with
    ''' "result" "1" meaning allowed and "0" refused. If the settings row marks no-inventory mode,
    ''' it is allowed at once. Otherwise, the first stock row with a positive quantity (matching the
    ''' lot too for ptype T) must cover the request. Non-strict settings also allow types B, N and T
    ''' without enough stock. For example, ptype B with a request of 5 against stock 3 gives "1"
    ''' when non-strict and "0" when strict, while ptype S with no stock row always gives "0".
    ''' </summary>
    Public Sub sqlGetStoreOwnsBuyin(ByRef pParams As StringList)
        '--------------------------------------------------------
        'See if a buyin item is owned by a location
        '--------------------------------------------------------
        Dim bCanOrder As Boolean
        Dim ptyp As String
        Dim req_qty As Integer
        Dim strsql3 As String
        Dim Strict_Assigns As Boolean
        Try
            ptyp = pParams("ptype")
            req_qty = pParams("qty")
            If SetSQL("select noinventory, strict_assigns from settings") = False Then

                pParams.Set("result", "1")
                Exit Sub
            Else
                ssRdr = ssCmd.ExecuteReader
                ' Only the first settings row is read. With no row, the column reads throw.
                ssRdr.Read()
                ' Only "T" or "Y" counts as strict; any other value leaves assignments non-strict.
                Strict_Assigns = ((ssRdr("strict_assigns") = "T") Or (ssRdr("strict_assigns") = "Y"))
                If (ssRdr("noinventory") = "T") Or (ssRdr("noinventory") = "Y") Then

                    pParams.Add("result", "1")
                    Exit Sub
                End If
            End If
            'get views for item

            strsql3 = "select qty, storestockitemid, isnull(expirydate, 99999) as exdate, convert(nvarchar(10), getdate(), 103) as today from storestockitem where (qty>0) and maqsid in " & _
                      "(select maqsid from productcatalogue where itemcode=@i) "
            ' Only ptype T adds a lot filter. S and every other type search by item code and store
            ' alone.
            Select Case ptyp
                Case "S"
                    strsql3 = strsql3
                Case "T"
                    strsql3 = strsql3 & " and lotnumber=@l"
            End Select
            strsql3 = strsql3 & " and storeid in (select storeid from store where storecode = @s)"
            If SetSQL(strsql3) = False Then
                pParams.Set("result", "1")
                Exit Sub
            Else
                Dim pcd As String = fnCleanCode(pParams("productid"))
                ssCmd.Parameters.Add(New SqlParameter("@s", pParams("storeloc")))
                ssCmd.Parameters.Add(New SqlParameter("@i", pParams("productid")))
                If ptyp = "T" Then
                    ssCmd.Parameters.Add(New SqlParameter("@l", pParams("lotno")))
                End If
                ssRdr = ssCmd.ExecuteReader
                If ssRdr.Read Then
                    ' storestockitemid is set only when a stock row exists. On the no-stock path
                    ' it keeps any earlier value.
                    pParams.Set("storestockitemid", Convert.ToInt32(ssRdr("storestockitemid")))

                    pParams.Set("expired", "0")
                    ' The expired flag is computed only for ptype T, and it does not block the
                    ' assignment. today arrives as dd/mm/yyyy text (style 103) and is read day
                    ' first whatever the device culture.
                    If (ptyp = "T") AndAlso (CType(ssRdr("exdate"), Date) < Date.ParseExact(ssRdr("today"), "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)) Then pParams.Set("expired", "1")
                    ' The column value is compared with req_qty through implicit conversion, so a
                    ' request equal to the stock quantity is allowed.
                    If req_qty <= ssRdr("qty") Then
                        bCanOrder = True
                    Else
                        If (Not Strict_Assigns) And ((ptyp = "B") Or (ptyp = "N") Or (ptyp = "T")) Then
                            bCanOrder = True
                        Else
                            bCanOrder = False
                        End If
                    End If
                Else
                    If (Not Strict_Assigns) And ((ptyp = "B") Or (ptyp = "N") Or (ptyp = "T")) Then
                        bCanOrder = True
                    Else
                        bCanOrder = False
                    End If
                End If
                If bCanOrder Then
                    pParams.Set("result", "1")
                Else
                    pParams.Set("result", "0")
                End If
            End If
        Catch ex As SqlException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the serial has no used row and its processed endofcycle is "REL". A
    ''' used row or a failed SetSQL returns False. When processed has no row, reading the column
    ''' after an unsuccessful Read throws; the exception is caught and the function ends without a
    ''' Return, giving the default False.
    ''' </summary>
    Public Function sqlOKToAssign(ByVal pSerialno As String) As Boolean
        '--------------------------------------------------------
        'See if a serialized item can be used in a procedure
        '--------------------------------------------------------

        Try
            'see if already used
            If SetSQL("select * from used where serialno=@sn") Then
                AddSQLParam("@sn", pSerialno)
                ssRdr = ssCmd.ExecuteReader

                If ssRdr.Read Then
                    Return False
                End If

            Else

                Return False
            End If
            SetSQL("select endofcycle from processed where serialno = @sn")
            AddSQLParam("@sn", pSerialno)
            ssRdr = ssCmd.ExecuteReader
            ssRdr.Read()
            ' The value is compared as text, so only exactly "REL" passes.
            If ssRdr("endofcycle") = "REL" Then

                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' pResult holds records separated by "^^". Fields are key=value separated by "|". The string
    ''' ends with "|eof=eof". Example: "item=A|desc=B|qty=2|itemtype=S|partno=^^item=C|...|eof=eof".
    ''' A card with no qualifying items gives "|eof=eof", and a lookup that fails "NOT FOUND". Only
    ''' auto-assign categories are included.
    ''' </summary>
    Public Sub sqlGetPrefCardDetails(ByRef pParams As StringList, ByRef pResult As String)
        '--------------------------------------------------------
        'Get pref card items
        '--------------------------------------------------------
        Try

            ' Cards are matched by procedure code, provider reference and store code. Only
            ' categories with autoassign=1 are included.
            If SetSQL("select pcd.itemcode, sc.istrack, sc.productdescription, pc.nonsterile, pcd.qty, pc.lastpartnumber from preferencecarddetail pcd " & _
                      "left join preferencecardheader pch on pch.preferencecardheaderid=pcd.preferencecardheaderid " & _
                      "inner join storecatalogue sc on sc.storeid=pch.storeid and sc.maqsid=pcd.maqsid " & _
                      "left join preferencecategory pt on pt.preferencecategoryid=pcd.preferencecategoryid " & _
                      "left join productcatalogue pc on pc.maqsid=pcd.maqsid " & _
                      "where pch.procedurelistid in (select procedurelistid from procedurelist where procedurecode=@proc) " & _
                      "and pch.surgeonlistid in (select surgeonlistid from surgeonlist where providerref=@prov) " & _
                      "and pch.storeid in (select storeid from store where storecode=@store) " & _
                      "and pt.autoassign=1") = False Then
                pResult = "NOT FOUND"
                Exit Sub
            End If
            AddSQLParam("@proc", pParams("proc"))
            AddSQLParam("@prov", pParams("prov"))
            AddSQLParam("@store", pParams("store"))
            Dim ct As Integer = 0
            Dim icode As String
            Dim descr As String
            Dim qty As Integer
            ssRdr = ssCmd.ExecuteReader
            ' pResult is emptied only after the query runs, so an exception before this point
            ' leaves "NOT FOUND" from the Catch.
            pResult = ""
            While ssRdr.Read()

                ' Tracked catalogue items (istrack true) are skipped and do not advance ct, so
                ' separators are placed only between records that are actually written.
                If Not ssRdr("istrack") Then
                    ct = ct + 1
                    ' The itemtype code is "M" for a nonsterile product and "S" otherwise.
                    If CBool(ssRdr("nonsterile")) Then icode = "M" Else icode = "S"
                    If ct > 1 Then pResult = pResult + "^^"
                    descr = ssRdr("productdescription")
                    ' Descriptions are cut to 60 characters, so a 75-character description keeps
                    ' its first 60.
                    If descr.Length > 60 Then
                        descr = descr.Substring(0, 60)
                    End If
                    qty = Convert.ToInt32(ssRdr("qty"))
                    pResult = pResult + "item=" + ssRdr("itemcode") + "|desc=" + descr + "|qty=" + qty.ToString() + "|itemtype=" + icode
                    If Not ssRdr("lastpartnumber").ToString() = "" Then
                        pResult = pResult + "|partno=" + ssRdr("lastpartnumber")
                    Else
                        pResult = pResult + "|partno="
                    End If

                End If
            End While
            ' The terminator is always appended, so an empty card yields "|eof=eof" on its own.
            pResult = pResult + "|eof=eof"

        Catch ex As Exception
            pResult = "NOT FOUND"
        End Try
    End Sub

    ''' <summary>
    ''' Searches the whole product catalogue, not a single store. It uses the cleaned "partno"
    ''' against cleanpartnumber when a part number is given, otherwise "prodcode" against itemcode.
    ''' The first row fills item code, rebate code (empty when there is no supplier item),
    ''' description and part number, and sets prodtype "S". No row or SetSQL failure sets "NOT
    ''' FOUND"; an exception changes nothing.
    ''' </summary>
    Public Sub sqlSearchProductCatalogue(ByRef pParams As StringList)
        '-------------------------------------------------
        'Get item code in unregistered match form
        '-------------------------------------------------
        Dim prodcode As String
        Dim partnum As String
        Dim striView As String

        Try
            prodcode = pParams("prodcode")
            partnum = ""

            ' The left join to supplier items can return one row per supplier item. Only the first
            ' row is read.
            striView = "select pc.itemcode, pc.productdescription, pc.lastpartnumber, isnull(psi.rebatecode, '') as rebatecode from productcatalogue pc " & _
                       "left join productsupplieritem psi on psi.maqsid=pc.maqsid "
            If Not pParams("partno") = "" Then
                partnum = fnCleanCode(pParams("partno"))
                striView = striView & "where pc.cleanpartnumber = @pn"
            Else
                striView = striView & "where pc.itemcode = @pc"
            End If
            If SetSQL(striView) = False Then
                pParams("prodcode") = "NOT FOUND"
                Exit Sub
            Else
                If Not pParams("partno") = "" Then
                    AddSQLParam("@pn", partnum)
                Else
                    AddSQLParam("@pc", prodcode)
                End If
                ssRdr = ssCmd.ExecuteReader
                If ssRdr.Read Then
                    prodcode = ssRdr("itemcode")
                    pParams("prodcode") = prodcode
                    pParams("rebatecode") = ssRdr("rebatecode")
                    pParams("proddesc") = ssRdr("productdescription")
                    pParams("partno") = ssRdr("lastpartnumber")
                    pParams("prodtype") = "S"
                Else
                    pParams("prodcode") = "NOT FOUND"
                    Exit Sub
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the detail source from dbo.getitemtype. Type "W" is rejected as "NOT FOUND". Type
    ''' "C" reads the consumable pack. Type "P" reads the pack and its template, then counts
    ''' special-process instruments. Any other type searches the store catalogue of "storeloc" by
    ''' cleaned "partno" when given, or by "prodcode", and sets prodtype "T" for tracked items and
    ''' "S" otherwise.
    ''' </summary>
    Public Sub sqlGetProductData(ByRef pParams As StringList)
        '------------------------------------------------------
        'Get item details (for a non-preset)
        '------------------------------------------------------
        Dim location As String
        Dim serial As String
        Dim prodcode As String
        Dim imtyp As String
        Dim partnum As String
        Dim strsql As String
        Try
            location = pParams("storeloc")
            serial = pParams("serialno")
            prodcode = pParams("prodcode")
            partnum = ""

            If SetSQL("select dbo.getitemtype(@pc) as itemtype") = False Then
                pParams("prodcode") = "NOT FOUND"
                Exit Sub
            End If
            AddSQLParam("@pc", prodcode)
            ssRdr = ssCmd.ExecuteReader
            ' The Read result is not checked, because a select with no FROM clause always returns
            ' exactly one row.
            ssRdr.Read()
            imtyp = ssRdr("itemtype")
            If imtyp = "W" Then
                pParams("prodcode") = "NOT FOUND"
                Exit Sub
            ElseIf imtyp = "C" Then
                pParams("prodtype") = "C"
                If SetSQL("select packcode, packdescription from consumablepack where packcode = @pc") = False Then
                    pParams("prodcode") = "NOT FOUND"
                    Exit Sub
                End If
                AddSQLParam("@pc", prodcode)
                ssRdr = ssCmd.ExecuteReader

                If Not ssRdr.Read Then
                    pParams("prodcode") = "NOT FOUND"
                    Exit Sub
                Else
                    ' Consumable packs always get specialproc "0" and empty stercomb and biocheck,
                    ' since no template is read for them.
                    pParams("specialproc") = "0"
                    pParams("proddesc") = ssRdr("packdescription").ToString()
                    pParams("stercomb") = ""
                    pParams("biocheck") = ""
                    Exit Sub
                End If
            ElseIf imtyp = "P" Then
                If SetSQL("select p.itemcode, pt.description, pt.ster_combo, pt.wash_combo, pt.weightingid, pt.tracked, pt.biocheck from pack p left join pack_template pt on p.pt_code=pt.pt_code where p.itemcode = @pc") = False Then
                    pParams("prodcode") = "NOT FOUND"
                    Exit Sub
                End If
                AddSQLParam("@pc", prodcode)
                ssRdr = ssCmd.ExecuteReader

                If Not ssRdr.Read Then
                    pParams("prodcode") = "NOT FOUND"
                Else
                    ' specialproc starts at "0" and is then replaced by the count from the next
                    ' query. For example, a pack with two instrument templates flagged 'Y' ends
                    ' with 2.
                    pParams("specialproc") = "0"
                    pParams("prodtype") = "P"
                    pParams("proddesc") = ssRdr("description").ToString()
                    pParams("stercomb") = ssRdr("ster_combo").ToString()
                    pParams("biocheck") = ssRdr("biocheck").ToString()
                    SetSQL("select count(*) as cnt from inst_template where specialproc='Y' and it_code in (Select it_code from pack_instruments where pack_itemcode=@pc)")
                    AddSQLParam("@pc", prodcode)
                    ssRdr = ssCmd.ExecuteReader
                    ssRdr.Read()
                    pParams("specialproc") = Convert.ToInt32(ssRdr("cnt"))
                End If
                Exit Sub
            End If
            'Get store catalogue record for this product
            If Not pParams("partno") = "" Then
                partnum = fnCleanCode(pParams("partno"))
                strsql = "select pc.itemcode, sc.productdescription, sc.istrack, " & _
                         "sc.rebatecode, pc.lastpartnumber " & _
                         "from storecatalogue sc " & _
                         "left join productcatalogue pc on pc.maqsid=sc.maqsid " & _
                         "where sc.storeid in (select storeid from store where storecode=@sl)" & _
                         "and pc.cleanpartnumber = @pn"
            Else
                strsql = "select pc.itemcode, sc.productdescription, sc.istrack, " & _
                         "sc.rebatecode, pc.lastpartnumber " & _
                         "from storecatalogue sc " & _
                         "left join productcatalogue pc on pc.maqsid=sc.maqsid " & _
                         "where sc.storeid in (select storeid from store where storecode=@sl)" & _
                         "and pc.itemcode = @pc"
            End If
            ' Unlike the earlier branches, this SetSQL result is not checked before parameters are
            ' added.
            SetSQL(strsql)
            AddSQLParam("@sl", location)
            If Not pParams("partno") = "" Then
                AddSQLParam("@pn", partnum)
            Else
                AddSQLParam("@pc", prodcode)
            End If
            ssRdr = ssCmd.ExecuteReader
            If Not ssRdr.Read Then
                pParams("prodcode") = "NOT FOUND"
            Else
                prodcode = ssRdr("itemcode")
                pParams("rebatecode") = ssRdr("rebatecode")
                pParams("proddesc") = ssRdr("productdescription")
                pParams("partno") = ssRdr("lastpartnumber")
                If ssRdr("istrack") Then
                    pParams("prodtype") = "T"
                Else
                    pParams("prodtype") = "S"
                End If
            End If


        Catch ex As Exception
            ' An exception stores the number -1 in "prodcode", a different marker from the "NOT
            ' FOUND" used on the other failure paths.
            pParams("prodcode") = -1

        End Try
    End Sub

    ''' <summary>
    ''' Result codes: "0" patient found, "9" not found, "2" store site or patient could not be
    ''' queried. When no patientsite is given, the site of storeloc's store is used.
    ''' </summary>
    Public Sub sqlCheckPatientValid(ByRef pParams As StringList)
        '-----------------------------------------------------
        'Get patient details for validation
        '-----------------------------------------------------
        Dim siteid As String
        Try
            siteid = pParams("patientsite")
            If siteid = "" Then
                If SetSQL("select siteid from store " & _
                          "where storecode=@sl") = False Then
                    pParams("result") = "2"
                    Exit Sub
                End If
                AddSQLParam("@sl", pParams("storeloc"))
                ssRdr = ssCmd.ExecuteReader
                ' The Read result is not checked. An unknown store code makes the column read
                ' throw, and the Catch reports "2".
                ssRdr.Read()
                siteid = ssRdr("siteid")
            End If
            ' Only patients whose dob is greater than zero can match.
            SetSQL("select name, dob, site_id from patient " & _
            "where (dob > 0) and (mrn=@pi) and (site_id=@si)")
            AddSQLParam("@pi", pParams("patientid"))
            AddSQLParam("@si", siteid)
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then
                pParams("result") = "0"
                pParams("name") = ssRdr("name")
                ' Column index 1 is dob in the select list above. The date is formatted day first.
                pParams("dob") = ssRdr.GetSqlDateTime(1).Value.ToString("dd/MM/yyyy")
                pParams("site") = ssRdr("site_id")
            Else
                pParams("result") = "9"
            End If
        Catch ex As Exception
            pParams("result") = "2"
        End Try
    End Sub

    ''' <summary>
    ''' Finds the first preference card header for the surgeon's provider reference, the procedure
    ''' code and a non-deleted site. It then reads the surgeon name into pName and the procedure
    ''' description into pDesc. currentRec.mSurgeonID and mProcedureID are set as soon as the header
    ''' is found, so they hold the new ids even if a later lookup returns False. An exception
    ''' returns the default False.
    ''' </summary>
    Public Function sqlCheckPrefCardHdr(ByVal pProviderref As String, ByVal pProcCode As String, _
                                        ByVal pSiteCode As String, ByRef pName As String, ByRef pDesc As String) As Boolean
        '----------------------------------------------------------------
        'Check for existence of a procedure pref card header
        '----------------------------------------------------------------
        Dim sid, pid As Integer
        Try

            If SetSQL("select surgeonlistid, procedurelistid from preferencecardheader " &
                      "where surgeonlistid in (select surgeonlistid from surgeonlist where providerref=@pr) " &
                      "and procedurelistid in (select procedureListid from procedurelist where procedurecode=@pc) " &
                      "and siteid in (select siteid from site where deleted=0 and sitecode=@sc)") = False Then
                Return False
            End If
            AddSQLParam("@pr", pProviderref)
            AddSQLParam("@pc", pProcCode)
            AddSQLParam("@sc", pSiteCode)
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then
                sid = Convert.ToInt32(ssRdr("surgeonlistid"))
                pid = Convert.ToInt32(ssRdr("procedurelistid"))
                currentRec.mSurgeonID = sid
                currentRec.mProcedureID = pid
            Else
                Return False
            End If
            ' The ids come from the integer columns just read and are written into the SQL text.
            SetSQL("select surgeonname from surgeonlist where surgeonlistid=" + sid.ToString)
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then pName = ssRdr("surgeonname") Else Return False
            SetSQL("select proceduredescription from procedurelist where procedurelistid=" + pid.ToString)
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then pDesc = ssRdr("proceduredescription") Else Return False

            Return True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the procedurelistid, or -1 when the code is unknown or the lookup fails.
    ''' </summary>
    Public Function sqlCheckProcedureCode(ByVal pProcCode As String, ByRef pDesc As String) As Integer
        '----------------------------------------------------------------
        'Check for existence of a procedure code
        '----------------------------------------------------------------
        Dim pPID As Integer
        Try
            If SetSQL("select procedureListid, proceduredescription from procedurelist where procedurecode=@pc") = False Then
                Return -1
            End If
            ' pDesc is changed only when the code is found.
            AddSQLParam("@pc", pProcCode)
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then
                pDesc = ssRdr("proceduredescription")
                pPID = ssRdr("procedurelistid")
                Return pPID
            Else
                Return -1
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the id of the first card header for the exact surgeon, procedure and store ids, or
    ''' -1 when there is none or SetSQL fails. An exception ends without a Return, giving 0.
    ''' </summary>
    Public Function sqlCheckPrefCard(ByVal pSurgId As Integer, ByVal pProcId As Integer, ByVal pStoreId As Integer) As Integer
        '-----------------------------------------------------------------
        'get pref card for given surgeon, procedure code, store code
        '-----------------------------------------------------------------
        Dim pPrID As Integer
        Try
            If SetSQL("select preferencecardheaderid from preferencecardheader " & _
                "where surgeonlistid=" + pSurgId.ToString + " and procedurelistid=" + pProcId.ToString + _
                " and storeid=" + pStoreId.ToString) = False Then
                Return -1
            End If
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then
                pPrID = Convert.ToInt32(ssRdr("preferencecardheaderid"))
                Return pPrID
            Else
                Return -1
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Looks up the order by orderid. On success it returns True with the header id and the store
    ''' code. No row sets pPOHID to -1. An exception returns the default False and leaves both ByRef
    ''' values as they were.
    ''' </summary>
    Public Function sqlPOExists(ByVal pPO As String, ByRef pPOHID As Integer, ByRef pStoreLoc As String) As Boolean
        '------------------------------------------------------------------
        'Get purchase order header id and store for given order
        Try
            If SetSQL("select poh.purchaseorderheaderid, s.storecode from purchaseorderheader poh " & _
                      "left join store s on s.storeid=poh.storeid " & _
                      "where orderid=@po") = False Then
                Return False
            End If
            AddSQLParam("@po", pPO)
            ssRdr = ssCmd.ExecuteReader()
            If ssRdr.Read Then
                pPOHID = Convert.ToInt32(ssRdr("purchaseorderheaderid"))
                pStoreLoc = ssRdr("storecode")
                Return True
            Else
                pPOHID = -1
                Return False
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Although the joins are left joins, the WHERE conditions on pod and pc keep only lines of
    ''' this header whose item code matches. The first such line fills maqsid, store id, backorder
    ''' quantity and UOM code. No row sets pMAQSID and pSTOREID to -1 but leaves pUOM and pBOQTY
    ''' unchanged.
    ''' </summary>
    Public Function sqlItemInPO(ByVal pItemcode As String, ByVal pPOHID As Integer, ByRef pMAQSID As Integer, ByRef pSTOREID As Integer, _
                                ByRef pUOM As String, ByRef pBOQTY As Integer) As Boolean
        '--------------------------------------
        'get maqsid for item in purchase order
        'return store id for same
        Try
            If SetSQL("select pod.maqsid, poh.storeid, pc.itemcode, u.code, pod.qtyonbackorder from purchaseorderheader poh " & _
                      "left join purchaseorderdetail pod on pod.purchaseorderheaderid=poh.purchaseorderheaderid " & _
                      "left join productcatalogue pc on pc.maqsid=pod.maqsid " & _
                      "left join uom u on u.uomid=pod.uomid " & _
                      "where pod.purchaseorderheaderid=" + pPOHID.ToString + _
                      " and pc.itemcode=@ic") = False Then
                Return False
            End If
            AddSQLParam("@ic", pItemcode)
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then
                pMAQSID = Convert.ToInt32(ssRdr("maqsid"))
                pSTOREID = Convert.ToInt32(ssRdr("storeid"))
                pBOQTY = Convert.ToInt32(ssRdr("qtyonbackorder"))
                pUOM = ssRdr("code")
                Return True
            Else
                pMAQSID = -1
                pSTOREID = -1
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Reports whether the store catalogue marks the item as tracked for the store. No row, SetSQL
    ''' failure or an exception all give False.
    ''' </summary>
    Public Function sqlLotNoReqd(ByVal pMAQSID As Integer, ByVal pSTOREID As Integer) As Boolean
        '---------------------------------------------------
        'Find out if lot no is reqd for item in POD screen
        Try
            If SetSQL("select istrack from storecatalogue where maqsid=" + pMAQSID.ToString + _
                      " and storeid=" + pSTOREID.ToString) = False Then
                Return False
            End If
            ssRdr = ssCmd.ExecuteReader
            If ssRdr.Read Then
                Return Convert.ToBoolean(ssRdr("istrack"))
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Clears pParams first, so a failure leaves it empty and without a "count". Rooms go into
    ''' numbered pairs with a count. For example, two theatres give id1, rm1, id2, rm2 and count 2.
    ''' Theatres come only from non-deleted sites whose code is the configured SITE. An exception
    ''' returns the default False.
    ''' </summary>
    Public Function sqlGetTheatresForSite(ByRef pParams As StringList) As Boolean
        '-------------------------------------------------------------------
        'Get theatres in the site from the config file
        '-------------------------------------------------------------------
        Try
            Dim ct As Integer = 0
            pParams.Clear()
            If SetSQL("select theatreid, theatreroom from theatre " & _
                      "where siteid in (select siteid from site where deleted=0 and sitecode=@site)") = False Then
                Return False
            End If
            AddSQLParam("@site", NORVATECIni.slSetup("SITE"))
            ssRdr = ssCmd.ExecuteReader
            While ssRdr.Read()
                ct = ct + 1
                pParams.Add("id" + ct.ToString, Convert.ToString(ssRdr("theatreid")))
                pParams.Add("rm" + ct.ToString, ssRdr("theatreroom"))
            End While
            pParams.Add("count", ct)
            Return True
        Catch ex As Exception

        End Try
    End Function

End Module
