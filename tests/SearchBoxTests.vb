''' <summary>
''' The search box's jobs: start, real-time and full search, autocomplete, clear, show and hide,
''' dragging, the tray menu and the deskbar query.
''' </summary>
Public Class SearchBoxTests

    ''' <summary>
    ''' These are the seven recent "report" files, excluding "old report.txt" and notes.txt. They
    ''' are in the order ListedNames sorts to, so whole arrays compare equal.
    ''' </summary>
    ReadOnly AllRecent() As String = {"budget report.doc", "report mail.eml", "report misc.gdxz", "report page.htm", "report photo.png", "report tune.mp3", "report2026.txt"}

    <Fact>
    Public Sub Start_FirstRunTakesDefaultsAndShowsTheSkinnedSearchBox()
        ' A fresh start removes setlocation, so every value checked below comes from first-run
        ' defaults.
        StartProgram(fresh:=True)
        Assert.True(Directory.Exists(setlocation))
        Assert.True(Settings.NewSettingsFormat)
        Assert.Equal(1000, Settings.MaximumFullResults)
        Assert.Equal("Default", Skin.Name)
        Assert.Equal("Images", FileGroupsTable(".png"))
        Assert.True(CBool(OnUi(Function() MainForm.Visible AndAlso ResultsForm.Visible)))
        ' No suggestion shows, so the box is just the search box rectangle.
        Assert.Equal(Skin.SearchBoxRectangle.Size, CType(OnUi(Function() MainForm.Size), Size))
        Assert.Equal(3, CType(Field(MainForm, "NormalButtons"), Bitmap()).Length)
        ' The query given on the command line ran at the first activation.
        Assert.Equal("", MainForm.comQuery)
    End Sub

    <Fact>
    Public Sub RealTimeSearch_ListsOnlyMatchingFilesAndGrowsTheBoxForAutocomplete()
        StartProgram()
        ' This seeds a suggestion that holds "report", so typing "report" shows it and the box
        ' grows by AutoCompleteRectangle's height.
        AddAutoCompleteValue("report 2026")
        TypeQuery("report")
        Assert.Equal(AllRecent, ListedNames())
        Assert.True(CBool(OnUi(Function() MainForm.boxAuto.Items.Contains("report 2026"))))
        Assert.Equal(Skin.SearchBoxRectangle.Height + Skin.AutoCompleteRectangle.Height, CInt(OnUi(Function() MainForm.Height)))
        ' "zebra" matches no file and no suggestion, so the list empties and the box shrinks back.
        TypeQuery("zebra")
        Assert.Empty(ListedNames())
        Assert.Equal(Skin.SearchBoxRectangle.Height, CInt(OnUi(Function() MainForm.Height)))
    End Sub

    <Fact>
    Public Sub FullSearch_EnterAsksForFullResultsAndRemembersTheQuery()
        StartProgram(fresh:=True)
        ' Seven files match "report", so a cap of 2 on the full search shows in
        ' Engine.Results.Count.
        Settings.MaximumFullResults = 2
        OnUi(Sub() MainForm.txtQuery.Text = "report")
        PressKey(MainForm, "txtQuery_KeyDown", Keys.Enter)
        Assert.True(WaitFor(Function() Engine IsNot Nothing AndAlso Engine.Results IsNot Nothing))
        Assert.Equal(2, Engine.Results.Count)
        ' Enter stores the query for autocomplete, so "rep" later offers "report" first.
        Assert.True(AutoCompleteTable.Contains("report"))
        TypeQuery("rep")
        Assert.Equal("report", OnUi(Function() MainForm.boxAuto.Items(0)))
    End Sub

    <Fact>
    Public Sub Autocomplete_KeysMoveTakeAndDeleteEntries()
        ' The fresh start leaves AutoCompleteTable holding only what this test adds, so index 0 is
        ' "report 2026".
        StartProgram(fresh:=True)
        AddAutoCompleteValue("report 2026")
        AddAutoCompleteValue("report tune")
        TypeQuery("report")
        PressKey(MainForm, "txtQuery_KeyDown", Keys.Down)
        Assert.Equal(0, OnUi(Function() MainForm.boxAuto.SelectedIndex))
        ' Delete removes the selected suggestion from the table itself, not just from the list.
        PressKey(MainForm, "boxAuto_KeyDown", Keys.Delete)
        Assert.False(AutoCompleteTable.Contains("report 2026"))
        ' After the delete, index 0 holds "report tune".
        OnUi(Sub() MainForm.boxAuto.SelectedIndex = 0)
        ' Tab copies the suggestion into the box; the Enter after it runs the search.
        PressKey(MainForm, "boxAuto_KeyDown", Keys.Tab)
        Assert.Equal("report tune", OnUi(Function() MainForm.txtQuery.Text))
        PressKey(MainForm, "boxAuto_KeyDown", Keys.Enter)
        Assert.True(WaitFor(Function() Engine IsNot Nothing AndAlso Engine.Query = "report tune"))
        Assert.True(WaitFor(Function() ListedNames().SequenceEqual({"report tune.mp3"})))
        ' Enter on a suggestion runs the full search alone: no real-time search replaces it.
        Settings.MaximumRealTimeResults = 1
        ' Real-time results are capped at 1, so a real-time search would list one name while the
        ' full search lists seven.
        AddAutoCompleteValue("report")
        TypeQuery("rep")
        OnUi(Sub() MainForm.boxAuto.SelectedIndex = MainForm.boxAuto.Items.IndexOf("report"))
        PressKey(MainForm, "boxAuto_KeyDown", Keys.Enter)
        Assert.True(WaitFor(Function() ListedNames().SequenceEqual(AllRecent)))
        ' The pause gives a late real-time search time to replace the list; it must still hold all
        ' seven.
        Thread.Sleep(1000)
        Assert.Equal(AllRecent, ListedNames())
        ' Settings persists across tests while the program keeps running, so the cap of 1 is
        ' lifted here.
        Settings.MaximumRealTimeResults = 100
    End Sub

    <Fact>
    Public Sub ClearAndEscape_EmptyQueryResultsAndWebLabel()
        StartProgram()
        TypeQuery("report")
        ' Clear empties both the text and the web-search label.
        ClickSkinButton(MainForm, "Clear")
        Assert.Equal("", OnUi(Function() MainForm.txtQuery.Text & ResultsForm.lblSearchWeb.Text))
        Assert.Empty(ListedNames())
        TypeQuery("report")
        ' Escape also clears the status label.
        PressKey(MainForm, "txtQuery_KeyDown", Keys.Escape)
        Assert.Equal("", OnUi(Function() MainForm.txtQuery.Text & ResultsForm.lblSearchWeb.Text & ResultsForm.lblStatus.Text))
        Assert.Empty(ListedNames())
        ' The same text typed again at once searches again.
        OnUi(Sub() MainForm.txtQuery.Text = "report")
        Assert.True(WaitFor(Function() ListedNames().SequenceEqual(AllRecent)))
    End Sub

    <Fact>
    Public Sub ShowHide_CloseTrayClickAndAutoHide()
        StartProgram()
        ' Close hides the windows by opacity; the program keeps running.
        ClickSkinButton(MainForm, "Close")
        Assert.Equal(0.0, OnUi(Function() MainForm.Opacity + ResultsForm.Opacity))
        ' A tray click shows the box again; the box was deactivated, as a click on the tray does.
        OnUi(Sub() ResultsForm.Activate())
        ' The pause lets the deactivation land before the tray click, as in real use.
        Thread.Sleep(500)
        CallPrivate(MainForm, "notify_Click", Nothing, EventArgs.Empty)
        Assert.True(WaitFor(Function() CDbl(OnUi(Function() MainForm.Opacity)) > 0.9))
        ' A tray click while the box is shown hides it again.
        CallPrivate(MainForm, "notify_Click", Nothing, EventArgs.Empty)
        Assert.Equal(0.0, OnUi(Function() MainForm.Opacity))
        ' With "Only show on tray click", another activation leaves it hidden.
        Settings.OnlyShowOnClick = True
        CallPrivate(MainForm, "Form1_Activated", Nothing, EventArgs.Empty)
        Assert.Equal(0.0, OnUi(Function() MainForm.Opacity))
        Settings.OnlyShowOnClick = False
        CallPrivate(MainForm, "Form1_Activated", Nothing, EventArgs.Empty)
        Assert.True(CDbl(OnUi(Function() MainForm.Opacity)) > 0.9)
        ' Auto-hide, when the query is empty and the pointer is elsewhere.
        OnUi(Sub() ResultsForm.Opacity = 0)
        OnUi(Sub() Cursor.Position = New Point(0, 700))
        ' The results window was hidden just before, so only the empty query and the pointer's
        ' place decide the hide.
        CallPrivate(MainForm, "tmrHide_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(0.0, OnUi(Function() MainForm.Opacity))
        ' A last activation shows the box again for the tests that follow.
        CallPrivate(MainForm, "Form1_Activated", Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub Drag_MovesTheBoxKeepsItInSettingsAndButtonsShowHoverAndActive()
        StartProgram()
        Dim start As Point = CType(OnUi(Function() MainForm.Location), Point)
        OnUi(Sub() Cursor.Position = MainForm.PointToScreen(New Point(100, 1)))
        ' Pressing at client point (100, 1) and moving the pointer by (−30, +40) should move the
        ' box by that same offset.
        CallPrivate(MainForm, "Form1_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 100, 1, 0))
        OnUi(Sub() Cursor.Position = New Point(Cursor.Position.X - 30, Cursor.Position.Y + 40))
        CallPrivate(MainForm, "Form1_MouseMove", Nothing, New MouseEventArgs(MouseButtons.Left, 0, 70, 41, 0))
        CallPrivate(MainForm, "Form1_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 70, 41, 0))
        Dim moved As New Point(start.X - 30, start.Y + 40)
        Assert.Equal(moved, OnUi(Function() MainForm.Location))
        ' The test expects the moved location in Settings.SearchBoxRect once a search has run.
        TypeQuery("report")
        Assert.Equal(moved, Settings.SearchBoxRect.Location)

        Dim search As ButtonInfo = Skin.ButtonsSearchBox(0)
        ' The pointer sits 2 px inside the button's corner; a move with no button pressed sets
        ' Hover, and the click then sets Active.
        OnUi(Sub() Cursor.Position = MainForm.PointToScreen(New Point(search.Location.X + 2, search.Location.Y + 2)))
        CallPrivate(MainForm, "Form1_MouseMove", Nothing, New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
        Assert.Equal(ButtonInfo.ButtonState.Hover, search.State)
        ClickSkinButton(MainForm, "Search")
        Assert.Equal(ButtonInfo.ButtonState.Active, search.State)
    End Sub

    <Fact>
    Public Sub TrayMenu_WebsiteAndSettings()
        StartProgram()
        TakeOpened()
        OnUi(Sub() MainForm.MenuItem1.PerformClick())
        Assert.Equal("http://www.jalvevio.com" & vbLf, TakeOpened())
        ' Settings is posted, not invoked, because the dialog runs its own loop; ShownSettings
        ' waits for it before closing it.
        MainForm.BeginInvoke(New MethodInvoker(AddressOf MainForm.MenuItem4.PerformClick))
        OnUi(AddressOf ShownSettings.Close)
    End Sub

    <Fact>
    Public Sub DeskbarQuery_FromThePluginsFileOrTheCommandLineRunsAsDeskbarSearch()
        StartProgram()
        ' This file is how the deskbar plug-in hands over a query; activation reads it, deletes it
        ' and searches for its text.
        File.WriteAllText(Plugins & "gdxdeskbar_query", "report tune")
        CallPrivate(MainForm, "Form1_Activated", Nothing, EventArgs.Empty)
        Assert.False(File.Exists(Plugins & "gdxdeskbar_query"))
        Assert.True(WaitFor(Function() ListedNames().SequenceEqual({"report tune.mp3"})))
        Assert.Equal("report tune", OnUi(Function() MainForm.txtQuery.Text))

        ' comQuery, the command line's query, is taken the same way on activation and is then
        ' emptied.
        MainForm.comQuery = "budget"
        CallPrivate(MainForm, "Form1_Activated", Nothing, EventArgs.Empty)
        Assert.True(WaitFor(Function() ListedNames().SequenceEqual({"budget report.doc"})))
        Assert.Equal("", MainForm.comQuery)
    End Sub

End Class
