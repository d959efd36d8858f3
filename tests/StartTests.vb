''' <summary>Start, Setup and Exit from the main window.</summary>
Public Class StartTests

    <Test()>
    Public Sub StartWarnsOfBlankSiteAndShowsTransferLinksWithRF()
        ' With a blank SITE and RFCOMMS YES, the warning has to be answered before the window can
        ' finish loading.
        SetIni("SITE", "", "RFCOMMS", "YES")
        Dialogs.Answer("OK")
        Dim main As frmMain0 = StartMain()
        Equal("Set the SITE for this PDA", Dialogs.Messages.FirstOrDefault(), "warning")
        ' With RF on, the transfer link shows on each of the three tabs and Receive Lookup Files
        ' is enabled.
        Check(main.lbXfer.Visible, "transfer link shown")
        main.tcMain.SelectedIndex = 1
        Check(main.lbXfer1.Visible, "Theatre transfer link shown")
        main.tcMain.SelectedIndex = 2
        Check(main.lbXfer3.Visible, "Administration transfer link shown")
        Check(main.lbReceiveFiles.Enabled, "Receive Lookup Files enabled")
        Equal(Format(Now, "dd/MM/yyyy"), main.lbDateTime.Text, "date label")
        ' The label is cleared and the tab switched away and back, which shows that a tab change
        ' rewrites the date.
        main.lbDateTime.Text = ""
        main.tcMain.SelectedIndex = 1
        main.tcMain.SelectedIndex = 0
        Equal(Format(Now, "dd/MM/yyyy"), main.lbDateTime.Text, "date label after tab change")
        Equal(3, main.tcMain.TabPages.Count, "tabs")
    End Sub

    <Test()>
    Public Sub StartWithSiteAndNoRFHidesTransferLinks()
        SetIni("SITE", "GENERAL", "RFCOMMS", "NO")
        Dim main As frmMain0 = StartMain()
        ' Once a SITE is set, no warning is shown at all.
        Equal(0, Dialogs.Messages.Count, "messages")
        main.tcMain.SelectedIndex = 2
        Check(Not main.lbXfer3.Visible, "transfer link hidden")
        Check(Not main.lbReceiveFiles.Enabled, "Receive Lookup Files disabled")
    End Sub

    <Test()>
    Public Sub StartWithoutIniSaysSoAndCloses()
        ' Settings an earlier start read: Load must not go on to read them again.
        General.find_data_dir("telmetor.net")
        General.NORVATECIni = New General.NORVATECIniRecord
        ' With the INI gone, Load shows the single termination message and disposes the window.
        File.Delete(AppDir & "NORVATEC.INI")
        Dialogs.Answer("OK")
        Dim main As New frmMain0
        Try
            main.Show()
        Catch ex As ObjectDisposedException
            ' Mono's Show goes on with the form that Application.Exit disposed during its Load.
        End Try
        Equal("Could not find TelmeTor.NET data directory! Please re-install TelmeTor.NET. Application will now terminate.", Dialogs.Messages.Single(), "message")
        Check(main.IsDisposed, "main window closed")
    End Sub

    <Test()>
    Public Sub SetupRefusesWrongSystemPassword()
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        main.tcMain.SelectedIndex = 2
        ' A wrong system password ends Setup with a message instead of the setup screen.
        Dialogs.Type(Of FrmInputBox)("wrong")
        Dialogs.Answer("OK")
        main.lbSetup.PerformClick()
        ' FirstOrDefault gives Nothing when no message was shown, so the check fails instead of
        ' throwing.
        Equal("Password incorrect!", Dialogs.Messages.FirstOrDefault(), "message")
    End Sub

    <Test()>
    Public Sub SetupOKWritesChangedFieldsToIni()
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        main.tcMain.SelectedIndex = 2
        Dialogs.Type(Of FrmInputBox)("1234")
        ' Each changed field is read back from the INI after OK; the unchecked RF box is stored as
        ' NO.
        Dialogs.Do(Of frmSetup)(Sub(f)
                                    f.txtFTPPort.Text = "2200"
                                    f.txtUnitID.Text = "U0042"
                                    f.cmbSite.SelectedItem = "NORTH"
                                    f.chkRF.Checked = False
                                    Dialogs.Press(f.cmdOK)
                                End Sub)
        main.lbSetup.PerformClick()
        Equal("2200", ReadIni("FTP PORT"), "FTP PORT")
        Equal("U0042", ReadIni("UNIT ID"), "UNIT ID")
        Equal("NORTH", ReadIni("SITE"), "SITE")
        Equal("NO", ReadIni("RFCOMMS"), "RFCOMMS")
        ' Turning RF off takes effect on the main window straight away.
        Check(Not main.lbXfer.Visible, "transfer links follow RF")
    End Sub

    <Test()>
    Public Sub ExitWithWrongPasswordKeepsRunning()
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        ' Yes confirms the exit question, after which the password box opens.
        Dialogs.Answer("Yes")
        ' The on-screen keyboard button calls the handheld's system library.
        Dialogs.Do(Of FrmInputBox)(Sub(f)
                                       Dialogs.Press(f.btnSip)
                                       Dialogs.Press(f.btnSip)
                                   End Sub)
        Dialogs.Type(Of FrmInputBox)("wrong")
        Dialogs.Answer("OK")
        main.ButtonEx1.PerformClick()
        Equal("Password incorrect!", Dialogs.Messages.LastOrDefault(), "message")
        ' A wrong password leaves the window shown and not disposed.
        Check(main.Visible AndAlso Not main.IsDisposed, "main window still open")
    End Sub

End Class
