''' <summary>
''' The settings dialog, GDS detection and control, exit with its files and update check, and the
''' log.
''' </summary>
Public Class SettingsTests

    Function OpenSettings() As frmSettings
        StartProgram()
        ' BeginInvoke queues the menu click on the UI thread and returns at once, so the test
        ' thread is free to wait in ShownSettings for the dialog to appear even if the click
        ' blocks while it is open.
        MainForm.BeginInvoke(New MethodInvoker(AddressOf MainForm.MenuItem4.PerformClick))
        Return ShownSettings()
    End Function

    <Fact>
    Public Sub Dialog_ShowsSettingsAndOkKeepsThemAfterARestart()
        ' A fresh start gives the defaults checked below: 1000 full results, 30 days and the
        ' Default skin.
        StartProgram(fresh:=True)
        Dim dialog As frmSettings = OpenSettings()
        Dim mono As Font = New Font(FontFamily.GenericMonospace, 10)
        OnUi(Sub()
                 Assert.Equal(1000D, dialog.numFull.Value)
                 Assert.Equal("30", dialog.txtDays.Text)
                 Assert.Equal(Settings.SecurityToken, dialog.txtURL.Text)
                 Assert.Equal("Default", dialog.boxSkin.Text)
                 Assert.StartsWith("Google Desktop Extreme Version ", dialog.lblVersion.Text)
                 dialog.numFull.Value = 250
                 dialog.txtDays.Text = "7"
                 dialog.chkFullPath.Checked = True
                 ' As the font dialog's OK does.
                 ResultsForm.listResults.Font = mono
                 dialog.btnOK.PerformClick()
             End Sub)
        ' OK hides the dialog. Stopping and restarting the program then makes the checks read what
        ' was saved, not what is in memory.
        Assert.False(dialog.Visible)
        StopProgram()
        StartProgram()
        ' Comparing arrays checks both values in one assertion, expecting {250, 7} after the
        ' edits.
        Assert.Equal({250, 7}, {Settings.MaximumFullResults, Settings.DateFilterDays})
        Assert.True(Settings.ShowFullPath)
        Assert.Equal("Default", Skin.Name)
        ' Only the family name is compared, and it is read on the UI thread.
        Assert.Equal(mono.FontFamily.Name, OnUi(Function() ResultsForm.listResults.Font.FontFamily.Name))
    End Sub

    <Fact>
    Public Sub Ok_WithANonNumericDateFilterSaysSoSavesNothingAndStaysOpen()
        StartProgram(fresh:=True)
        ' Setting 42 first shows whether OK saved anything: 50 must not replace it, and the date
        ' filter must stay at its default of 30.
        Settings.MaximumFullResults = 42
        Dim dialog As frmSettings = OpenSettings()
        OnUi(Sub()
                 dialog.numFull.Value = 50
                 dialog.txtDays.Text = "week"
             End Sub)
        ' The click goes through BeginInvoke because its message box blocks the UI thread until
        ' AnswerMessageBox closes it from the test thread.
        dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.btnOK.PerformClick))
        Assert.Contains("number of days", AnswerMessageBox(DialogResult.OK))
        Assert.Equal({42, 30}, {Settings.MaximumFullResults, Settings.DateFilterDays})
        ' The dialog stays open and still holds the typed 50.
        Assert.True(CBool(OnUi(Function() dialog.Visible AndAlso dialog.numFull.Value = 50)))
        ' OK left the dialog open, so it is closed here.
        OnUi(AddressOf dialog.Close)
    End Sub

    <Fact>
    Public Sub ClearResetLogAndLinks_AskFirstReadTheRegistryShowTheLogAndOpenPages()
        StartProgram(fresh:=True)
        ' Logging makes "Loading settings" appear in the log tab. The empty token lets the reset
        ' show a change. TakeOpened empties the list of pages opened so far.
        Settings.EnableLogging = True
        AddAutoCompleteValue("report")
        Settings.SecurityToken = ""
        TakeOpened()
        Dim dialog As frmSettings = OpenSettings()
        OnUi(Sub() dialog.TabControl1.SelectedTab = dialog.tabSearch)
        dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.btnClear.PerformClick))
        ' Answering No must leave the single autocomplete value in place.
        Assert.Equal("Are you sure?", AnswerMessageBox(DialogResult.No))
        Assert.Equal(1, AutoCompleteTable.Count)
        dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.btnClear.PerformClick))
        AnswerMessageBox(DialogResult.Yes)
        ' WaitFor polls, since the clear may finish after the box has closed.
        Assert.True(WaitFor(Function() AutoCompleteTable.Count = 0))
        OnUi(Sub()
                 dialog.btnResetURL.PerformClick()
                 Assert.Equal(GetSecurityToken(), dialog.txtURL.Text)
                 Assert.Contains("Loading settings", dialog.txtLog.Text)
                 ' PerformClick does nothing on a button that cannot be selected, so the tab
                 ' holding each button is shown first.
                 dialog.TabControl1.SelectedTab = dialog.tabAbout
                 dialog.btnPayPal.PerformClick()
                 dialog.TabControl1.SelectedTab = dialog.tabPartners
                 dialog.btnEmusic.PerformClick()
                 ' Help also closes the dialog, as its DialogResult says.
                 dialog.btnHelp.PerformClick()
             End Sub)
        ' Opened pages come back one per line, in click order: the PayPal page, then the partner
        ' page, then the help file.
        Dim opened() As String = TakeOpened().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.StartsWith("https://www.paypal.com/", opened(0))
        Assert.StartsWith("http://service.bfast.com/", opened(1))
        Assert.Equal(appLocation & "gdx_help.htm", opened(2))
    End Sub

    <Fact>
    Public Sub Gds_DetectedStartedWhenNeededAndQuitOnExit()
        StartProgram()
        Assert.True(IsGDSRunning())
        Settings.EnableLogging = True
        Settings.AutoStartGDS = False
        ' With auto-start off, activating the main form only notices that GDS has stopped and
        ' writes a log line containing a tab and this process's name.
        KillGDS()
        CallPrivate(MainForm, "Form1_Activated", Nothing, EventArgs.Empty)
        Assert.False(GDSisRunning)
        Assert.Contains(vbTab & Process.GetCurrentProcess.ProcessName, log)
        Settings.AutoStartGDS = True
        ' With auto-start on, the same activation starts GDS. WaitFor polls until it is running.
        CallPrivate(MainForm, "Form1_Activated", Nothing, EventArgs.Empty)
        Assert.True(WaitFor(AddressOf IsGDSRunning))
        TypeQuery("budget")
        Assert.Equal({"budget report.doc"}, ListedNames())
        ' With QuitGDSOnExit set, stopping the program must leave no GoogleDesktop process.
        Settings.QuitGDSOnExit = True
        StopProgram()
        Assert.Empty(Process.GetProcessesByName("GoogleDesktop"))
    End Sub

    <Fact>
    Public Sub Exit_WritesTablesSettingsAndLogAndASecondStartReadsThem()
        StartProgram(fresh:=True)
        Settings.EnableLogging = True
        Settings.MaximumDeskbarResults = 321
        AddAutoCompleteValue("report 2026")
        TypeQuery("misc")
        ' Deleting the logs folder means exit writes exactly one file there, which logs.Single
        ' relies on.
        If Directory.Exists(appLocation & "logs") Then Directory.Delete(appLocation & "logs", True)
        StopProgram()
        For Each f As String In {knownFilesLocation, fileGroupLocation, autoCompleteLocation, settingsLocation}
            Assert.True(File.Exists(f), f)
        Next
        Dim logs() As String = Directory.GetFiles(appLocation & "logs")
        Assert.Contains("Ending log", File.ReadAllText(logs.Single))
        ' A second start must load the saved settings and autocomplete table.
        StartProgram()
        Assert.Equal(321, Settings.MaximumDeskbarResults)
        Assert.True(AutoCompleteTable.Contains("report 2026"))
    End Sub

    <Fact>
    Public Sub UpdateCheck_OffersANewerVersionOnceAndNotTheSameVersion()
        StartProgram(fresh:=True)
        ' The stub server is started to report version 9.9.9 on port 8642. The sleep gives it time
        ' to start listening.
        Dim server As Process = Process.Start("mono", """" & Root & "/stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe"" 9.9.9 8642")
        Try
            Thread.Sleep(1500)
            TakeOpened()
            ' A last check 15 days ago makes the check due. After it runs, the date is set to
            ' today.
            Settings.LastUpdateCheck = Today.AddDays(-15)
            MainForm.BeginInvoke(New MethodInvoker(AddressOf RunAutomaticUpdates))
            Assert.Contains("version 9.9.9", AnswerMessageBox(DialogResult.Yes))
            Assert.Equal("http://www.gdx-updates.example/downloads.htm" & vbLf, TakeOpened())
            Assert.Equal(Today, Settings.LastUpdateCheck)

            ' Answering No sets SkipVersion, so the next check offers nothing for the same
            ' version.
            Settings.LastUpdateCheck = Today.AddDays(-15)
            MainForm.BeginInvoke(New MethodInvoker(AddressOf RunAutomaticUpdates))
            AnswerMessageBox(DialogResult.No)
            Assert.True(WaitFor(Function() Settings.SkipVersion))
            Settings.LastUpdateCheck = Today.AddDays(-15)
            ' Here the check runs synchronously on the UI thread, so any message box would already
            ' be open when the call returns.
            OnUi(AddressOf RunAutomaticUpdates)
            Assert.Null(OpenForm(Function(f) f.GetType.Name.Contains("MessageBox")))
        Finally
            server.Kill()
        End Try
        ' Now the server reports the program's own version, and SkipVersion is cleared, so only
        ' the equal version keeps the box away.
        server = Process.Start("mono", """" & Root & "/stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe"" " & Application.ProductVersion & " 8642")
        Try
            Thread.Sleep(1500)
            Settings.SkipVersion = False
            OnUi(AddressOf RunAutomaticUpdates)
            Assert.Null(OpenForm(Function(f) f.GetType.Name.Contains("MessageBox")))
        Finally
            server.Kill()
        End Try
    End Sub

End Class
