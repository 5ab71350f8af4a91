<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as Module1.Main runs it, on a UI thread of its own, against the GDS stand-in
''' serving a folder of test files. Tests act on the UI thread through OnUi.
''' </summary>
Public Module Harness

    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(Harness).Assembly.Location), "..", "..", "..", ".."))
    Public ReadOnly Docs As String = Path.Combine(Path.GetTempPath(), "gdx-test-docs")
    Public ReadOnly Opened As String = Environment.GetEnvironmentVariable("GDX_OPENED")
    Public ReadOnly Plugins As String = "/Google/Plugins/"
    Dim UiThread As Thread

    ''' <summary>
    ''' The GDS stand-in on port 4665, serving Docs: files for "report" in each group, one old file
    ''' and one that matches nothing.
    ''' </summary>
    Public Sub StartGds()
        If Process.GetProcessesByName("GoogleDesktop").Length > 0 Then Exit Sub
        If Not Directory.Exists(Docs) Then
            Directory.CreateDirectory(Docs)
            File.WriteAllText(Path.Combine(Docs, "report2026.txt"), "Quarterly report 2026 for the board")
            File.WriteAllText(Path.Combine(Docs, "budget report.doc"), "budget")
            File.WriteAllText(Path.Combine(Docs, "report tune.mp3"), "music")
            File.WriteAllText(Path.Combine(Docs, "report page.htm"), "<html>page</html>")
            File.WriteAllText(Path.Combine(Docs, "report mail.eml"), "Subject: lunch")
            File.WriteAllText(Path.Combine(Docs, "report misc.gdxz"), "misc")
            File.WriteAllText(Path.Combine(Docs, "old report.txt"), "from last year")
            File.SetLastWriteTime(Path.Combine(Docs, "old report.txt"), Date.Now.AddDays(-100))
            File.WriteAllText(Path.Combine(Docs, "notes.txt"), "nothing to see")
            Using bmp As New Bitmap(32, 32)
                bmp.Save(Path.Combine(Docs, "report photo.png"), Imaging.ImageFormat.Png)
            End Using
        End If
        Process.Start(Path.Combine(Root, "stubs/GoogleDesktop/bin/Debug/net48/GoogleDesktop.exe"), """" & Docs & """ /port:4665")
        ' Read without GetSecurityToken, which shows a message box while the key is missing.
        Assert.True(WaitFor(Function()
                                Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Google\Google Desktop\API\")
                                If key Is Nothing Then Return False
                                Dim url As String = CStr(key.GetValue("search_url", ""))
                                key.Close()
                                Return url.Contains(":4665/")
                            End Function))
    End Sub

    Public ReadOnly Property Running() As Boolean
        Get
            Return UiThread IsNot Nothing AndAlso UiThread.IsAlive
        End Get
    End Property

    ''' <summary>
    ''' Starts the program unless it runs; fresh: after the per-user folder is removed, as at a
    ''' first start.
    ''' </summary>
    Public Sub StartProgram(Optional ByVal fresh As Boolean = False)
        StartGds()
        If Running AndAlso Not fresh Then Exit Sub
        StopProgram()
        If fresh AndAlso Directory.Exists(setlocation) Then Directory.Delete(setlocation, True)
        MainForm = Nothing
        SettingsForm = Nothing
        UiThread = New Thread(Sub()
                                  ' Mono's WindowsFormsSynchronizationContext posts through one control made
                                  ' on the first UI thread; a later run of Main needs one of its own.
                                  Dim invoker As New Control
                                  invoker.CreateControl()
                                  GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, invoker)
                                  Module1.Main()
                                  ' The process would end here; the results window goes with it.
                                  ResultsForm.Dispose()
                              End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Assert.True(WaitFor(Function() MainForm IsNot Nothing AndAlso MainForm.IsHandleCreated AndAlso MainForm.Visible))
        ' The first activation runs the query of the command line, here the test runner's.
        Assert.True(WaitFor(Function() MainForm.comQuery = ""))
    End Sub

    ''' <summary>
    ''' Exits as the tray menu's Exit does, and waits for Main to write its files.
    ''' </summary>
    Public Sub StopProgram()
        If Not Running Then Exit Sub
        WaitForSettingsLoop()
        MainForm.BeginInvoke(New MethodInvoker(AddressOf MainForm.MenuItem2.PerformClick))
        Assert.True(UiThread.Join(20000))
    End Sub

    Public Function OnUi(ByVal f As Func(Of Object)) As Object
        Return MainForm.Invoke(f)
    End Function

    Public Sub OnUi(ByVal a As Action)
        MainForm.Invoke(a)
    End Sub

    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > limit Then Return False
            Thread.Sleep(50)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Calls a form's private event handler or method on the UI thread, as its event would.
    ''' </summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = target.GetType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return OnUi(Function() m.Invoke(target, args))
    End Function

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

    Public Sub PressKey(ByVal target As Object, ByVal handler As String, ByVal key As Keys)
        CallPrivate(target, handler, Nothing, New KeyEventArgs(key))
    End Sub

    ''' <summary>
    ''' Clicks a skin button: the pointer is put on its middle and the form's Click handler runs.
    ''' </summary>
    Public Sub ClickSkinButton(ByVal frm As Form, ByVal name As String)
        Dim buttons As ButtonCollection = If(frm Is MainForm, Skin.ButtonsSearchBox, Skin.Buttons)
        For Each b As ButtonInfo In buttons
            If b.Name = name Then
                OnUi(Sub()
                         Dim x As Integer = b.Location.X
                         If b.Anchor = AnchorStyles.Right Then x = frm.ClientSize.Width - x
                         Dim center As New Point(x + b.Size.Width \ 2, b.Location.Y + b.Size.Height \ 2)
                         ' A control over the button's center would take a user's click.
                         Assert.Null(frm.GetChildAtPoint(center))
                         Cursor.Position = frm.PointToScreen(center)
                     End Sub)
                CallPrivate(frm, frm.Name & "_Click", Nothing, EventArgs.Empty)
                Exit Sub
            End If
        Next
        Throw New ArgumentException(name)
    End Sub

    ''' <summary>
    ''' Answers the message box that the program shows, and returns its text.
    ''' </summary>
    Public Function AnswerMessageBox(ByVal answer As DialogResult) As String
        Dim box As Form = Nothing
        Assert.True(WaitFor(Function()
                                box = OpenForm(Function(f) f.GetType.Name.Contains("MessageBox"))
                                Return box IsNot Nothing
                            End Function))
        Dim text As String = CStr(Field(box, "msgbox_text"))
        OnUi(Sub() box.DialogResult = answer)
        Return text
    End Function

    ''' <summary>
    ''' The settings dialog once it is shown; before its handle exists, its Invoke would run on the
    ''' caller's thread.
    ''' </summary>
    Public Function ShownSettings() As frmSettings
        Assert.True(WaitFor(Function() SettingsForm IsNot Nothing AndAlso SettingsForm.Visible))
        Assert.True(CBool(OnUi(Function() SettingsForm.IsHandleCreated)))
        Return SettingsForm
    End Function

    ''' <summary>
    ''' Waits until the settings dialog's own message loop has ended: an Exit taken by that loop
    ''' would end only it.
    ''' </summary>
    Public Sub WaitForSettingsLoop()
        Assert.True(WaitFor(Function() SettingsForm Is Nothing OrElse Not SettingsForm.IsHandleCreated))
    End Sub

    Public Function OpenForm(ByVal match As Func(Of Form, Boolean)) As Form
        Try
            For Each f As Form In Application.OpenForms
                If match(f) Then Return f
            Next
        Catch ex As InvalidOperationException
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' What the stand-in opener was asked to open since the last call.
    ''' </summary>
    Public Function TakeOpened() As String
        Thread.Sleep(500)
        If Not File.Exists(Opened) Then Return ""
        Dim text As String = File.ReadAllText(Opened)
        File.Delete(Opened)
        Return text
    End Function

    ''' <summary>
    ''' Types a query as a user does and waits for the real-time search to list its results.
    ''' </summary>
    Public Sub TypeQuery(ByVal query As String)
        ' As a user does: the box is emptied first, and the query typed after a pause.
        OnUi(Sub() MainForm.txtQuery.Text = "")
        Thread.Sleep(600)
        OnUi(Sub() ResultsForm.lblStatus.Text = "")
        OnUi(Sub() MainForm.txtQuery.Text = query)
        Assert.True(WaitFor(Function() Engine IsNot Nothing AndAlso Engine.Query = query AndAlso CStr(OnUi(Function() ResultsForm.lblStatus.Text)).EndsWith("results shown")))
    End Sub

    Public Function ListedNames() As String()
        Return CType(OnUi(Function() ResultsForm.listResults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray()), String())
    End Function

End Module
