''' <summary>Transmit All Data and Receive Lookup Files against the FTP server that run.sh starts.</summary>
Public Class TransferTests

    Private ReadOnly server As String = Environment.GetEnvironmentVariable("TELMETOR_FTP_DIR")

    Private Function StartOnline(ByVal password As String) As frmMain0
        ' The server folder is emptied so that the file checks see only this test's upload.
        For Each f As String In Directory.GetFiles(server)
            File.Delete(f)
        Next
        ' UNIT ID U07 appears in the uploaded name, and the password decides whether the transfer
        ' goes through.
        SetIni("SITE", "GENERAL", "RFCOMMS", "YES", "UNIT ID", "U07", "REMOTE HOST", "127.0.0.1",
               "FTP PORT", Environment.GetEnvironmentVariable("TELMETOR_FTP_PORT"), "USERNAME", "telmetor", "PASSWORD", password)
        Return StartMain()
    End Function

    <Test()>
    Public Sub TransmitUploadsScannedFileUnderDatNameAndDeletesIt()
        Dim main As frmMain0 = StartOnline("telmetor")
        File.WriteAllText(DataDir & "scanned.dat", "type=A||serialno=1||" & vbCrLf)
        Dim status As String = Nothing
        Dim progress As Integer
        Dialogs.Do(Of FrmTransfer)(Sub(f)
                                       ' Status and progress are read while the transfer screen is
                                       ' showing, before OK closes it.
                                       status = f.lblStatus.Text
                                       progress = f.pbProgress.Value
                                       Dialogs.Press(f.cmdOK)
                                   End Sub)
        Dialogs.Press(main.lbXfer)
        Equal("Transfer successful.", status, "status")
        Equal(100, progress, "progress")
        Dim sent() As String = Directory.GetFiles(server)
        Equal(1, sent.Length, "files on the server")
        ' The name must be SCAN, the unit ID, 14 digits and .dat, and the content must arrive
        ' unchanged.
        Check(Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(sent(0)), "^SCANU07\d{14}\.dat$"), "name " & sent(0))
        Equal("type=A||serialno=1||" & vbCrLf, File.ReadAllText(sent(0)), "content")
        Check(Not File.Exists(DataDir & "scanned.dat"), "local file deleted")
    End Sub

    <Test()>
    Public Sub TransmitWithNoDataOrWrongPasswordSendsNothing()
        Dim main As frmMain0 = StartOnline("wrong")
        Dim status As New List(Of String)
        ' Two callbacks are set up, one for each transfer screen that the two presses bring up, in
        ' order.
        For i As Integer = 1 To 2
            Dialogs.Do(Of FrmTransfer)(Sub(f)
                                           status.Add(f.lblStatus.Text)
                                           Dialogs.Press(f.cmdOK)
                                       End Sub)
        Next
        ' The first press finds no scanned.dat; the second has data but a wrong password, so the
        ' file stays.
        Dialogs.Press(main.lbXfer)
        File.WriteAllText(DataDir & "scanned.dat", "type=A||" & vbCrLf)
        Dialogs.Press(main.lbXfer)
        Equal("No data to send!|Error transferring data. ", String.Join("|", status), "status")
        Check(File.Exists(DataDir & "scanned.dat"), "local file kept")
        Equal(0, Directory.GetFiles(server).Length, "files on the server")
    End Sub

    <Test()>
    Public Sub ReceiveLookupFilesFetchesEachFileAndReportsMissingOnes()
        Dim main As frmMain0 = StartOnline("telmetor")
        For Each name As String In FrmTransfer.downloadFiles
            ' Every lookup file except stockid.txt is put on the server, so that one is reported
            ' as missing.
            If name <> "stockid.txt" Then File.WriteAllText(Path.Combine(server, name), "fresh " & name & vbCrLf)
        Next
        main.tcMain.SelectedIndex = 2
        ' Yes allows the overwrite, OK dismisses the missing-file notice and Cancel declines the
        ' retry.
        Dialogs.Answer("Yes")
        Dialogs.Answer("OK")
        Dialogs.Answer("Cancel")
        main.lbReceiveFiles.PerformClick()
        Equal("Overwrite existing files?|File stockid.txt not available for transfer|Error in transfer! Try again?", String.Join("|", Dialogs.Messages), "messages")
        ' Read under the names the program reads them by: each download replaces the old file.
        Dim readNames() As String = {"stores.txt", "stercomb.txt", "EqpTask.txt", "operator.txt", "product.txt", "sites.txt", "discreason.txt"}
        ' readNames pairs by index with the first seven entries of downloadFiles.
        For i As Integer = 0 To readNames.Length - 1
            Equal("fresh " & FrmTransfer.downloadFiles(i) & vbCrLf, File.ReadAllText(DataDir & readNames(i)), readNames(i))
        Next
        Check(File.ReadAllText(DataDir & "stockid.txt").StartsWith("ST01"), "the missing file leaves the local one")
    End Sub

End Class
