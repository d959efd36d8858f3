' Holds the application-wide state shared by forms and records: the settings record, scanner
' object, form instances, current program function, scanned-data collection and the record and
' transaction code constants. Settings come from norvatec.ini under appdir, so find_data_dir must
' run before a NORVATECIniRecord is built. UsePreAlloc, TheHost and ThePort read that record once
' it exists. Get_Value_For_GS1_AI pulls one field out of a scanned GS1 string by calling Analyse
' repeatedly; each call strips one application identifier and its value, using GetVarValue for
' variable-length fields.
Imports Atomic.CF
Imports System.IO
Public Module General

    Public iLastItemScanned As Int16
    Public sLastDescScanned As String
    Public iPartNoInx As Int16
    Public sProcedure As String
    Public gsLastGS1Barcode As String

    Public Const PROCESSRECORD As String = "A"
    Public Const ISSUEITEMRECORD As String = "B"
    Public Const PATIENTITEMRECORD As String = "C"
    Public Const STORERECORD As String = "D"
    Public Const USEDITEMRECORD As String = "E"
    Public Const CHECKRECORD As String = "F"
    Public Const CANCELPATIENTRECORD As String = "G"
    Public Const BATCHCHECKRECORD As String = "H"
    Public Const WASHRECORD As String = "J"
    Public Const WASHCHECKRECORD As String = "K"
    Public Const RESETSTOCKRECORD As String = "L"
    Public Const STOCKTAKERECORD As String = "M"
    Public Const PATIENTREPORT As String = "P"
    Public Const PURCHASEORDER As String = "O"
    Public Const PORECEIPT As String = "R"

    'pc
    Public Const TCHECKITEMPROCESSING As String = "1001"
    Public Const TCHECKITEMSTATUS As String = "1002"
    Public Const TCHECKOPDETAILS As String = "1003"
    Public Const TGETPRODUCTDATA As String = "1005"
    Public Const TGETCONTROLPARAMS As String = "1006"
    Public Const TSTOREOWNSITEM As String = "1007"
    Public Const TSTOREOWNSBUYIN As String = "1008"
    Public Const TCHECKBATCHNO As String = "1009"
    Public Const TOKTOASSIGN As String = "1010"
    Public Const TGETEOC As String = "1011"
    Public Const TGETPATIENT As String = "1012"
    Public Const TCHECKITEMANDSERIALNO As String = "1013"
    Public Const TPATIENTFOUND As String = "1014"
    Public Const TPATIENTVALID As String = "1015"
    Public Const TGETPRODUCTFROMPARTNO As String = "1021"
    Public Const TGETPREFCARDDETAILS As String = "1023"
    Public Const TGET_ALL_DESCS_FOR_PARTNO As String = "1028"
    Public Const TGET_DESC_FOR_PROD As String = "1029"
    Public Const TGET_BO_QTY As String = "1030"
    Public Const TGET_PARTNO_FROM_GS1 As String = "1031"
    Public Const T_CHECK_ACTIVATION As String = "1040"

    ''' <summary>
    ''' Two characters long, unlike the four-character transaction codes above, so it is never equal
    ''' to any of them.
    ''' </summary>
    Public Const TDBERROR As String = "99"

    'objects
    Public oPDA As pda
    Public NORVATECIni As NORVATECIniRecord
    Public frmMainInstance As frmMain0
    Public frmSetupInstance As frmSetup
    Public currentRec As BaseRecord 'recerence the current manip/prtn record
    Public operatorid As String
    Public Enum ProgramFunction
        SterilizingProcess = 0
        SterilizingCheck = 1
        SterilizingReceive = 2
        StoreIssue = 3
        StoreReceipt = 4
        PatientItems = 5
        CancelPatientItem = 6
        WashingProcess = 7
        StockTake = 8
        WashCheck = 9
        ShoppingCart = 10
        POReceipt = 11
    End Enum
    Public currentFunction As ProgramFunction
    Enum MsgType
        mtError
        mtConfirm
        mtStop
    End Enum
    Public debugMode As Boolean
    Public onlineChecking As Boolean
    Public debugOpt As Integer

    Public usingFTP As Boolean
    Public Enum TransferMode
        Upload = 0
        Download = 1
    End Enum
    Public Delegate Sub GotData(ByVal value As String)

    Public IsWINCE As Boolean
    Public IsWINCE5 As Boolean

    Public Op_Inst As OpData
    Public Equip_Inst As EquipData
    Public Batch_Inst As BatchData
    Public Store_Inst As StoreData
    Public sldata_col As StringListCollection
    Public sCommand As String
    Public SipOn As Boolean
    ''' <summary>
    ''' Set by the scanner class to the decode source of each good read; GS1CodeWasScanned tests it.
    ''' </summary>
    Public gBarcodeType As String = ""
    Public oDisplayInfo As New ListBox
    ''' <summary>
    ''' Both start as the root folder and are replaced by find_data_dir.
    ''' </summary>
    Public dataDir As String = "\"
    Public appdir As String = "\"

    Public Function GS1CodeWasScanned() As Boolean
        ' True when the decode source contains EAN anywhere; an empty type gives False because
        ' IndexOf returns -1.
        GS1CodeWasScanned = gBarcodeType.IndexOf("EAN") <> -1
    End Function

    Public Function say(ByVal s As String) As Integer
        ' Returns the index the ListBox assigns to the new line.
        say = oDisplayInfo.Items.Add(s)

    End Function

    Public Function UsePreAlloc() As Boolean
        Try
            Dim sTmp As String
            ' Each line of sites.txt is fixed-width: the site name fills the first 20 characters
            ' and the preallocation flag sits at index 70, the 71st character.
            Using oFS As New StreamReader(dataDir & "sites.txt")
                Do
                    sTmp = oFS.ReadLine
                Loop Until NORVATECIni.slSetup("SITE") = sTmp.Substring(0, 20).Trim
                oFS.Close()
            End Using
            If NORVATECIni.slSetup("SITE") = sTmp.Substring(0, 20).Trim Then
                Try
                    ' A matching line shorter than 71 characters throws here and counts as not
                    ' preallocating.
                    UsePreAlloc = sTmp.Substring(70, 1) = "Y"
                Catch
                    UsePreAlloc = False
                End Try
            Else
                UsePreAlloc = False
            End If
        Catch
        End Try
    End Function

    Public Function SerialAlreadyScanned(ByVal ser As String) As Boolean
        Dim sl As StringList
        SerialAlreadyScanned = False
        ' With no collection yet, or an empty serial, the answer is False; otherwise every list is
        ' checked, so a match in any of them gives True.
        If sldata_col Is Nothing Then
            SerialAlreadyScanned = False
        ElseIf Len(ser) > 0 Then
            For Each sl In sldata_col
                If sl.Item("serialno") = ser Then
                    SerialAlreadyScanned = True
                End If
            Next
        End If
    End Function

    Public Sub CheckSize(ByRef frm As Control.ControlCollection, ByVal w As Integer)
        Dim ctl As Control
        Dim iScreenwidth As Integer = Screen.PrimaryScreen.Bounds.Width
        ' Forms are laid out for a 240-pixel width. On a 320-pixel screen, for example,
        ' top-anchored panels are stretched to 320 and every other control moves right by
        ' (320-240)\2 = 40 to keep the layout centred. Screens narrower than 246 pixels are left
        ' unchanged.
        If iScreenwidth >= 246 Then
            For Each ctl In frm
                If TypeOf ctl Is Panel And ctl.Top = 0 Then
                    ctl.Width = iScreenwidth
                Else
                    ctl.Left += ((iScreenwidth - 240) \ 2)
                End If
            Next
        End If
    End Sub

    Public Function TheHost() As String
        TheHost = NORVATECIni.slSetup("REMOTE HOST")
    End Function

    Public Function ThePort() As Integer
        ' A missing key gives 0, since the collection returns Nothing and Convert.ToInt32 maps
        ' Nothing to 0; non-numeric text throws FormatException.
        ThePort = Convert.ToInt32(NORVATECIni.slSetup("WS REMOTE PORT"))
    End Function

    ''' <summary>
    ''' Also sets dataDir and appdir. The result only reports whether NORVATEC.INI already exists in the
    ''' application folder.
    ''' </summary>
    Public Function find_data_dir(ByVal directory As String) As Boolean
        Dim CopiedPDSINI As Boolean
        If Not IO.Directory.Exists("\application\telmetor.net") Then
            IO.Directory.CreateDirectory("\application\telmetor.net")
        End If
        ' sites.txt is read from dataDir, while norvatec.ini is read and written under appdir.
        dataDir = "\diskonchip\telmetor.net\"

        appdir = "\application\telmetor.net\"


        If File.Exists("\application\telmetor.net\NORVATEC.INI") Then CopiedPDSINI = True
        find_data_dir = CopiedPDSINI

    End Function

    ''' <summary>
    ''' Copies at most iMax characters of s into val, stopping before the first group separator,
    ''' Chr(29), which GS1 uses to end a variable-length field. For example, "ABC" &amp; Chr(29)
    ''' &amp; "21X" with iMax 20 gives val = "ABC". s itself is not shortened.
    ''' </summary>
    Private Sub GetVarValue(ByRef s As String, ByRef val As String, ByVal iMax As Integer)
        Dim c As Char
        Dim i, imx As Integer
        If iMax > s.Length Then
            imx = s.Length
        Else
            imx = iMax
        End If
        val = ""

        For i = 0 To imx - 1
            c = s(i)
            If c <> Chr(29) Then
                val &= s(i)
            Else
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads the application identifier at the front of s, returns it in AI and its value in val,
    ''' and removes both from s. Two-digit AIs are tried first, then three-digit, then four-digit.
    ''' AI keeps the length that matched, so callers must ask for an AI of that same length, such as
    ''' "01" or "3103".
    ''' </summary>
    Private Sub Analyse(ByRef s As String, ByRef AI As String, ByRef val As String)
        Dim b As String
        Dim iAI As Integer
        Dim e As Exception

        AI = s.Substring(0, 2)
        val = ""
        Try
            Select Case AI
                Case "00"
                    ' Fixed-length fields are taken by count; Substring throws if s is too short,
                    ' and the outer Catch turns that into an empty value.
                    val = s.Substring(2, 18)
                Case "01"
                    val = s.Substring(2, 14)
                Case "02"
                    val = s.Substring(2, 14)
                Case "10"
                    b = s.Substring(2)
                    GetVarValue(b, val, 20)
                Case "11"
                    val = s.Substring(2, 6)
                Case "13"
                    val = s.Substring(2, 6)
                Case "15"
                    val = s.Substring(2, 6)
                Case "17"
                    val = s.Substring(2, 6)
                Case "20"
                    val = s.Substring(2, 2)
                Case "21"
                    b = s.Substring(2)
                    GetVarValue(b, val, 20)
                Case "22"
                    b = s.Substring(2)
                    GetVarValue(b, val, 29)
                Case "30"
                    b = s.Substring(2)
                    GetVarValue(b, val, 10)
                Case "37"
                    b = s.Substring(2)
                    GetVarValue(b, val, 8)
                Case "90", "91", "92", "93", "94", "95", "96", "97", "98", "99"
                    b = s.Substring(2)
                    GetVarValue(b, val, 30)
                Case Else
                    val = ""
            End Select
            If val = "" Then
                AI = s.Substring(0, 3)
                ' Any AI starting with 23 is read as a variable field of up to 19 characters
                ' before the table below is checked.
                If AI.Substring(0, 2) = "23" Then
                    b = s.Substring(3)
                    GetVarValue(b, val, 19)
                End If

                Select Case AI
                    Case "240"
                        b = s.Substring(3)
                        GetVarValue(b, val, 30)
                    Case "250"
                        b = s.Substring(3)
                        GetVarValue(b, val, 30)
                    Case "400"
                        b = s.Substring(3)
                        GetVarValue(b, val, 29)
                    Case "410"
                        val = s.Substring(3, 13)
                    Case "411"
                        val = s.Substring(3, 13)
                    Case "412"
                        val = s.Substring(3, 13)
                    Case "420"
                        b = s.Substring(3)
                        GetVarValue(b, val, 9)
                    Case "421"
                        b = s.Substring(3)
                        GetVarValue(b, val, 12)
                    Case Else
                        ' Keeps the value of an AI 23x read above.
                        If AI.Substring(0, 2) <> "23" Then val = ""
                End Select
            End If
            If val = "" Then
                AI = s.Substring(0, 4)
                Try
                    ' Only the first three digits pick the range, so 3103 falls in 310 To 316
                    ' while the fourth digit stays part of AI. Non-numeric text gives 0, which
                    ' matches no range.
                    iAI = Convert.ToInt16(AI.Substring(0, 3))
                Catch e
                    iAI = 0
                End Try
                Select Case iAI
                    Case 310 To 316
                        ' For s = "3103000250", AI is "3103", val is "000250" and s becomes empty.
                        val = s.Substring(4, 6)
                    Case 320 To 336
                        val = s.Substring(4, 6)
                    Case 340 To 356
                        val = s.Substring(4, 6)
                    Case 360 To 369
                        val = s.Substring(4, 6)
                    Case Else
                        val = ""
                End Select

                If val = "" Then
                    Select Case AI
                        Case "8001"
                            val = s.Substring(4, 14)
                        Case "8002"
                            b = s.Substring(4)
                            GetVarValue(b, val, 20)
                        Case "8003"
                            b = s.Substring(4)
                            GetVarValue(b, val, 30)
                        Case "8004"
                            b = s.Substring(4)
                            GetVarValue(b, val, 30)
                        Case "8005"
                            val = s.Substring(4, 6)
                        Case "8100"
                            val = s.Substring(4, 6)
                        Case "8101"
                            val = s.Substring(4, 10)
                        Case "8102"
                            val = s.Substring(4, 2)
                        Case Else
                            val = ""
                    End Select
                End If
            End If
        Catch e
            val = ""
        End Try
        Try
            If val <> "" Then
                ' Drops the AI and value, then one following group separator if present. For
                ' example, "0101234567890128" & "10ABC" & Chr(29) & "21XYZ" first yields AI 01
                ' with a 14-digit value, leaving "10ABC" & Chr(29) & "21XYZ". The next call yields
                ' 10 = "ABC" and leaves "21XYZ".
                s = s.Substring(AI.Length + val.Length)
                If s.Length > 0 Then
                    If s(0) = Chr(29) Then
                        s = s.Substring(1)
                    End If
                End If
            Else
                ' An unrecognised AI leaves only one character in s. That ends the caller's loop,
                ' which runs only while more than three characters remain.
                s = s.Substring(1, 1)
            End If
        Catch e
            val = ""
            ' A failure here empties s, which also ends the caller's loop.
            s = ""
        End Try

    End Sub

    Public Function Get_Value_For_GS1_AI(ByVal pAI As String, ByVal pBarcode As String) As String
        '========================================================================================
        'To extract data from GS1 Data Bar
        'PARAMETERS: pAI is the Application Identifier you are looking for
        '            pBarcode is the barcode being anaylsed
        '========================================================================================
        'This function will break the GS1 Barcode into its components. Pass each component to the
        'Get_Value_For_GS1_AI routine to extract the values for the required AIs
        '========================================================================================

        Dim s, sAI, AIdata As String

        sAI = ""
        AIdata = ""
        s = Trim(pBarcode)
        ' Stops at the first element whose AI equals pAI, or when three or fewer characters
        ' remain; elements after the match are not examined.
        While sAI <> pAI And s.Length > 3
            Analyse(s, sAI, AIdata)
        End While
        If sAI = pAI Then
            s = AIdata
        Else
            ' Callers get the literal text NOT FOUND, not an empty string, when the AI is absent.
            s = "NOT FOUND"
        End If
        Get_Value_For_GS1_AI = s

    End Function

#Region "System Classes"
    ''' <summary>
    ''' Holds the [Setup] section of norvatec.ini as name/value pairs in slSetup, which the settings
    ''' accessors in this module read.
    ''' </summary>
    Class NORVATECIniRecord
        Public slSetup As New StringList
        ''' <summary>
        ''' Settings are read at construction, so appdir must already point at the folder holding
        ''' norvatec.ini.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            GetIniValues()
            net = New Network(True, 5)
        End Sub
        Private net As Network
        Public Function NWisConnected() As Boolean
            ' Reads the shared Network.Connected value rather than anything on the net instance.
            NWisConnected = Network.Connected
        End Function
        Public Sub Dispose()
            MyBase.Finalize()
            GC.SuppressFinalize(Me)
        End Sub
        Public Sub GetIniValues()
            Try
                ' Clearing first lets SaveIniValues call this again to reload without keeping
                ' stale entries.
                slSetup.Clear()
                Dim imark As Integer
                Dim stxt, sname As String
                Dim srff As StreamReader
                srff = New StreamReader(appdir & "norvatec.ini", True)
                Dim ssetup As Boolean = False

                ' Lines before a line that is exactly [Setup] are skipped; if there is no such
                ' line, slSetup stays empty.
                While Not ssetup
                    stxt = srff.ReadLine
                    If stxt Is Nothing Then Exit While
                    If stxt = "[Setup]" Then ssetup = True
                End While
                If ssetup Then
                    stxt = srff.ReadLine
                    ' Every later line containing = is kept and split at the first =, so values
                    ' may themselves contain =. Lines without = are ignored. Because Add is used,
                    ' a repeated name ends up with its values joined by commas.
                    While Not stxt Is Nothing
                        imark = stxt.IndexOf("=")
                        If imark > -1 Then
                            sname = stxt.Substring(0, imark)
                            slSetup.Add(sname, stxt.Substring(imark + 1, stxt.Length - (imark + 1)))
                        End If
                        stxt = srff.ReadLine
                    End While
                End If
                srff.Close()
            Catch e As IO.IOException
                MsgBox("Could not read INI file.", MsgBoxStyle.Exclamation)
            End Try
        End Sub
        Public Sub SaveIniValues()
            Dim i As Integer = 0
            Dim fStream As StreamWriter

            ' The file is deleted and rebuilt with only a [Setup] header and one name=value line
            ' per key, so any other content is lost.
            File.Delete(appdir & "NORVATEC.INI")
            Try
                fStream = New StreamWriter(appdir & "NORVATEC.INI", True)
                fStream.WriteLine("[Setup]") '- setup parameters section
                For i = 0 To slSetup.Count - 1
                    fStream.WriteLine(slSetup.GetKey(i) & "=" & slSetup.Get(i))
                Next
                fStream.Flush()
                fStream.Close()
                ' Rereads the file so slSetup matches exactly what was written.
                GetIniValues()
            Catch e As IO.IOException

                MsgBox("Could not write to INI file.", MsgBoxStyle.Exclamation)

            End Try

        End Sub

    End Class

#End Region

End Module
