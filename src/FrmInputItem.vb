' Collects one scanned or typed barcode, resolves it to a product for the procedure currently in
' progress, and hands the resulting field list back to the caller. Init fills the history list and
' starts the scanner, whose callback drives the same OK handler as the Enter key. InputOK builds a
' fresh StringList and sends it to a checker chosen by General.currentFunction, each of which
' fills it through GetProduct and the other lookup methods. On success the shared display history
' is updated and the form closes with OK, after which Rslt exposes the list.
Option Strict On
Option Explicit On 
Imports Atomic.CF
Public Class FrmInputItem
    Public Sub New()
        MyBase.New()
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
        Utility.StartFullScreen(Me, Me.lblDummy)
    End Sub
    ''' <summary>
    ''' Working field list for the current attempt, shared by every checker and lookup; it is
    ''' replaced on each OK press, so it only describes the last scan.
    ''' </summary>
    Private slData As StringList
    Private sPartNo As String
    ''' <summary>
    ''' Working copy of the scanned text; ItemFound and CheckProcessedPack overwrite it when a HIBC
    ''' code is converted or a serial suffix is removed.
    ''' </summary>
    Private input As String
    ''' <summary>
    ''' Only meaningful after the form has closed with OK; before the first OK press it is Nothing.
    ''' </summary>
    ReadOnly Property Rslt() As StringList
        Get
            Return slData
        End Get
    End Property
    ''' <summary>
    ''' Must be called before the form is shown: it copies the shared history into mInfo and
    ''' attaches the scanner to this form.
    ''' </summary>
    Public Sub Init()
        cmdReason.Visible = False
        lblTitle.Text = General.sProcedure
        txtInput.Text = ""
        For i As Integer = 0 To (General.oDisplayInfo.Items.Count - 1)
            Me.mInfo.Items.Add(General.oDisplayInfo.Items(i))

        Next
        'scroll down so last item is at the bottom.
        If mInfo.Items.Count > 3 Then
            ' With 10 entries TopIndex becomes 7, so entries 7, 8 and 9 stay in view.
            mInfo.TopIndex = mInfo.Items.Count - 3
        End If

        'Start the barcode scanner going.
        General.oPDA.SetSendData = New General.GotData(AddressOf DataRcvd)
        ' The delegate is assigned before reading starts, so each scan reaches DataRcvd.
        General.oPDA.StartRead()


        txtInput.Focus()

    End Sub
    ''' <summary>
    ''' A scan is treated exactly like typing the text and pressing OK, so it goes through the same
    ''' validation.
    ''' </summary>
    Private Sub DataRcvd(ByVal value As String)
        txtInput.Text = value
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub
    Private Function IsStoreItem(ByRef slData As StringList) As Boolean
        'Cannot allow minimum stock levels to be 
        'set or altered for buy-ins.  Also, transferring  
        'a buy-in item from patient charing to store 
        'would create an invalid store stock level.  

        'With this in mind, we'll disallow motion of 
        'buy-in items.
        GetProduct(slData)
        If slData("prodcode") = "NOT FOUND" Then
            IsStoreItem = False
        ElseIf slData("prodtype") = "S" Or slData("prodtype") = "C" Then
            IsStoreItem = True
        Else
            IsStoreItem = False
        End If
    End Function
    ''' <summary>
    ''' Used only for SterilizingProcess: the barcode must be a product code followed by a
    ''' 12-character serial number.
    ''' </summary>
    Private Function CheckProcessedPack() As Boolean

        If input.Length < 12 Then
            Msg.ShowMsg("PRODUCT NOT FOUND!", General.MsgType.mtError)
            txtInput.Focus()
            Return False
        End If
        ' For a 20-character input the serial is characters 9 to 20 and the remaining 8 characters
        ' become the product code.
        slData.Set("serialno", input.Substring(input.Length - 12, 12))
        If SQLCEStuff.SerialNoExists(slData("serialno")) Then
            Msg.ShowMsg(slData("serialno") & " has already been scanned in this load", General.MsgType.mtError)
            txtInput.Focus()
            Return False
        End If
        input = input.Substring(0, input.Length - 12)
        slData.Set("prodcode", input)
        Utility.CheckItemAndSerialNo(slData)
        If slData("prodcode") <> "NOT FOUND" Then
            GetProduct(slData)
        End If
        If slData("prodcode") = "NOT FOUND" Then
            Msg.ShowMsg("PRODUCT NOT FOUND!", General.MsgType.mtError)
            txtInput.Focus()
            Return False
        End If
        ' The biological-indicator and special-processing messages are warnings only; the pack is
        ' still accepted because the function goes on to return True.
        If General.currentFunction = General.ProgramFunction.SterilizingProcess Then
            If slData("biocheck") = "Y" Then
                Msg.ShowMsg("Pack requires a Biological Indicator!", General.MsgType.mtError)
            End If
        End If
        If General.currentFunction = General.ProgramFunction.WashingProcess Then
            If Convert.ToInt16(slData("specialproc")) > 0 Then
                Msg.ShowMsg(slData("specialproc") & " instrument(s) require(s) Special Processing", General.MsgType.mtError)
            End If
        End If
        Return True

    End Function
    Private Function CheckBuyIn() As Boolean
        GetProduct(slData)
        If slData("prodcode") = "NOT FOUND" Then
            Return False
        End If

        Select Case slData("prodtype")
            Case "S", "N", "B", "T", "C"
                'Throw an error.  Scanned buy-ins are currently applicable to
                'stock transfer, store issue, patient charging and stock checking.
                If General.currentFunction = General.ProgramFunction.SterilizingCheck Then
                    Msg.ShowMsg("ITEM CANNOT BE PROCESSED!", General.MsgType.mtError)
                    txtInput.Focus()
                    Return False
                ElseIf General.currentFunction = General.ProgramFunction.WashingProcess Then
                    Msg.ShowMsg("ITEM CANNOT BE WASHED!", General.MsgType.mtError)
                    txtInput.Focus()
                    Return False
                End If

            Case "P"
                If General.currentFunction = General.ProgramFunction.WashingProcess Then

                    'If the item requires Special Processing, then if item
                    'is a pack, display a message with the number of 
                    'instruments which must be Special Processed.
                    If Convert.ToInt16(slData("specialproc")) > 0 Then
                        Msg.ShowMsg(slData("specialproc") & " instrument(s) require(s) Special Processing", General.MsgType.mtError)
                    End If


                Else
                    Return False
                End If
            Case Else
                Msg.ShowMsg("Unknown product type " & slData("prodtype"), General.MsgType.mtError)
                Return False
        End Select
        Return True
    End Function
    Private Function CheckPartNo() As Boolean
        slData.Set("storeloc", General.currentRec.StoreLoc1)
        GetProductFromPartno(slData)
        If slData("prodcode") = "NOT FOUND" Then
            Return False
        End If
        sPartNo = input
        Return True
    End Function
    ''' <summary>
    ''' Accepts an item for the shopping cart only if the server reports it as activated at the
    ''' current record's first store location.
    ''' </summary>
    Private Function AddToCart() As Boolean
        slData.Set("storeloc1", General.currentRec.StoreLoc1)
        slData.Set("maqsid", "-1")
        Dim tmp As String = slData("prodcode")
        SQLServerStuff.sqlCheckActivation(slData)
        ' maqsid is seeded with "-1" just above, so an unchanged value means the activation check
        ' did not find the item.
        If slData("maqsid") = "-1" Then
            Msg.ShowMsg("PRODUCT NOT FOUND", General.MsgType.mtError)
            txtInput.Focus()
            txtInput.SelectAll()
            AddToCart = False
        Else
            AddToCart = True
        End If
    End Function
    ''' <summary>
    ''' Resolves input as a part number that may match several products, filling prodcode,
    ''' orig_supplier and rebatecode from the chosen match; it returns False only when the user
    ''' cancels the selection dialog.
    ''' </summary>
    Private Function ItsAPartNo(ByVal pInput As String) As Boolean
        Dim i As Integer = 0
        slData.Set("prodcode", pInput)
        ' Seeding count with "0" makes the offline path, which leaves count untouched, fall into
        ' the not-found case.
        slData.Set("count", "0")
        GetAllDescsForPartno(slData)
        If General.currentFunction = General.ProgramFunction.StoreReceipt Then
            slData.Set("storeloc", General.currentRec.StoreLoc2)
        Else
            ' Store receipts look up the receiving location, StoreLoc2; every other function uses
            ' StoreLoc1.
            slData.Set("storeloc", General.currentRec.StoreLoc1)
        End If
        i = CInt(CDec(slData("count")))
        ' Each match is stored under numbered keys such as supp1, itemcode1 and rebatecode1; with
        ' one match, suffix 1 is used directly.
        Select Case i
            Case 0
                slData.Set("partno", "")
                slData.Set("prodcode", "NOT FOUND")

            Case 1
                slData.Set("orig_supplier", slData("supp1"))
                slData.Set("prodcode", slData("itemcode1"))
                slData.Set("rebatecode", slData("rebatecode1"))

                If slData("is_buyin1") = "Y" Then
                    slData.Set("partno", "")
                End If
            Case Else
                ' For two or more matches the user picks one, and Rslt is the suffix that chooses
                ' which numbered keys to copy, for example 2 selects supp2 and itemcode2.
                With New frmSelectPartno
                    Try
                        .Init(slData)
                        If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                            Return False
                        End If

                        slData.Set("orig_supplier", slData("supp" & .Rslt.ToString))
                        slData.Set("prodcode", slData("itemcode" & .Rslt.ToString))
                        slData.Set("rebatecode", slData("rebatecode" & .Rslt.ToString))

                        ' A buy-in match clears partno.
                        If slData("is_buyin" & .Rslt.ToString) = "Y" Then
                            slData.Set("partno", "")
                        End If
                    Finally
                        .Dispose()
                    End Try
                End With

        End Select

        Return True
    End Function
    ''' <summary>
    ''' Tries several ways to identify the input in turn, each run only if the previous ones left
    ''' prodcode as "NOT FOUND": part number or internal code, catalogue search, GS1 GTIN, the raw
    ''' code again, and finally code plus 12-character serial.
    ''' </summary>
    Private Function ItemFound() As Boolean
        Dim tmpPartNo As String = ""
        ' A leading "+" marks a HIBC barcode; the derived item code replaces input and is also
        ' kept as the part number.
        If input.Substring(0, 1) = "+" Then
            input = Utility.ItemCodeFromHibcc(txtInput.Text)
            tmpPartNo = input
        End If
        'If input is an internal code, prodcode is returned unaltered.
        slData.Set("prodcode", input)

        'If input is a part number, prodcode consists of all descriptions 
        'for the part no., and (if retrieved) part no. contains input.
        If Not ItsAPartNo(input) Then
            Return False
        End If
        ' This overwrites whatever partno ItsAPartNo left, so partno is empty here unless the
        ' input was HIBC.
        slData.Set("partno", tmpPartNo)

        ' If no part-number match was found, the raw input is tried directly as a product code.
        If slData("prodcode") <> "NOT FOUND" Then
            GetProduct(slData)

        Else
            slData.Set("prodcode", input)
            GetProduct(slData)
        End If

        If slData("prodcode") = "NOT FOUND" Then
            ' Only patient items and stock take fall back to the full product catalogue.
            If General.currentFunction = General.ProgramFunction.PatientItems Or General.currentFunction = General.ProgramFunction.StockTake Then
                slData.Set("prodcode", input)
                SQLServerStuff.sqlSearchProductCatalogue(slData)
                ' For patient items, a catalogue hit that carries a rebate code still needs a lot
                ' number and stock type from the user; cancelling the lot-number prompt abandons
                ' the scan.
                If General.currentFunction = General.ProgramFunction.PatientItems Then
                    If slData("prodcode") <> "NOT FOUND" Then
                        Msg.ShowMsg("Item not activated in store; cannot determine Lot No.", General.MsgType.mtError)
                        If slData("rebatecode") <> "" Then
                            Dim tmplotno As String = ""
                            If Not LotNo.GetLotNoFF(tmplotno, slData("partno")) Then
                                Return False
                            End If
                            slData.Set("lotno", tmplotno)
                            'Note: need a stock type for StkDeduction interface processing.
                            Dim tmpstocktype As Integer
                            tmpstocktype = Stocktype.GetStockType()
                            slData.Set("stocktype", tmpstocktype.ToString)
                        End If
                    End If
                End If
            End If
        End If
        ' Next the input is treated as a GS1 barcode: application identifier 01 gives the GTIN,
        ' which is mapped to a part number and resolved like a scanned part number.
        If slData("prodcode") = "NOT FOUND" Then
            slData.Set("prodcode", input)
            Dim GTIN As String = General.Get_Value_For_GS1_AI("01", input)
            If GTIN = "NOT FOUND" Then
                slData.Set("prodcode", "NOT FOUND")
            Else
                SQLServerStuff.sqlGetPartNoFromGTIN(GTIN, slData("partno"))
                If slData("partno") = "-1" OrElse slData("partno") = "NOT FOUND" Then
                    slData.Set("prodcode", "NOT FOUND")
                Else
                    'Item was found by scanning a barcode which includes a GS1 GTIN
                    If ItsAPartNo(slData("partno")) Then
                        ' As for a scanned part number, the product's details come from its code.
                        If slData("prodcode") <> "NOT FOUND" Then GetProduct(slData)
                        If slData("prodcode") <> "NOT FOUND" Then
                            ' The full GS1 barcode is kept globally only when the GTIN route
                            ' actually produced a product.
                            General.gsLastGS1Barcode = input
                        End If
                    Else
                        Return False
                    End If
                End If
            End If
        End If

        ' As a last lookup before the serial-number split, the raw input is tried again as a
        ' product code.
        If slData("prodcode") = "NOT FOUND" Then
            slData.Set("prodcode", input)
            GetProduct(slData)
        End If


        ' Still unknown: treat the input as product code plus a 12-character serial, as in
        ' CheckProcessedPack; inputs shorter than 12 characters are rejected.
        If slData("prodcode") = "NOT FOUND" Then
            If input.Length < 12 Then

                Msg.ShowMsg("PRODUCT NOT FOUND!", General.MsgType.mtError)

                txtInput.Focus()
                Return False
            End If
            slData.Set("serialno", input.Substring(input.Length - 12, 12))
            ' Cancelling a patient item rescans a serial that is already recorded, so the
            ' duplicate check is skipped only for that function.
            If General.currentFunction = General.ProgramFunction.CancelPatientItem Then
                'do not check for existence of the serial no which has been scanned
            Else
                If SQLCEStuff.SerialNoExists(slData("serialno")) Then
                    Msg.ShowMsg(slData("serialno") & " has already been scanned in this load", General.MsgType.mtError)
                    txtInput.Focus()
                    Return False
                End If
            End If

            input = input.Substring(0, input.Length - 12)
            slData.Set("prodcode", input)
            Utility.CheckItemAndSerialNo(slData)
            If slData("prodcode") <> "NOT FOUND" Then
                GetProduct(slData)
            End If

            If slData("prodcode") = "NOT FOUND" Then
                Msg.ShowMsg("PRODUCT NOT FOUND!", General.MsgType.mtError)
                txtInput.Focus()
                Return False
            End If
        End If


        Return True
    End Function
    ''' <summary>
    ''' Every attempt starts from a new StringList with prodcode and partno both seeded with the raw
    ''' text, so nothing leaks from a previous scan.
    ''' </summary>
    Private Function InputOK() As Boolean
        'Is barcode a known product.
        slData = New StringList
        slData.Set("serialno", "")
        input = txtInput.Text
        slData.Set("prodcode", input)
        slData.Set("partno", input)
        slData.Set("orig_supplier", "")
        sPartNo = ""

        ' A function not listed here leaves the Select without a Return, so the function returns
        ' its default False and the input is never accepted.
        Select Case General.currentFunction

            Case General.ProgramFunction.SterilizingProcess
                Return CheckProcessedPack()

            Case General.ProgramFunction.StoreIssue, General.ProgramFunction.StoreReceipt, _
                General.ProgramFunction.PatientItems, General.ProgramFunction.CancelPatientItem
                Return ItemFound()
            Case General.ProgramFunction.ShoppingCart
                Return AddToCart()
            Case General.ProgramFunction.StockTake, General.ProgramFunction.POReceipt
                If ItemFound() Then
                    ' Packs are rejected for stock take and PO receipt even when found;
                    ' Record Stock Count (an M record) counts them.
                    If slData("prodtype") = "P" And General.currentRec.RecordType <> General.STOCKTAKERECORD Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return False
                End If
        End Select


    End Function
    ''' <summary>
    ''' Enter submits the text through the same path as the OK link.
    ''' </summary>
    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Clears the input and closes with Cancel, so the caller should not use Rslt.
    ''' </summary>
    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        txtInput.Text = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Empty input is ignored; InputOK is only evaluated when there is text, because AndAlso
    ''' short-circuits.
    ''' </summary>
    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        If txtInput.Text.Length > 0 AndAlso InputOK() Then
            'Solves mishmash of extra data in listbox once transaction has been completed.
            While General.oDisplayInfo.Items.Count > General.iLastItemScanned + 1
                ' Entries after iLastItemScanned are dropped; with iLastItemScanned = 4 and 7
                ' entries, indices 6 and 5 are removed, and index 4 is then replaced with the
                ' accepted item.
                General.oDisplayInfo.Items.RemoveAt(General.oDisplayInfo.Items.Count - 1)
            End While
            General.oDisplayInfo.Items(General.iLastItemScanned) = "Item: " & slData("prodcode") & slData("serialno")
            lblDesc.Text = slData("proddesc")
            Dim s As String = ""
            ' In Visual Basic a string compared with Nothing is compared as an empty string, so
            ' the rebate line is only built when a rebate code is present.
            If slData.Get("rebatecode") <> Nothing Then
                s = " R/c: " & slData("rebatecode")
            End If
            ' partno is cleared before the result is handed back and is set again only when
            ' sPartNo holds a value.
            slData.Set("partno", "")
            If sPartNo <> "" Then
                General.oDisplayInfo.Items.Add("Part No: " & sPartNo & " " & s)
                slData.Set("partno", sPartNo)
            ElseIf s <> "" Then
                General.oDisplayInfo.Items.Add(s)
            End If


            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If


    End Sub

    ''' <summary>
    ''' Queries the server when online checking is on and falls back to the local product file when
    ''' offline or when the server reports failure by returning "-1" as prodcode.
    ''' </summary>
    Public Sub GetProduct(ByRef slData As StringList)
        Dim tmp As String
        Dim doLocal As Boolean = False
        'Just preserve the original item code, from the character
        'stream scanned into the RF terminal.
        tmp = slData("prodcode")
        ' The original code is saved first because the server call overwrites prodcode, even on
        ' failure.
        If Utility.DoingOnlineChecking() Then
            Call SQLServerStuff.sqlGetProductData(slData)
            'Worst case scenario, if a wireless connection
            'to the web server becomes available, nut cannot establish
            'a connection to the database server (for example, power
            'outage, or oany other network breakdown, then p/code
            'will return -1
            If slData("prodcode") = "-1" Then
                MessageBox.Show("Could not connect to the wireless network")
                doLocal = True
            End If
        Else
            doLocal = True
        End If

        ' The local lookup needs the scanned code, not the "-1" left by a failed server call.
        If doLocal Then
            'restore the original value of p/code (from the character stream 
            'scanned into the PR terminal)
            slData.Set("prodcode", tmp)
            Call GetProductLocally(slData)
        End If
    End Sub
    ''' <summary>
    ''' Looks up the code in the local sorted product file and, on a hit, cuts the fixed-width
    ''' record into fields; on a miss only prodcode changes, to "NOT FOUND".
    ''' </summary>
    Public Sub GetProductLocally(ByRef slData As StringList)
        Dim tmp As String
        tmp = Utility.BinFind(General.dataDir & "product.txt", slData("prodcode"), 25, 109)
        If tmp = "NOT FOUND" Then
            slData.Set("prodcode", "NOT FOUND")
        Else
            ' Record layout: code in columns 1-25, description 26-85, type 86, stercomb 87-96 and
            ' biocheck 107; special processing is not held locally, so it is set to "0".
            slData.Set("prodcode", Trim(Mid(tmp, 1, 25)))
            slData.Set("proddesc", Trim(Mid(tmp, 26, 60)))
            slData.Set("prodtype", Trim(Mid(tmp, 86, 1)))
            slData.Set("stercomb", Trim(Mid(tmp, 87, 10)))
            slData.Set("biocheck", Mid(tmp, 107, 1))
            slData.Set("specialproc", "0")
        End If
    End Sub
    ''' <summary>
    ''' Part-number lookups exist only on the server; when offline checking is used the product is
    ''' reported as not found.
    ''' </summary>
    Public Sub GetProductFromPartno(ByRef slData As StringList)
        If Utility.DoingOnlineChecking() Then Call SQLServerStuff.sqlGetProductFromPartno(slData) Else slData.Set("prodcode", "NOT FOUND")
    End Sub
    ''' <summary>
    ''' Offline, only prodcode is set to "NOT FOUND"; count keeps the value the caller seeded.
    ''' </summary>
    Public Sub GetAllDescsForPartno(ByRef slData As StringList)
        If Utility.DoingOnlineChecking() Then Call SQLServerStuff.sqlGetAllDescsForPartNo(slData) Else slData.Set("prodcode", "NOT FOUND")
    End Sub

End Class
