''' <summary>
''' The results window's jobs: the list and its filters, the group buttons, opening results, the
''' web search link, the window buttons and tabs, resizing, and what it keeps after a restart.
''' </summary>
Public Class ResultsWindowTests

    ''' <summary>
    ''' A fresh start leaves the known-files list without a ".gdxz" entry, so this run must add one.
    ''' "misc" matches only "report misc.gdxz", by both name and text, which makes Items(0) that
    ''' file.
    ''' </summary>
    <Fact>
    Public Sub List_ShowsNameFolderTypeAndDateAndAddsNewTypesToKnownFiles()
        StartProgram(fresh:=True)
        TypeQuery("misc")
        Dim item As ListViewItem = CType(OnUi(Function() ResultsForm.listResults.Items(0)), ListViewItem)
        Assert.Equal({"report misc.gdxz", "gdx-test-docs", "GDXZ File"}, {item.Text, item.SubItems(1).Text, item.SubItems(2).Text})
        Assert.Equal(File.GetLastWriteTime(Path.Combine(Docs, "report misc.gdxz")).ToString, item.SubItems(3).Text)
        Assert.Equal("1 results shown", OnUi(Function() ResultsForm.lblStatus.Text))
        StopProgram()
        ' StopProgram waits until Main has written its files, so knownFilesLocation can be read
        ' here and must now list the new extension.
        Assert.Contains("<extension>.gdxz</extension>", File.ReadAllText(knownFilesLocation))
    End Sub

    <Fact>
    Public Sub GroupButtons_NarrowTheListByFileGroupsAndImagesShowThumbnails()
        ' Seven results show for "report": every file whose name holds it except "old report.txt".
        ' The date filter that drops that file is the one
        ' Filters_DateDaysAttachedDrivesAndFullPath sets.
        StartProgram()
        TypeQuery("report")
        ClickSkinButton(ResultsForm, "Office")
        Assert.Equal({"budget report.doc"}, ListedNames())
        ClickSkinButton(ResultsForm, "WebEmailChat")
        Assert.Equal({"report page.htm"}, ListedNames())
        ClickSkinButton(ResultsForm, "OtherUnknown")
        Assert.Equal({"report mail.eml", "report misc.gdxz", "report2026.txt"}, ListedNames())
        ClickSkinButton(ResultsForm, "Images")
        Assert.Equal({"report photo.png"}, ListedNames())
        ' Images switches the list to large icons with one thumbnail per image, and All switches
        ' it back to Details.
        Assert.Equal(View.LargeIcon, OnUi(Function() ResultsForm.listResults.View))
        Assert.Equal(1, OnUi(Function() ResultsForm.imgThumbnails.Images.Count))
        ClickSkinButton(ResultsForm, "All")
        Assert.Equal(7, ListedNames().Length)
        Assert.Equal(View.Details, OnUi(Function() ResultsForm.listResults.View))
    End Sub

    <Fact>
    Public Sub Filters_DateDaysAttachedDrivesAndFullPath()
        ' The start is fresh so that filters left on by earlier tests, such as full paths or
        ' attached drives only, do not carry over.
        StartProgram(fresh:=True)
        ' "old report.txt" is dated 100 days back, so a 365-day filter lets it through and a
        ' 30-day filter drops it.
        Settings.DateFilterDays = 365
        TypeQuery("old")
        Assert.Equal({"old report.txt"}, ListedNames())
        Settings.DateFilterDays = 30
        TypeQuery("report")
        Assert.DoesNotContain("old report.txt", ListedNames())
        Settings.ShowFullPath = True
        TypeQuery("misc")
        ' With full paths on, the folder column holds all of Docs, not just "gdx-test-docs" as in
        ' the first test.
        Assert.Equal(Docs, OnUi(Function() ResultsForm.listResults.Items(0).SubItems(1).Text))
        ' With only attached drives shown, a result on no attached drive is left out.
        Settings.ShowOnlyAttachedDriveResults = True
        ' An empty table means no drive counts as attached, so every result is dropped.
        AttachedDrivesTable = New Hashtable
        TypeQuery("report")
        Assert.Empty(ListedNames())
    End Sub

    <Fact>
    Public Sub OpeningResults_DocumentsByPathEmailByCacheOrDefaultAppAndTheWebLink()
        StartProgram(fresh:=True)
        ' This call empties the opener's record, so later calls see only what this test opens;
        ' each opened target ends with vbLf.
        TakeOpened()
        TypeQuery("report2026")
        OnUi(Sub() ResultsForm.listResults.Items(0).Selected = True)
        PressKey(ResultsForm, "listResults_KeyDown", Keys.Enter)
        Assert.Equal(Path.Combine(Docs, "report2026.txt") & vbLf, TakeOpened())
        TypeQuery("lunch")
        OnUi(Sub() ResultsForm.listResults.Items(0).Selected = True)
        CallPrivate(ResultsForm, "listResults_DoubleClick", Nothing, EventArgs.Empty)
        Assert.Contains("/cache&s=", TakeOpened())
        Settings.OpenEmailInDefaultApp = True
        ' The same item is still selected, and with the setting on it opens by its file path
        ' instead.
        CallPrivate(ResultsForm, "listResults_DoubleClick", Nothing, EventArgs.Empty)
        Assert.Equal(Path.Combine(Docs, "report mail.eml") & vbLf, TakeOpened())
        Assert.Equal("Search the Web for lunch", OnUi(Function() ResultsForm.lblSearchWeb.Text))
        CallPrivate(ResultsForm, "lblSearchWeb_LinkClicked", Nothing, Nothing)
        Assert.Equal("http://www.google.com/search?q=lunch" & vbLf, TakeOpened())
    End Sub

    <Fact>
    Public Sub WindowButtonsAndTabs_MaximizeQuitFollowsCloseToTraySettingsTabOpensDialog()
        StartProgram()
        ClickSkinButton(ResultsForm, "Maximize")
        Assert.True(WaitFor(Function() Screen.PrimaryScreen.Bounds.Size.Equals(OnUi(Function() ResultsForm.Size))))
        ' The Settings click is posted, not invoked, because the dialog runs its own loop;
        ' ShownSettings then waits for it.
        ResultsForm.BeginInvoke(New MethodInvoker(Sub() ClickSkinButton(ResultsForm, "Settings")))
        OnUi(AddressOf ShownSettings.Close)
        WaitForSettingsLoop()
        Settings.CloseToTray = True
        ' With CloseToTray on, Quit only hides both windows, at opacity 0, and the UI thread stays
        ' alive.
        ClickSkinButton(ResultsForm, "Quit")
        Assert.Equal(0.0, OnUi(Function() MainForm.Opacity + ResultsForm.Opacity))
        Assert.True(Running)
        Settings.CloseToTray = False
        ' This click is posted like StopProgram's Exit, because it ends the UI thread's loop.
        ResultsForm.BeginInvoke(New MethodInvoker(Sub() ClickSkinButton(ResultsForm, "Quit")))
        Assert.True(WaitFor(Function() Not Running, 20))
    End Sub

    <Fact>
    Public Sub Resize_DraggingTheRightEdgeWidensTheWindowAndColumnWidthsAreKept()
        StartProgram(fresh:=True)
        ' A fixed position keeps the edge and the drag on screen; the pause lets the move settle.
        OnUi(Sub() ResultsForm.Location = New Point(100, 100))
        Thread.Sleep(500)
        Dim bounds As Rectangle = CType(OnUi(Function() ResultsForm.Bounds), Rectangle)
        ' The pointer sits one pixel inside the right edge at mid height, where MouseDown should
        ' pick WindowEdge.Right.
        OnUi(Sub() Cursor.Position = New Point(bounds.Right - 1, bounds.Top + bounds.Height \ 2))
        CallPrivate(ResultsForm, "frmResults_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.Equal(WindowEdge.Right, Field(ResultsForm, "DragEdge"))
        ' The expected width is the pointer's X less Left: Right + 49 − Left = Width + 49,
        ' although the pointer moved 50 px.
        OnUi(Sub() Cursor.Position = New Point(bounds.Right + 49, bounds.Top + bounds.Height \ 2))
        CallPrivate(ResultsForm, "frmResults_MouseMove", Nothing, New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0))
        CallPrivate(ResultsForm, "frmResults_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.Equal(bounds.Width + 49, OnUi(Function() ResultsForm.Width))

        ' StopProgram saves this width, and the restart that is not fresh reads it back into
        ' Settings and the column.
        OnUi(Sub() ResultsForm.listResults.Columns(1).Width = 123)
        StopProgram()
        StartProgram()
        Assert.Equal(123, Settings.ResultsColumns(1))
        Assert.Equal(123, OnUi(Function() ResultsForm.listResults.Columns(1).Width))
    End Sub

End Class
