' Acts as a TCP client that sends request/reply queries to a message server. Each public query
' method puts a "type" key and its parameters into a StringList and hands it to SendList. SendList
' writes the list's text as one ASCII line, waits for the reply line and replaces the list's
' contents with it. The caller then checks the reply's "type": a database-error type, the expected
' reply type, or anything else. Failures become sentinel values such as "NOT FOUND", "-1", -1 or
' False. Init must succeed first, because it creates the stream that every exchange uses, and each
' call waits for its reply on that shared stream.
Imports System.Net.Sockets

Public Class MessageServerClient
    Inherits TcpClient

    ''' <summary>
    ''' Reset to zero by Init once a connection has been made.
    ''' </summary>
    Dim seqNo As Int32

    ''' <summary>
    ''' Obtained from the connected socket in Init; SendList writes requests to it and reads replies
    ''' from it, so it is Nothing until Init has connected.
    ''' </summary>
    Private stream As NetworkStream

    Private bConnected As Boolean = False
    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return bConnected
        End Get
    End Property



    ''' <summary>
    ''' Returns True only when the connect and GetStream calls both complete without throwing. When
    ''' IsAddrIP accepts the host, the text is parsed with IPAddress.Parse; otherwise the
    ''' Connect(String, Integer) overload resolves it by name.
    ''' </summary>
    Public Function Init(ByVal host As String, _
                         ByVal port As Integer) As Boolean
        ' The flag is set before trying, and any exception in the Try block clears it, so it ends
        ' True only if every step in the block finished.
        bConnected = True
        Try
            If (IsAddrIP(host)) Then
                Connect(System.Net.IPAddress.Parse(host), port)
            Else
                Connect(host, port)
            End If
            seqNo = 0
            stream = Me.GetStream()
        Catch
            bConnected = False
        End Try
        Init = bConnected

    End Function


    ''' <summary>
    ''' Sends the operator ID and the permission number as text. Returns the server's "result" text
    ''' on a matching reply, and "NOT FOUND" on a database-error reply or on any exception during
    ''' the exchange.
    ''' </summary>
    Function CheckOpIDPermission(ByVal operatorID As String, ByVal iPermis As Integer) As String
        Dim sendBuffer As New StringList

        sendBuffer("type") = TCHECKOPDETAILS
        sendBuffer("opid") = operatorID
        sendBuffer("permission") = iPermis.ToString

        Try

            ' SendList passes the list ByRef and reloads it with the reply, so from here on "type"
            ' and "result" hold the server's values, not the request's.
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))

                    CheckOpIDPermission = "NOT FOUND" ' invalid operator ID
                    Exit Function
                Case TCHECKOPDETAILS
                    CheckOpIDPermission = sendBuffer.Item("result")
                    Exit Function
                Case Else
                    ' invalid message type
            End Select


        Catch ex As Exception
            CheckOpIDPermission = "NOT FOUND" ' invalid operator ID
            Exit Function
        Finally
            ' The Finally block still runs after the Exit Function calls in the Try and Catch
            ' blocks.
            sendBuffer = Nothing
        End Try
    End Function


    ''' <summary>
    ''' The same list carries the request and the reply. On the expected reply type it is left
    ''' exactly as the server sent it. On a database error or an exception, "prodcode" is
    ''' overwritten with "NOT FOUND" as the marker callers can test.
    ''' </summary>
    Sub CheckItemAndSerialNo(ByRef sldata As StringList)
        sldata.Set("type", TCHECKITEMANDSERIALNO)
        dbug("Getting ONLINE check for " & sldata.Item("prodcode") & "/" & sldata.Item("serialno"), 2)
        Try
            SendList(sldata)
            Select Case sldata.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sldata.Item("result"))
                    sldata.Set("prodcode", "NOT FOUND")
                    dbug("procode not found", 2)

                Case TCHECKITEMANDSERIALNO
                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            sldata.Set("prodcode", "NOT FOUND")
        End Try

    End Sub

    ''' <summary>
    ''' Checks neither the reply type nor the database-error type. The caller sees the server's
    ''' reply as loaded, and only a failed exchange is marked, by setting "result" to "9".
    ''' </summary>
    Sub CheckPatientValid(ByRef sldata As StringList)

        sldata.Set("type", TPATIENTVALID)
        Try
            SendList(sldata)
        Catch ex As Exception


            sldata("result") = "9"

        End Try

    End Sub

    ''' <summary>
    ''' The two failure kinds leave different marks: a database-error reply sets "prodcode" to "NOT
    ''' FOUND", while an exception empties "boqty".
    ''' </summary>
    Sub GetBackOrderQty(ByRef slData As StringList)
        slData.Set("type", TGET_BO_QTY)
        Try
            SendList(slData)
            Select Case slData.Item("type")
                Case TDBERROR 'error
                    slData.Set("prodcode", "NOT FOUND")
                Case TGET_BO_QTY

                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            slData.Set("boqty", "")
        End Try
    End Sub
    'Product data
    Sub GetProductData(ByRef sldata As StringList)
        ' Logs the product code before sending, while the list still holds the request; after
        ' SendList the same keys hold the reply. A matching reply only logs its "stercomb" value.
        sldata.Set("type", TGETPRODUCTDATA)
        dbug("Getting ONLINE productdata for " & sldata.Item("prodcode"), 2)
        Try
            SendList(sldata)
            Select Case sldata.Item("type")
                Case TDBERROR 'error
                    sldata.Set("prodcode", "NOT FOUND")
                    dbug("procode not found", 2)

                Case TGETPRODUCTDATA
                    dbug("stercomb = " & sldata.Item("stercomb"), 2)

                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            sldata.Set("prodcode", "NOT FOUND")
        End Try
    End Sub
    'Product data
    Sub GetProductFromPartNo(ByRef sldata As StringList)
        ' Same flow as GetProductData, but the request goes out with the part-number request type.
        sldata.Set("type", TGETPRODUCTFROMPARTNO)
        dbug("Getting ONLINE productdata for " & sldata.Item("prodcode"), 2)
        Try
            SendList(sldata)
            ' The reply to TGETPRODUCTFROMPARTNO is matched as TGETPRODUCTDATA, as in GetProductData.
            Select Case sldata.Item("type")
                Case TDBERROR 'error
                    sldata.Set("prodcode", "NOT FOUND")
                    dbug("procode not found", 2)

                Case TGETPRODUCTDATA
                    dbug("stercomb = " & sldata.Item("stercomb"), 2)

                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            sldata.Set("prodcode", "NOT FOUND")
        End Try
    End Sub

    Sub GetDescForProd(ByRef sldata As StringList)
        ' Either failure replaces "prodcode" with "NOT FOUND"; on any other reply the list is left
        ' as the server returned it.
        sldata.Set("type", TGET_DESC_FOR_PROD)
        dbug("Getting ONLINE descriptions for " & sldata.Item("prodcode"), 2)
        Try
            SendList(sldata)
            Select Case sldata.Item("type")
                Case TDBERROR 'error
                    sldata.Set("prodcode", "NOT FOUND")
                    dbug("procode not found", 2)

                ' The reply to a TGET_DESC_FOR_PROD request is matched as TGETPRODUCTDATA.
                Case TGETPRODUCTDATA


                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            sldata.Set("prodcode", "NOT FOUND")
        End Try
    End Sub
    Sub GetAllDescsForPartNo(ByRef sldata As StringList)
        ' Either failure marks "prodcode" as "NOT FOUND"; the expected reply type leaves the
        ' loaded reply untouched.
        sldata.Set("type", TGET_ALL_DESCS_FOR_PARTNO)
        dbug("Getting ONLINE part no descriptions for " & sldata.Item("prodcode"), 2)
        Try
            SendList(sldata)
            Select Case sldata.Item("type")
                Case TDBERROR 'error
                    sldata.Set("prodcode", "NOT FOUND")
                    dbug("procode not found", 2)

                Case TGET_ALL_DESCS_FOR_PARTNO


                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            sldata.Set("prodcode", "NOT FOUND")
        End Try
    End Sub
    Sub GetPrefCardDetails(ByRef sldata As StringList)
        ' The log line uses "prov" as the key. On a database error "prodcode" is marked, but on an
        ' exception "result" is set to "NOT FOUND".
        sldata.Set("type", TGETPREFCARDDETAILS)
        dbug("Getting ONLINE prefcarddetails for " & sldata.Item("prov"), 2)
        Try
            SendList(sldata)
            Select Case sldata.Item("type")
                Case TDBERROR 'error
                    sldata.Set("prodcode", "NOT FOUND")
                    dbug("procode not found", 2)

                Case TGETPREFCARDDETAILS
                    dbug("result = " & sldata.Item("result"), 2)

                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            sldata.Set("result", "NOT FOUND")
        End Try
    End Sub

    Sub Patientfound(ByRef sldata As StringList)
        ' On a database error the reply is shown and the list is kept as received; only an
        ' exception marks "prodcode" as "NOT FOUND".
        sldata.Set("type", TPATIENTFOUND)
        Try
            SendList(sldata)
            Select Case sldata.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sldata.Item("result"))

                Case TPATIENTFOUND

                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            sldata.Set("prodcode", "NOT FOUND")
        End Try
    End Sub

    'special function which returns the part number for a given global trade item number (GTIN)
    Function GetPartNoFromGTIN(ByVal pGTIN As String) As String
        ' Uses a private list, so the caller gets only the "part_number" value from a matching
        ' reply.
        Dim sendBuffer As New StringList
        sendBuffer("type") = TGET_PARTNO_FROM_GS1
        sendBuffer("gtin") = pGTIN

        ' The default is set before the exchange, so any path that assigns nothing, including an
        ' unexpected reply type, returns "-1".
        GetPartNoFromGTIN = "-1" ' invalid GTIN
        Try
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))
                    GetPartNoFromGTIN = "-1" ' invalid GTIN
                Case TGET_PARTNO_FROM_GS1
                    GetPartNoFromGTIN = sendBuffer.Item("part_number")
                Case Else
                    ' invalid message type
            End Select
        Catch ex As Exception
            GetPartNoFromGTIN = "-1" ' invalid GTIN
        Finally
            sendBuffer = Nothing
        End Try

    End Function


    ' check that the store/location owns the item

    Function StoreOwnsItem(ByVal sLoc As String, ByVal sSerNo As String) As Boolean
        ' Sends the store location and serial number, and returns True only when a matching reply
        ' carries a non-zero "result".
        Dim sendBuffer As New StringList
        sendBuffer("type") = TSTOREOWNSITEM
        sendBuffer("storeloc") = sLoc
        sendBuffer("serialno") = sSerNo

        Try
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))
                    StoreOwnsItem = False ' invalid location
                    Exit Function
                Case TSTOREOWNSITEM
                    ' The text "result" is converted to a number for this comparison: "0" gives
                    ' False and "1" gives True. Non-numeric text throws, and the Catch block then
                    ' returns False.
                    If sendBuffer.Item("result") = 0 Then
                        StoreOwnsItem = False
                    Else
                        StoreOwnsItem = True ' Store owns this item
                    End If
                Case Else
                    ' invalid message type
            End Select


        Catch ex As Exception
            StoreOwnsItem = False ' invalid location
            Exit Function
        Finally
            sendBuffer = Nothing
        End Try

    End Function

    Function OKtoAssign(ByVal sSerNo As String) As Boolean
        ' Sends only the serial number, and returns True only for a matching reply whose "result"
        ' is non-zero; a database error or an exception returns False.
        Dim sendBuffer As New StringList
        sendBuffer("type") = TOKTOASSIGN

        sendBuffer("serialno") = sSerNo

        Try
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))
                    OKtoAssign = False ' invalid location
                    Exit Function
                Case TOKTOASSIGN
                    If sendBuffer.Item("result") = 0 Then
                        OKtoAssign = False
                    Else
                        OKtoAssign = True ' OK to assign item to patient
                    End If
                Case Else
                    ' invalid message type
            End Select


        Catch ex As Exception
            OKtoAssign = False
            Exit Function
        Finally
            sendBuffer = Nothing
        End Try
    End Function

    Function GetEOC(ByVal sSerNo As String) As String
        ' Returns the reply's "result" text on a matching reply, and "-1" on a database error or
        ' an exception.
        Dim sendBuffer As New StringList
        sendBuffer("type") = TGETEOC
        sendBuffer("serialno") = sSerNo

        Try
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))
                    GetEOC = "-1" ' invalid location
                    Exit Function
                Case TGETEOC
                    dbug("EOC=" & sendBuffer.Item("result"), 2)
                    GetEOC = sendBuffer.Item("result")
                    Exit Function
                Case Else
                    ' invalid message type
            End Select


        Catch ex As Exception
            GetEOC = "-1" ' invalid location
            Exit Function
        Finally
            sendBuffer = Nothing
        End Try
    End Function
    'Get Patient'
    Function Getpatient(ByVal sSerNo As String) As String
        ' Follows the same pattern as GetEOC: the reply's "result" text on a match, otherwise
        ' "-1".
        Dim sendBuffer As New StringList
        sendBuffer("type") = TGETPATIENT
        sendBuffer("serialno") = sSerNo

        Try
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))
                    Getpatient = "-1" ' invalid location
                    Exit Function
                Case TGETPATIENT
                    Getpatient = sendBuffer.Item("result")
                    Exit Function
                Case Else
                    ' invalid message type
            End Select


        Catch ex As Exception
            Getpatient = "-1" ' invalid location
            Exit Function
        Finally
            sendBuffer = Nothing
        End Try
    End Function


    ' check that the store/location owns the item
    Function StoreOwnsBuyIn(ByVal sType As String, ByVal sLoc As String, ByVal sProd As String, ByVal sSerNo As String, ByVal sLotNo As String, ByVal iQty As Integer) As Boolean
        ' The quantity is sent as decimal text. The result is True only for a matching reply with
        ' a non-zero "result".
        Dim sendBuffer As New StringList
        sendBuffer("type") = TSTOREOWNSBUYIN
        sendBuffer("ptype") = sType
        sendBuffer("storeloc") = sLoc
        sendBuffer("productid") = sProd
        sendBuffer("serialno") = sSerNo
        sendBuffer("lotno") = sLotNo
        sendBuffer("qty") = iQty.ToString

        Try
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))
                    StoreOwnsBuyIn = False ' invalid location
                    Exit Function
                Case TSTOREOWNSBUYIN
                    If sendBuffer.Item("result") = 0 Then
                        StoreOwnsBuyIn = False
                    Else
                        StoreOwnsBuyIn = True
                    End If

                Case Else
                    ' invalid message type
            End Select


        Catch ex As Exception
            StoreOwnsBuyIn = False ' invalid location
            Exit Function
        Finally
            sendBuffer = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The caller must put the request type and parameters in the list itself. Exceptions are
    ''' swallowed, so a failed exchange leaves no marker in the list.
    ''' </summary>
    Sub GetControlParams(ByRef sParams As StringList)
        Try
            SendList(sParams)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pass-through as GetControlParams: the caller builds the whole request, and errors are
    ''' swallowed without a marker.
    ''' </summary>
    Sub CheckBatchNo(ByRef sParams As StringList)
        Try
            SendList(sParams)
        Catch ex As Exception

        End Try
    End Sub

    ' check item processing flag
    Function CheckItemProcessing(ByVal operatorID As String, ByVal serialNo As String) As Integer
        ' Only the serial number goes into the request. A matching reply's "result" is returned as
        ' an Int32. A database error, an exception, or text that Convert.ToInt32 cannot parse
        ' returns -1.
        Dim sendBuffer As New StringList
        sendBuffer("type") = TCHECKITEMPROCESSING
        sendBuffer("serialno") = serialNo

        Try
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))
                    CheckItemProcessing = -1 ' invalid serialno
                    Exit Function
                Case TCHECKITEMPROCESSING
                    CheckItemProcessing = Convert.ToInt32(sendBuffer.Item("result"))
                    Exit Function
                Case Else
                    ' invalid message type
            End Select


        Catch ex As Exception
            CheckItemProcessing = -1 ' invalid serialno
            Exit Function
        Finally
            sendBuffer = Nothing
        End Try
    End Function

    ' check item status
    Function CheckItemStatus(ByVal operatorID As String, ByVal serialNo As String) As Integer
        ' Same flow as CheckItemProcessing, but for the status request type; a non-numeric
        ' "result" also ends in the Catch block and returns -1.
        Dim sendBuffer As New StringList
        sendBuffer("type") = TCHECKITEMSTATUS
        sendBuffer("serialno") = serialNo

        Try
            SendList(sendBuffer)

            Select Case sendBuffer.Item("type")
                Case TDBERROR 'error
                    MsgBox("DB Error: " & sendBuffer.Item("result"))
                    CheckItemStatus = -1 ' invalid serialno
                    Exit Function
                Case TCHECKITEMSTATUS
                    CheckItemStatus = Convert.ToInt32(sendBuffer.Item("result"))
                    Exit Function
                Case Else
                    ' invalid message type
            End Select


        Catch ex As Exception
            CheckItemStatus = -1 ' invalid serialno
            Exit Function
        Finally
            sendBuffer = Nothing
        End Try
    End Function

    ' Personal Functions
    Private Sub SendList(ByRef NVC As StringList)


        ' Performs one synchronous exchange: it writes the list as a single line, reads until a
        ' line end arrives, then overwrites the list with the reply. Any exception goes to the
        ' caller, where each query method's Catch block turns it into its own sentinel value.
        Dim numofbytes As Integer
        ' VB arrays take an upper bound, so the buffer holds ReceiveBufferSize + 1 bytes; each
        ' Read returns at most that many.
        Dim revdata(ReceiveBufferSize) As Byte
        Dim sendBuffer As String
        ' The carriage return marks the end of the request for the server.
        sendBuffer = NVC.ToString + System.Convert.ToChar(13)
        ' ASCII encoding turns any character outside its range into "?", so only plain ASCII text
        ' reaches the server unchanged.
        Dim outstream As Byte() = System.Text.Encoding.ASCII.GetBytes(sendBuffer.ToString())
        ' Send the message
        stream.Write(outstream, 0, outstream.Length)
        stream.Flush()


        ' Receive the message
        Dim receivedata As String = ""
        numofbytes = 0
        ' Read blocks until at least one byte arrives. It returns 0 when the server has closed the
        ' connection, and that 0 also ends the loop below.
        numofbytes = stream.Read(revdata, 0, revdata.Length)
        receivedata = System.Text.Encoding.ASCII.GetString(revdata, 0, numofbytes)
        ' Like the request, a reply ends with its line end, so reads go on until it has come or
        ' the server closes the connection.
        While numofbytes > 0 AndAlso Not (receivedata.EndsWith(vbCr) OrElse receivedata.EndsWith(vbLf))
            ' A reply may arrive in several pieces, so each chunk is decoded and appended until
            ' the text ends with CR or LF.
            numofbytes = stream.Read(revdata, 0, revdata.Length)
            receivedata = receivedata + System.Text.Encoding.ASCII.GetString(revdata, 0, numofbytes)
        End While

        ' Clearing first means request keys that are absent from the reply do not survive. The
        ' reply text is split on "|" into the list's entries.
        NVC.Clear()
        NVC.LoadFromString(receivedata, "|")
    End Sub

End Class
