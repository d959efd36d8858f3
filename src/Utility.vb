Imports System.Text
Imports System.IO.File
Imports System.Runtime.InteropServices
Imports System.net.Dns
Imports System.net.Sockets


Public Module Utility

    Dim bStopping As Boolean
    Private Declare Function GetCapture Lib "coredll.dll" () As IntPtr
    Private Declare Function SetCapture Lib "coredll.dll" (ByVal hwnd As IntPtr) As IntPtr
    Private Declare Function SHFullScreen Lib "aygshell.dll" (ByVal hwnd As IntPtr, ByVal state As Integer) As Boolean

    Private Declare Function FindWindowW Lib "coredll.dll" (ByVal lpClass As String, ByVal lpWindow As String) As IntPtr
    Private Declare Function MoveWindow Lib "coredll.dll" (ByVal hwnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal l As Integer, ByVal repaint As Integer) As IntPtr
    Public Declare Function SipShowIM Lib "coredll.dll" (ByVal IPStatus As Int32) As Integer

    Private Declare Function GetSystemMetrics Lib "Coredll" (ByVal nIndex As Int32) As Int32

    Private Declare Function SetForegroundWindow Lib "Coredll" (ByVal hwnd As Int32) As Boolean

    Enum FullScreenFlags
        SwHide = &H0
        ShowTaskbar = &H1
        HideTaskbar = &H2
        ShowSipButton = &H4
        HideSipButton = &H8
        SwRestore = &H9
        ShowStartIcon = &H10
        HideStartIcon = &H20
    End Enum

    Public Function ToDateTime(ByVal theDate As String) As DateTime
        ' Takes a Julian Date, e.g. "04287" (day 287 of 2004) and
        ' returns a DateTime object

        Dim yr As Integer    'holds year value
        Dim doy As Integer    'holds day of year value
        Dim DateBase As DateTime
        Dim DateResult As DateTime

        ' Two-digit years are always read as 20xx. theDate needs at least five characters.
        yr = CInt("20" + theDate.Substring(0, 2))
        doy = CInt(theDate.Substring(2, 3))
        DateBase = New DateTime(yr, 1, 1)
        ' For example, "04287" gives 1 Jan 2004 plus 286 days, which is 13 Oct 2004.
        DateResult = DateBase.AddDays(doy - 1)
        Return DateResult

    End Function

    Public Sub dbsay(ByVal s As String)

        If Not debugMode Then Exit Sub
        Msg.ShowMsg("DBUG: " & s, General.MsgType.mtError)

    End Sub

    Public Sub ShowSip()

        SipShowIM(1)
        SipOn = True

    End Sub

    Public Sub HideSip()

        SipShowIM(0)
        SipOn = False

    End Sub

    Public Function IsAddrIP(ByVal s As String) As Boolean

        ' This function determines whether the string s is composed of numbers
        ' and periods (thus, an IP address)

        Dim i As Integer ' holds position of '.'
        Dim ss As String() ' holds substrings
        i = InStr(s, ".")
        If i = 0 Then
            Return False  ' there is no '.', so return False
        End If
        ' A True result needs only a '.' and a numeric first segment; the later segments are not
        ' checked.
        ss = s.Split(New Char() {"."c})
        ' s has '.', so now check if ss(0) is numeric
        If IsNumeric(ss(0)) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Keeps only letters, digits, '-' and '/'. For example, "AB 12-x/#" becomes "AB12-x/".
    ''' </summary>
    Public Function fnCleanCode(ByVal pData As String) As String
        fnCleanCode = Text.RegularExpressions.Regex.Replace(pData, "[^A-Za-z0-9\-/]", "")
    End Function

    Public Function Quoted(ByVal s As String) As String

        Quoted = "'" + s + "'"

    End Function

    ' *** the magic function that returns the HWND of a control ***
    '     the key here is the form must be filling the screen since
    '     Windows "captures" the mouse in this situation which
    '     resolves to either our window's HWND or the HWND of a
    '     child control. So the math is simple.
    Public Function GetHWnd(ByVal c As System.Windows.Forms.Control) As IntPtr

        ' Get the current capture
        Dim hwndCapture As IntPtr = GetCapture()

        ' set and get the capture via our target control
        c.Capture = True
        Dim hwndControl As IntPtr = GetCapture()

        ' release the capture via our target control
        c.Capture = False

        ' reset the original capture (prevent a leak?)
        SetCapture(hwndCapture)

        Return hwndControl

    End Function

    ' Move the Windows taskbar off the screen
    Public Sub HideTaskbar()
        Dim hwnd As IntPtr
        hwnd = OpenNETCF.Win32.Win32Window.FindWindow("HHTaskBar", Nothing)
        ' The bar height is the screen height minus the working-area height, e.g. 320 - 294 = 26.
        ' The taskbar is moved to y 320, just off the bottom edge.
        Dim nHideHeight As Integer = Screen.PrimaryScreen.Bounds.Height - Screen.PrimaryScreen.WorkingArea.Height
        MoveWindow(hwnd, 0, Screen.PrimaryScreen.Bounds.Height, Screen.PrimaryScreen.Bounds.Width, nHideHeight, 1)
    End Sub

    Public Sub ShowTaskBar()

        Dim hwnd As IntPtr
        hwnd = OpenNETCF.Win32.Win32Window.FindWindow("HHTaskBar", Nothing)
        Dim nHideHeight As Integer = Screen.PrimaryScreen.Bounds.Height - Screen.PrimaryScreen.WorkingArea.Height
        ' Puts the taskbar back at y 294 in the example above.
        MoveWindow(hwnd, 0, Screen.PrimaryScreen.Bounds.Height - nHideHeight, Screen.PrimaryScreen.Bounds.Width, nHideHeight, 1)

    End Sub

    ''' <summary>
    ''' The form is located by its caption, so frm.Text must match its window title.
    ''' </summary>
    Public Sub StartFullScreen(ByVal frm As System.Windows.Forms.Form, ByRef L As Label)

        Dim hwnd As IntPtr
        Dim hwndWindow As IntPtr
        Dim nHideHeight As Integer
        frm.Menu = Nothing

        L.Text = frmMainInstance.lblDummy.Text

        If IsWINCE Then
            ' bStopping is set by StopFullScreen and never cleared here. After a stop, later calls
            ' on CE only clear the menu and label text.
            If bStopping Then Exit Sub
            frm.WindowState = FormWindowState.Normal
            hwnd = OpenNETCF.Win32.Win32Window.FindWindow(vbNullString, frm.Text)
            SHFullScreen(hwnd, FullScreenFlags.HideStartIcon)
            nHideHeight = Screen.PrimaryScreen.Bounds.Height - Screen.PrimaryScreen.WorkingArea.Height
            ' The window is shifted up by the bar height and made that much taller. For example,
            ' with a 320-pixel screen and a 294-pixel working area, y is -26 and the height is
            ' 346.
            MoveWindow(hwnd, 0, -nHideHeight, Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height + nHideHeight, 1)

            hwndWindow = FindWindowW("HHTaskBar", vbNullString)
            ' The y value equals the screen height, which places the taskbar just below the
            ' visible area.
            MoveWindow(hwndWindow, 0, Screen.PrimaryScreen.Bounds.Height, Screen.PrimaryScreen.Bounds.Width, nHideHeight, 1)
        Else
            ' On the desktop, a borderless maximized form gives the same full-screen effect.
            frm.ControlBox = False
            frm.FormBorderStyle = FormBorderStyle.None
            frm.WindowState = FormWindowState.Maximized
        End If

    End Sub

    Public Sub StopFullScreen(ByVal frm As System.Windows.Forms.Form)
        Dim hwnd As IntPtr
        Dim hwndWindow As IntPtr
        Dim nHideHeight As Integer

        ' This flag stops every later StartFullScreen on CE from going full screen again.
        bStopping = True
        If IsWINCE Then
            hwnd = OpenNETCF.Win32.Win32Window.FindWindow(vbNullString, frm.Text)
            SHFullScreen(hwnd, FullScreenFlags.ShowStartIcon)
            nHideHeight = Screen.PrimaryScreen.Bounds.Height - Screen.PrimaryScreen.WorkingArea.Height
            ' With the figures above, the window sits at y 26 with height 320.
            MoveWindow(hwnd, 0, nHideHeight, Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height, 1)
            hwndWindow = FindWindowW("HHTaskBar", vbNullString)
            MoveWindow(hwndWindow, 0, Screen.PrimaryScreen.Bounds.Height - nHideHeight, Screen.PrimaryScreen.Bounds.Width, nHideHeight, 1)
        End If
    End Sub

    Public Sub dbug(ByVal msg As String, ByVal iOpt As Integer)

        If Not General.debugMode Then Return
        If iOpt = debugOpt Then
            ' Opened in append mode and closed on every call. Lines are written only when iOpt
            ' equals debugOpt.
            Dim sw As New System.IO.StreamWriter(dataDir & "debug.txt", True)
            sw.WriteLine(msg)
            sw.Close()
        End If

    End Sub

    ''' <summary>
    ''' Pads with spaces up to iLen; longer strings are returned unchanged, not cut.
    ''' </summary>
    Public Function PadIt(ByVal s As String, ByVal iLen As Integer) As String

        Dim sr As String
        sr = s
        While sr.Length < iLen
            sr &= " "
        End While
        Return sr

    End Function

    ''' <summary>
    ''' Blocks the calling thread for up to five tries with 2 s between them, about 10 s in all.
    ''' </summary>
    Public Function ConnectedToLAN() As Boolean
        ' initialization
        Cursor.Current = Cursors.WaitCursor

        Dim hostname As String = System.Net.Dns.GetHostName()
        Dim IPADDR As String
        Dim iTries As Integer
        Dim bOK As Boolean
        ' we give more than one time to obtaining IP address, because sometimes
        '  LAN may give IP address with delay or Wifi may not be de-activated.
        iTries = 0
        bOK = False
        While (iTries < 5) And Not bOK
            IPADDR = System.Net.Dns.GetHostByName(hostname).AddressList(0).ToString()
            ' A loopback first address is treated as no network address yet. Only the first entry
            ' in the list is checked.
            If IPADDR = "127.0.0.1" Then
                iTries = iTries + 1
                System.Threading.Thread.Sleep(2000)
            Else
                bOK = True
            End If
        End While
        If Not bOK Then MsgBox("Cannot connect to the wireless network")

        ' finalization
        Cursor.Current = Cursors.Default
        ConnectedToLAN = bOK
    End Function

    ''' <summary>
    ''' A blank DBConnstr turns off every online check, so CheckItemAndSerialNo does nothing.
    ''' </summary>
    Public Function DoingOnlineChecking() As Boolean
        'Set the return value to False if there is no
        'connection string; otherwise, set it to True.
        If Trim(NORVATECIni.slSetup("DBConnstr")) = "" Then
            DoingOnlineChecking = False
        Else
            DoingOnlineChecking = True
        End If
    End Function

    Public Function EquipmentOK(ByVal sComboID As String) As Boolean

        Dim sTemp As String
        Dim sKey As String

        ' The key is 10 + 2 = 12 characters, matching KeyLen 12, with 14 bytes per record.
        sKey = PadIt(sComboID, 10) + PadIt(Equip_Inst.CycleID, 2)
        sTemp = BinFind(dataDir & "stercomb.txt", sKey, 12, 14)
        If sTemp = "NOT FOUND" Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function GetStocktakeID(ByVal storeid As String) As String

        Dim sTemp As String
        Dim sKey As String

        sKey = PadIt(storeid, 20)
        ' Each record is 32 bytes: a 20-character store id, then the 10-character stocktake id
        ' read below.
        sTemp = BinFind(dataDir & "stockid.txt", sKey, 20, 32)
        If sTemp <> "NOT FOUND" Then
            GetStocktakeID = Trim(sTemp.Substring(20, 10))
        Else
            GetStocktakeID = "NOT FOUND"
        End If

    End Function

    Public Function GetIPAddress(ByVal sPCName As String) As String

        Dim sTemp As String
        Dim sKey As String

        sKey = PadIt(sPCName, 50)
        ' Each record is 67 bytes: a 50-character name, a 15-character address and 2 further
        ' bytes.
        sTemp = BinFind(dataDir & "hosts.txt", sKey, 50, 67)
        If sTemp <> "NOT FOUND" Then
            GetIPAddress = Trim(sTemp.Substring(50, 15))
        Else
            GetIPAddress = "NOT FOUND"
        End If

    End Function

    Public Sub CheckItemAndSerialNo(ByRef slData As StringList)

        If Not DoingOnlineChecking() Then Exit Sub
        SQLServerStuff.sqlCheckItemSerial(slData)

    End Sub

    ''' <summary>
    ''' Returns "" when the file, section or setting is missing. The section header must match
    ''' exactly, including case. The key read from the file is upper-cased before comparison, so
    ''' SettingName must be passed in upper case to match. Spaces around '=' are kept.
    ''' </summary>
    Public Function GetINISetting(ByVal IniFileName As String, ByVal Section As String, ByVal SettingName As String) As String
        'Read an INI file and return the Value of a Setting for a given Section.
        Dim sr As System.IO.StreamReader
        Dim s As String
        Dim ipos As Integer 'where is the = (for a value)?
        Dim found As Boolean 'have we found the section?
        Dim finished As Boolean 'have we found the value?
        Dim settingValue As String 'return value

        settingValue = ""
        'Use a StreamReader for speed and ease of access
        'Specify exception handling just in case
        Try
            ' The True argument lets the reader detect the encoding from a byte-order mark. The
            ' path is always under appdir.
            sr = New System.IO.StreamReader(appdir & IniFileName, True)
            found = False
            finished = False
            While Not found
                'Get a line to test
                s = sr.ReadLine
                If s Is Nothing Then Exit While
                'if we haven't found the section yet...
                If s = "[" & Section & "]" Then
                    found = True
                End If
            End While
            'If we found the section and not the setting, look for the setting
            'e.g. Value=Setting
            If found Then
                While Not finished
                    'Get the next line
                    s = sr.ReadLine
                    If s Is Nothing Then Exit While
                    'The next section means the setting is not in this one
                    If s.StartsWith("[") Then Exit While
                    ipos = s.IndexOf("=")
                    If ipos > -1 Then
                        If s.Substring(0, ipos).ToUpper = SettingName Then
                            'We found it!
                            settingValue = s.Substring(ipos + 1, s.Length - (ipos + 1))
                            finished = True
                        End If
                    End If
                End While
            End If
            'Tidy up
            sr.Close()
        Catch ex As System.IO.IOException
            'Could not read the file (hmmph)
            MsgBox("Could not read INI file.", MsgBoxStyle.Exclamation)
        End Try
        Return settingValue
    End Function

    ''' <summary>
    ''' Rewrites the whole file. SettingName is written exactly as passed, and lookups match it
    ''' against the upper-cased key.
    ''' </summary>
    Public Sub SetINISetting(ByVal IniFileName As String, ByVal Section As String, ByVal SettingName As String, ByVal Value As String)
        'Set a Setting's Value within a given Section.  Create the Setting
        'and/or Section if they don't exist.
        Dim s As String
        Dim ipos As Integer 'guess what! yes, =  (for a value)
        Dim sPos As Integer = 0
        Dim j As Integer = 0
        Dim sArr As New ArrayList
        Dim found As Boolean
        Dim wasfound As Boolean

        'Read the INI file into an arraylist
        'We have to loop through until ReadLine returns Nothing
        Try
            ' A missing file throws FileNotFoundException, which is an IOException, so this method
            ' never creates a new file.
            Dim sr As New System.IO.StreamReader(appdir & IniFileName, True)
            Do
                s = sr.ReadLine
                If s Is Nothing Then Exit Do
                sArr.Add(s)
            Loop
            sr.Close()
            'Find the section
            sPos = sArr.IndexOf("[" & Section & "]")
            'Have we found the section?
            If sPos > -1 Then
                found = True
                'For each line until the next Section
                For j = sPos + 1 To sArr.Count - 1
                    s = sArr(j)
                    ipos = s.IndexOf("=")
                    'The next section means no setting exists, so exit loop
                    If s.StartsWith("[") Then
                        wasfound = False
                        Exit For
                    End If
                    'Have we found the Setting?
                    If ipos > -1 AndAlso s.Substring(0, ipos).ToUpper = SettingName Then
                        'Then change the current value to Value
                        wasfound = True
                        sArr.Item(j) = SettingName & "=" & Value
                        Exit For
                    End If
                Next
            Else
                'No Section - we need to create it
                found = False
            End If

            'If the Section exists but the Setting doesn't - create the Setting
            If found And Not wasfound Then
                ' A new setting goes directly under the section header, not at the end of the
                ' section.
                sArr.Insert(sPos + 1, SettingName & "=" & Value)
            End If
            'Section is missing completely - create it
            If Not found Then
                ' A missing section is appended at the end of the file.
                sArr.Add("[" & Section & "]")
                sArr.Add(SettingName & "=" & Value)
            End If
            'Write the arraylist back to the file again
            Using sw As New System.IO.StreamWriter(appdir & IniFileName)
                For Each s In sArr
                    sw.WriteLine(s)
                Next
                sw.Flush()
                sw.Close()
            End Using
        Catch ex As System.IO.IOException
            'Could not write the file (hmmph)
            MsgBox("Could not write to INI file.", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub RemoveINISetting(ByVal IniFileName As String, ByVal Section As String, ByVal SettingName As String)
        'Remove a Setting from a given Section.
        Dim s As String
        Dim ipos As Integer 'guess what! yes, =  (for a value)
        Dim sPos As Integer = 0
        Dim j As Integer = 0
        Dim sArr As New ArrayList

        'Read the INI file into an arraylist
        'We have to loop through until ReadLine returns Nothing
        Try
            Dim sr As New System.IO.StreamReader(appdir & IniFileName, True)
            Do
                s = sr.ReadLine
                If s Is Nothing Then Exit Do
                sArr.Add(s)
            Loop
            sr.Close()
            'Find the section
            sPos = sArr.IndexOf("[" & Section & "]")
            'Have we found the section?
            If sPos > -1 Then
                'For each line until the next Section
                For j = sPos + 1 To sArr.Count - 1
                    s = sArr(j)
                    ipos = s.IndexOf("=")
                    'The next section means no setting exists, so exit loop
                    If s.StartsWith("[") Then
                        Exit For
                    End If
                    'Have we found the Setting?
                    If ipos > -1 AndAlso s.Substring(0, ipos).ToUpper = SettingName Then
                        'Then remove it
                        sArr.RemoveAt(j)
                        ' The loop must stop right after RemoveAt: its upper bound was fixed at
                        ' the start, and the removal shifts every later index.
                        Exit For
                    End If
                Next
            End If

            'Write the arraylist back to the file again
            Dim sw As New System.IO.StreamWriter(appdir & IniFileName)
            For Each s In sArr
                sw.WriteLine(s)
            Next
            sw.Close()
        Catch ex As System.IO.IOException
            'Could not write the file (hmmph)
            MsgBox("Could not write to INI file.", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Binary search over a file of fixed-width records sorted by their first KeyLen characters.
    ''' Record m is 1-based and starts at byte (m - 1) * LineLen. LineLen must be the full byte
    ''' length of each record, or the seeks land mid-record.
    ''' </summary>
    Public Function BinFindA(ByVal FileName As String, ByVal Key As String, _
                        ByVal KeyLen As Integer, ByVal LineLen As Integer) As String

        Dim f As System.IO.FileStream  'file descriptor
        Dim m As Integer        'subscript to be tested
        Dim NumEntries As Integer 'number of array entries
        Dim TestLine As String
        Dim TestKey As String

        Dim Buf(LineLen - 1) As Byte
        Try 'open the file
            f = New System.IO.FileStream(FileName, System.IO.FileMode.Open)
            Dim LowBound As Integer = 1
            NumEntries = f.Length / LineLen 'this will work, LineLen must
            'correspond to number of characters
            'per line (use some form of padding
            'if necessary)
            TestKey = Trim(Key) 'no NK in our files leading/trailing blanks
            ' TestKey is cleared so the loop runs at least once. If Key is all blanks, Trim(Key)
            ' is "", the loop is skipped, and the function returns "" rather than "NOT FOUND".
            TestLine = "" : TestKey = ""
            While (LowBound <= NumEntries) And (TestKey <> Trim(Key))
                'the above condition expresses the concept of end of file
                m = ((LowBound + NumEntries) / 2)
                f.Seek((m - 1) * LineLen, 0)
                f.Read(Buf, 0, Buf.Length)
                TestLine = System.Text.Encoding.ASCII.GetString(Buf, 0, Buf.Length)
                TestKey = TestLine.Substring(0, KeyLen).Trim()
                ' Keys are compared with the VB string operators, trimmed on both sides, so the
                ' file must be sorted in the same order those operators use.
                If TestKey < Trim(Key) Then 'search the upper half
                    LowBound = m + 1
                ElseIf TestKey > Trim(Key) Then 'search the lower half
                    NumEntries = m - 1
                End If
            End While
            f.Close()

            If TestKey <> Trim(Key) Then
                TestLine = "NOT FOUND"
            End If

            Return TestLine

        Catch e As System.IO.IOException
            TestLine = "NOT FOUND"
        End Try

        Return TestLine

    End Function

    Public Function BinFindB(ByVal FileName As String, ByVal Key As String, _
                        ByVal KeyLen As Integer, ByVal LineLen As Integer) As String
        Dim f As System.IO.FileStream  'file descriptor
        Dim m As Integer        'subscript to be tested
        Dim NumEntries As Integer 'number of array entries
        Dim TestLine As String
        Dim TestKey As String

        Dim Buf(LineLen - 1) As Byte
        Try 'open the file
            f = New System.IO.FileStream(FileName, System.IO.FileMode.Open)
            Dim LowBound As Integer = 1
            NumEntries = f.Length / LineLen 'this will work, LineLen must
            'correspond to number of characters
            'per line (use some form of padding
            'if necessary)
            TestKey = Trim(Key) 'no NK in our files leading/trailing blanks
            TestLine = "" : TestKey = ""
            ' Same search as BinFindA, but String.Compare with ignoreCase True decides the order
            ' and the match, so it finds keys in files sorted without regard to case.
            While (LowBound <= NumEntries) And (String.Compare(TestKey, Trim(Key), True) <> 0)
                'the above condition expresses the concept of end of file
                m = ((LowBound + NumEntries) / 2)
                f.Seek((m - 1) * LineLen, 0)
                f.Read(Buf, 0, Buf.Length)
                TestLine = System.Text.Encoding.ASCII.GetString(Buf, 0, Buf.Length)
                TestKey = TestLine.Substring(0, KeyLen).Trim()
                ' Only results of exactly 1 and -1 move the bounds.
                Select Case String.Compare(TestKey, Trim(Key), True)
                    Case 1
                        NumEntries = m - 1
                    Case -1
                        LowBound = m + 1
                End Select
            End While
            f.Close()

            If String.Compare(TestKey, Trim(Key), True) <> 0 Then
                TestLine = "NOT FOUND"
            End If

            Return TestLine

        Catch e As System.IO.IOException
            'Data file section probaly corrupt
            TestLine = "NOT FOUND"
            ShowError("Could not search file.", e, MsgBoxStyle.Exclamation)
        End Try

        Return TestLine

    End Function

    ''' <summary>
    ''' Tries the operator-ordered search first and falls back to the case-insensitive one only on
    ''' "NOT FOUND". BinFindA reports nothing on an IOException; only BinFindB shows an error.
    ''' Callers test for the literal "NOT FOUND".
    ''' </summary>
    Public Function BinFind(ByVal FileName As String, ByVal Key As String, _
                       ByVal KeyLen As Integer, ByVal LineLen As Integer) As String

        Dim RetVal As String

        RetVal = BinFindA(FileName, Key, KeyLen, LineLen)
        If RetVal = "NOT FOUND" Then
            RetVal = BinFindB(FileName, Key, KeyLen, LineLen)
        End If
        BinFind = RetVal

    End Function

    ''' <summary>
    ''' The exception text is shown only in debug mode.
    ''' </summary>
    Public Sub ShowError(ByVal message As String, ByVal ex As Exception, ByVal style As MsgBoxStyle)
        If debugMode = True Then message += " " & ex.Message
        MsgBox(message, style)
    End Sub

    Private s1 As String

    Private sPrimary As String
    Private sSecondary As String
    Private sLIC As String
    Private sPCN As String
    Private sUOM As String
    Private sExpDate As String
    Private sBLS As String
    Private sExpHH As String
    Private sQTY As String

    Private iInx As Integer
    Private ccChar As Char
    Private bCombined As Boolean
    Private iLS As Integer

    ''' <summary>
    ''' Reads an HIBC date-flagged field. The first character selects the layout; whatever follows
    ''' the date (and hour) is the lot/batch/serial. The last character is dropped when bCombined is
    ''' set, otherwise the last two. The input must be long enough for the chosen layout, or
    ''' Substring throws.
    ''' </summary>
    Public Sub ParseDate(ByVal sParam As String)

        Dim iLength As Integer
        Dim sDay As String
        Dim sMonth As String
        Dim sYear As String
        Dim iTemp As Integer

        iLength = sParam.Length
        If iLength = 0 Then Exit Sub

        s1 = sParam.Substring(0, 1)

        If s1 = "0" Or s1 = "1" Then
            ' Four characters after the flag are kept and "01" is put in front, giving a
            ' six-character date.
            sExpDate = "01" & sParam.Substring(0, 4)
            If bCombined Then
                sBLS = sParam.Substring(4, iLength - 4 - 1)
            Else
                sBLS = sParam.Substring(4, iLength - 4 - 2)
            End If
        ElseIf s1 = "2" Or s1 = "3" Then
            sExpDate = sParam.Substring(1, 6)
            If bCombined Then
                sBLS = sParam.Substring(7, iLength - 7 - 1)
            Else
                sBLS = sParam.Substring(7, iLength - 7 - 2)
            End If
        ElseIf s1 = "4" Then
            ' The pairs at 5, 3 and 1 are swapped end for end. For example, "4" & "041013" & "08"
            ' gives sExpDate "131004" and sExpHH "08".
            sExpDate = sParam.Substring(5, 2) & sParam.Substring(3, 2) & sParam.Substring(1, 2)
            sExpHH = sParam.Substring(7, 2)
            If bCombined Then
                sBLS = sParam.Substring(9, iLength - 9 - 1)
            Else
                sBLS = sParam.Substring(9, iLength - 9 - 2)
            End If
        ElseIf s1 = "5" Then
            ' A five-digit Julian date becomes DDMMYYYY, so sExpDate is eight characters here but
            ' six in the flag 0-4 branches. For example, with bCombined, "504287ABCK" gives
            ' "13102004" and sBLS "ABC".
            sExpDate = sParam.Substring(1, 5)
            iTemp = ToDateTime(sExpDate).Day
            sDay = iTemp.ToString
            iTemp = ToDateTime(sExpDate).Month
            sMonth = iTemp.ToString
            iTemp = ToDateTime(sExpDate).Year
            sYear = iTemp.ToString
            If sDay.Length < 2 Then sDay = "0" & sDay
            If sMonth.Length < 2 Then sMonth = "0" & sMonth
            sExpDate = sDay & sMonth & sYear
            If bCombined Then
                sBLS = sParam.Substring(6, iLength - 6 - 1)
            Else
                sBLS = sParam.Substring(6, iLength - 6 - 2)
            End If
        ElseIf s1 = "6" Then
            sExpDate = sParam.Substring(1, 5)
            iTemp = ToDateTime(sExpDate).Day
            sDay = iTemp.ToString
            iTemp = ToDateTime(sExpDate).Month
            sMonth = iTemp.ToString
            iTemp = ToDateTime(sExpDate).Year
            sYear = iTemp.ToString
            If sDay.Length < 2 Then sDay = "0" & sDay
            If sMonth.Length < 2 Then sMonth = "0" & sMonth
            sExpDate = sDay & sMonth & sYear
            sExpHH = sParam.Substring(6, 2)
            If bCombined Then
                sBLS = sParam.Substring(8, iLength - 8 - 1)
            Else
                sBLS = sParam.Substring(8, iLength - 8 - 2)
            End If
        ElseIf s1 = "7" Then
            ' Flag 7 carries no date; everything after the flag, less the trailing characters, is
            ' the lot.
            If bCombined Then
                sBLS = sParam.Substring(1, iLength - 1 - 1)
            Else
                sBLS = sParam.Substring(1, iLength - 1 - 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits sSecondary by its lead characters. A digit means a five-character Julian date, which
    ''' is stored without conversion. "$" followed by anything but "$" means a lot only. "$$" means
    ''' a date-flagged field, optionally preceded by a quantity. The input needs at least two
    ''' characters, and three after "$$".
    ''' </summary>
    Public Sub ParseSecondary()

        iLS = sSecondary.Length
        ccChar = sSecondary.Chars(0)

        If ccChar >= "0" And ccChar <= "9" Then ' nn
            sExpDate = sSecondary.Substring(0, 5)
        ElseIf sSecondary.Chars(0) = "$" Then
            If sSecondary.Chars(1) <> "$" Then ' $bls
                If bCombined Then
                    sBLS = sSecondary.Substring(1, iLS - 2)
                Else
                    sBLS = sSecondary.Substring(1, iLS - 3)
                End If
            Else ' $$odtbls
                ' Flags 0-7 go straight to ParseDate, which sees the flag as its first character.
                ccChar = sSecondary.Chars(2)
                If ccChar >= "0" And ccChar <= "7" Then ' $$odtbls
                    ParseDate(sSecondary.Substring(2, iLS - 2))
                End If
                ' "8" is followed by a two-digit quantity, and "9" by a five-digit one; the
                ' date-flagged field starts after the quantity.
                If sSecondary.Chars(2) = "8" Then ' $$8qtyodtbls
                    sQTY = sSecondary.Substring(3, 2)
                    ParseDate(sSecondary.Substring(5, iLS - 5))
                End If
                If sSecondary.Chars(2) = "9" Then ' $$9qtyxxxodtbls
                    sQTY = sSecondary.Substring(3, 5)
                    ParseDate(sSecondary.Substring(8, iLS - 8))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the product code (PCN) of an HIBC barcode. Input shorter than 10 characters is
    ''' returned unchanged, so plain item codes pass through. The first character is dropped without
    ''' being checked.
    ''' </summary>
    Public Function ItemCodeFromHibcc(ByVal sHibc As String) As String

        If sHibc.Length < 10 Then Return sHibc
        ' Every field is module-level state, and ParseSecondary and ParseDate set only the fields
        ' they find. Clearing them here stops values from the previous scan from leaking into this
        ' one.
        sPrimary = "" : sSecondary = "" : sLIC = "" : sPCN = "" : sUOM = ""
        sExpDate = "" : sBLS = "" : sExpHH = "" : sQTY = ""
        bCombined = False

        ' Parse the input -- we can ignore the checksum
        '   But we have to check if all the LIC, PCN, UOM are contained
        '   or the symbols contain SN/YMD/Lot/Exp date as well.
        sHibc = sHibc.Substring(1, sHibc.Length - 1)
        ' A '/' after position 0 marks a combined primary/secondary code. In that case the single
        ' check character sits at the end of the secondary, so the primary loses only its unit of
        ' measure.
        iInx = sHibc.IndexOf("/")
        If iInx > 0 Then
            bCombined = True
            sPrimary = sHibc.Substring(0, iInx)
            sSecondary = sHibc.Substring(iInx + 1, sHibc.Length - sPrimary.Length - 1)
        Else
            ' Without '/', a leading letter means a primary-only code; anything else is taken as a
            ' secondary-only code.
            ccChar = sHibc.Chars(0)
            If (ccChar >= "A" And ccChar <= "Z") Or (ccChar >= "a" And ccChar <= "z") Then
                sPrimary = sHibc
            Else
                sSecondary = sHibc
            End If
        End If

        If sPrimary <> "" Then
            ' The first 4 characters are the LIC, and the character right after the PCN is the
            ' unit of measure. For example, "+A123XYZ1Q" gives LIC "A123", PCN "XYZ", UOM "1" and
            ' check character "Q".
            sLIC = sPrimary.Substring(0, 4)
            If bCombined Then
                sPCN = sPrimary.Substring(4, sPrimary.Length - 4 - 1)
            Else
                sPCN = sPrimary.Substring(4, sPrimary.Length - 4 - 2)
            End If
            sUOM = sPrimary.Substring(4 + sPCN.Length, 1)
        End If

        If sSecondary <> "" Then ParseSecondary()

        ItemCodeFromHibcc = sPCN

    End Function

    ''' <summary>
    ''' Same parse as ItemCodeFromHibcc, but returns the lot (sBLS). The result is "" when the code
    ''' carries no lot, and the input itself when it is shorter than 10 characters.
    ''' </summary>
    Public Function BLSFromHibcc(ByVal sHibc As String) As String

        If sHibc.Length < 10 Then Return sHibc
        sPrimary = "" : sSecondary = "" : sLIC = "" : sPCN = "" : sUOM = ""
        sExpDate = "" : sBLS = "" : sExpHH = "" : sQTY = ""
        bCombined = False

        ' Parse the input -- we can ignore the checksum
        '   But we have to check if all the LIC, PCN, UOM are contained
        '   or the symbols contain SN/YMD/Lot/Exp date as well.
        sHibc = sHibc.Substring(1, sHibc.Length - 1)
        iInx = sHibc.IndexOf("/")
        If iInx > 0 Then
            bCombined = True
            sPrimary = sHibc.Substring(0, iInx)
            sSecondary = sHibc.Substring(iInx + 1, sHibc.Length - sPrimary.Length - 1)
        Else
            ccChar = sHibc.Chars(0)
            If (ccChar >= "A" And ccChar <= "Z") Or (ccChar >= "a" And ccChar <= "z") Then
                sPrimary = sHibc
            Else
                sSecondary = sHibc
            End If
        End If

        If sPrimary <> "" Then
            sLIC = sPrimary.Substring(0, 4)
            If bCombined Then
                sPCN = sPrimary.Substring(4, sPrimary.Length - 4 - 1)
            Else
                sPCN = sPrimary.Substring(4, sPrimary.Length - 4 - 2)
            End If
            sUOM = sPrimary.Substring(4 + sPCN.Length, 1)
        End If

        If sSecondary <> "" Then ParseSecondary()

        BLSFromHibcc = sBLS

    End Function

End Module
