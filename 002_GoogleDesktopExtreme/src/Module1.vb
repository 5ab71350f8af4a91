' Runs the application's startup and shutdown sequence and holds the shared state, file paths and
' helper routines the forms use. Main creates a per-user folder beside the executable and loads
' settings. It then loads known file types, autocomplete entries and file groups into module-level
' Hashtables, loads the skin, builds and skins the results and main forms, and enters the message
' loop. When the main form closes it writes the three tables back, runs the update check, saves
' settings and writes the log. Each persisted table has a Load/Write pair using a hand-built
' layout of <entry> blocks, read back by plain string scanning with ExtractValue rather than an
' XML parser. The remaining routines hit-test skin buttons and window edges, read GDS registry
' values, and start, detect or end GDS processes.
Imports Microsoft.Win32
Imports System.Threading
Imports System.IO
Imports System.Reflection

Module Module1
    ''' <summary>
    ''' Path.DirectorySeparatorChar is a Char, held here as a one-character String so it
    ''' concatenates directly into the path strings below.
    ''' </summary>
    Public DirChar As String = Path.DirectorySeparatorChar
    ''' <summary>
    ''' Folder of the running assembly with a trailing separator; every other path in the module is
    ''' built by appending to it, so that trailing separator must stay.
    ''' </summary>
    Friend appLocation As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Per-user subfolder named after the current user name, so each account on the machine gets
    ''' separate settings and tables; Main creates it before anything is read or written there.
    ''' </summary>
    Friend setlocation As String = appLocation & Environment.UserName & DirChar
    ''' <summary>
    ''' All four data files live in the per-user folder; they are read in Main at startup and all
    ''' four are written back after the main form closes.
    ''' </summary>
    Friend knownFilesLocation As String = setlocation & "knownfiles.xml"
    Friend fileGroupLocation As String = setlocation & "filegroups.xml"
    Friend autoCompleteLocation As String = setlocation & "autocomplete.xml"
    Friend settingsLocation As String = setlocation & "settings.xml"

    ''' <summary>
    ''' Full path of the log file, fixed by the first UpdateLog call that runs with logging enabled
    ''' and used by SaveLog at exit.
    ''' </summary>
    Friend LogFile As String
    ''' <summary>
    ''' Any object can be a SyncLock target; this one string instance is the shared lock that lets
    ''' only one OnSearchComplete run at a time.
    ''' </summary>
    Private lock As String = "locked"
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on OnSearchComplete receives SearchComplete from
    ''' whichever engine is assigned here.
    ''' </summary>
    Friend WithEvents Engine As SearchEngine
    ''' <summary>
    ''' In-memory log lines, grown one element per UpdateLog call and written to disk only by
    ''' SaveLog.
    ''' </summary>
    Friend log() As String
    Friend MainForm As Form1
    Friend ResultsForm As frmResults
    Friend SettingsForm As frmSettings
    ''' <summary>
    ''' Extension-to-description map; Nothing when knownfiles.xml is missing, holds no entry or
    ''' cannot be read, in which case WriteKnownFileTypes writes nothing at exit.
    ''' </summary>
    Friend KnownFilesTable As Hashtable
    ''' <summary>
    ''' Extension-to-group-name map; the group names match the Name of the Group buttons built in
    ''' CreateSkin.
    ''' </summary>
    Friend FileGroupsTable As Hashtable
    ''' <summary>
    ''' Only the keys carry data: each stored autocomplete string is a key with a Nothing value.
    ''' </summary>
    Friend AutoCompleteTable As Hashtable
    Friend AttachedDrivesTable As Hashtable
    Friend GDSisRunning As Boolean
    Friend Skin As SkinInfo
    Friend Settings As SettingsInfo

    ''' <summary>
    ''' Result type of MouseEdgeLocation; Inside and Outside mean the point is not within the border
    ''' band of any edge.
    ''' </summary>
    Enum WindowEdge
        Inside
        Outside
        Top
        Right
        Bottom
        Left
    End Enum

    ''' <summary>
    ''' Order matters here: Settings must be assigned before the first UpdateLog, because UpdateLog
    ''' reads Settings.EnableLogging. The clockit calls only time the steps, and their return values
    ''' are discarded.
    ''' </summary>
    Sub Main()
        ' The first call only records a start time and returns 0; each later call returns the
        ' seconds elapsed since the one before.
        clockit()

        'load or create the settings (if new version, set up defaults)
        If Not Directory.Exists(setlocation) Then
            ' Must exist before the exit writes, because FileStream with FileMode.Create does not
            ' create missing folders.
            Directory.CreateDirectory(setlocation)
        End If

        Settings = SettingsInfo.DeserializeSettings(settingsLocation)
        ' Settings without the NewSettingsFormat flag are replaced wholesale by the defaults, not
        ' merged with what was loaded.
        If Settings.NewSettingsFormat = False Then
            Settings = SettingsInfo.DefaultSettings
        End If
        ' Runs after the default substitution, so it compares LastVersion on whichever settings
        ' object is now in use.
        CheckVersionChanges()

        'settings are loaded, set up the log
        UpdateLog("Starting log: " & Date.Now.ToLongDateString & " " & Date.Now.ToLongTimeString)

        'create known file types dictionary
        clockit()
        ' A Nothing result is allowed here: the matching write step at exit skips a Nothing table.
        KnownFilesTable = LoadKnownFileTypes(knownFilesLocation)

        'create autocomplete dictionary
        clockit()
        AutoCompleteTable = LoadAutoComplete(autoCompleteLocation)

        'create file groups dictionary
        clockit()
        ' The flag is read on the settings as they stand after the default substitution; it
        ' decides whether saved groups are loaded or the built-in defaults are used.
        If Settings.NewSettingsFormat = False Then
            FileGroupsTable = LoadDefaultFileGroups()
        Else
            FileGroupsTable = LoadFileGroups(fileGroupLocation)
        End If

        'load initial skin
        clockit()
        Skin = SkinInfo.DeserializeSkin(Settings.SkinFilename)

        'initialize the results form to preload it
        clockit()
        ' The results form is created and skinned now, but fully transparent, hidden and off the
        ' taskbar, so showing it after a search does not pay the construction cost.
        ResultsForm = New frmResults
        ResultsForm.Opacity = 0
        ResultsForm.ShowInTaskbar = False
        ResultsForm.Visible = False
        clockit()
        ResultsForm.LoadSkin(Skin)
        clockit()

        'initialize the main form
        MainForm = New Form1
        ' Skinned before Application.Run so the form's first paint already uses the skin.
        MainForm.LoadSkin(Skin)

        'reduce memory usage
        ManageMemory()

        'set the query box if any is passed to the program
        Try
            ' Command() returns the raw command-line text after the executable name as one string;
            ' a non-empty value is placed in the main form's query box before the form shows.
            Dim q As String = Command()
            If q <> "" Then MainForm.comQuery = q
        Catch ex As Exception
        End Try

        ' Blocks until the main form closes; everything after this line is shutdown work.
        Application.Run(MainForm)

        'after run, write the known file types
        WriteKnownFileTypes(knownFilesLocation, KnownFilesTable)
        ' Each write routine returns without touching its file when the table is Nothing, so a
        ' table that never loaded leaves any existing file as it was.
        WriteFileGroups(fileGroupLocation, FileGroupsTable)
        WriteAutoComplete(autoCompleteLocation, AutoCompleteTable)

        'check for automatic updates
        RunAutomaticUpdates()

        'save settings
        Settings.SerializeSettings(settingsLocation)

        'add the "log ended" message
        UpdateLog("Ending log: " & Date.Now.ToLongDateString & " " & Date.Now.ToLongTimeString)
        ' The closing line must be added before SaveLog, which writes the whole array at once.
        SaveLog()
    End Sub

    ''' <summary>
    ''' Only the results column layout is reset when the running version differs from
    ''' Settings.LastVersion; this routine does not update LastVersion itself.
    ''' </summary>
    Sub CheckVersionChanges()
        'when settings are loaded from the xml, check the "LastVersion" property against the current version to see if we need to do anything
        'to update the settings; for example, when a setting is updated or a bug is fixed.  that's about the only difference between a build
        'version and a published version
        If Settings.LastVersion <> Application.ProductVersion Then
            'reset the column settings
            Settings.ResultsColumns = SettingsInfo.SetColumnDefaults
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while logging is disabled, so no header and no file name exist until the first
    ''' call with logging on. That first call seeds five header lines and fixes the file name, then
    ''' every call grows the array by one, so the first message lands at index 5 in an array of six.
    ''' </summary>
    Sub UpdateLog(ByVal text As String)
        If Not Settings.EnableLogging Then Exit Sub
        If log Is Nothing OrElse log.Length = 0 Then
            ReDim log(4)
            Dim d As Date = Date.Now
            ' The file name is the local time as yyyyMMddHHmmss followed by log.txt, with every
            ' field after the year zero-padded to two digits, inside a logs folder beside the
            ' executable.
            LogFile = appLocation & "logs" & DirChar & d.Year.ToString & d.Month.ToString.PadLeft(2, "0") & d.Day.ToString.PadLeft(2, "0") & d.Hour.ToString.PadLeft(2, "0") & d.Minute.ToString.PadLeft(2, "0") & d.Second.ToString.PadLeft(2, "0") & "log.txt"
            log(0) = "Log file will be saved on exit to: " & LogFile
            log(1) = ""
            log(2) = "OS: " & Environment.OSVersion.ToString
            log(3) = ".NET Build: " & Environment.Version.ToString
            log(4) = ""
        End If
        ' ReDim Preserve copies the whole array on every call, so each append costs more as the
        ' log grows.
        ReDim Preserve log(UBound(log) + 1)
        log(UBound(log)) = text
    End Sub

    ''' <summary>
    ''' Writes every buffered line to LogFile, replacing any file with that name. LogFile is only
    ''' assigned by UpdateLog, and the empty checks stop a save when no line was ever logged.
    ''' </summary>
    Sub SaveLog()
        Dim logFS As FileStream
        Dim logSW As StreamWriter
        Dim i As Integer

        If Not Settings.EnableLogging Then Exit Sub
        If log Is Nothing Then Exit Sub
        If log.Length = 0 Then Exit Sub

        ' The logs folder is created on demand at save time, not at startup.
        If Not Directory.Exists(appLocation & "logs" & DirChar) Then
            Directory.CreateDirectory(appLocation & "logs" & DirChar)
        End If
        logFS = New FileStream(LogFile, FileMode.Create)
        logSW = New StreamWriter(logFS)
        For i = 0 To log.Length - 1
            logSW.WriteLine(log(i))
        Next
        ' Closing the writer also flushes it and closes the underlying FileStream.
        logSW.Close()
    End Sub

    ''' <summary>
    ''' Called from Main after the main form has closed. Example: a last check ten days ago puts the
    ''' due date four days ahead, so nothing happens; a check fifteen days ago is due, so the latest
    ''' version text is fetched and compared.
    ''' </summary>
    Sub RunAutomaticUpdates()
        'updated checks when the # of days since last update are more than 14
        'don't display dialogs on startup (Form1 isn't showing yet, so can't put them up)
        If Not Settings.AutoUpdateCheck Then Exit Sub

        UpdateLog("Checking for updates")

        Dim d As Date = Settings.LastUpdateCheck.AddDays(14)
        If d <= Today Then
            Dim temp As String = Settings.CheckLatestVersion("http://www.gdx-updates.example/software/gdx_latest_version.txt")
            Dim ver As String = Application.ProductVersion
            ' The check counts as done whatever it finds, so the next one is 14 days on.
            Settings.LastUpdateCheck = Today
            ' Any difference counts, not only a newer number.
            If temp <> ver Then
                'if temp = version in settings, and settings is set to ignore this, then skip this
                If temp = Settings.NewestVersion AndAlso Settings.SkipVersion Then Exit Sub

                ' NewestVersion records the offered version so a later No can be matched against
                ' it. SkipVersion is set by No and never cleared here, so a later, different
                ' version string still prompts once, because it no longer equals NewestVersion.
                Settings.NewestVersion = temp
                'ask to download new version now
                Select Case MessageBox.Show("An update to Google Desktop Extreme (version " & temp & ") is available." & vbCrLf & "Would you like to download it now?", "Update Available", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    ' Yes opens the downloads page in the default browser; if the launch fails,
                    ' only a message box is shown.
                    Case Windows.Forms.DialogResult.Yes
                        Try
                            System.Diagnostics.Process.Start("http://www.gdx-updates.example/downloads.htm")
                        Catch ex As Exception
                            Const sError As String = "There was an error launching the JalveVio downloads webpage."
                            MsgBox(sError)
                        End Try
                    Case Windows.Forms.DialogResult.No
                        Settings.SkipVersion = True
                    ' Only Yes and No change anything. Cancel leaves SkipVersion as it was, so the
                    ' same offer returns at the next due check, fourteen days later.
                    Case Windows.Forms.DialogResult.Abort
                    Case Windows.Forms.DialogResult.Cancel
                    Case Windows.Forms.DialogResult.Ignore
                    Case Windows.Forms.DialogResult.Retry
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' With no results, the list is cleared first so AddListItems starts from an empty list. With
    ''' results, the item count is logged before the list is filled.
    ''' </summary>
    Sub OnSearchComplete(ByVal querytext As String, ByVal eng As SearchEngine) Handles Engine.SearchComplete
        'use this code for when we have the engine in the module
        'the next line of code will only let one thread enter at a time
        SyncLock lock
            UpdateLog("Search complete.")
            If eng.Results Is Nothing Then
                UpdateLog("Search Results: " & querytext & ", 0 items")
                ResultsForm.listResults.Clear()
                ResultsForm.AddListItems()
            Else
                UpdateLog("Search Results: " & querytext & ", " & eng.Results.Count & " items")
                ResultsForm.AddListItems()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Builds the default skin entirely in code and serializes it to Skins, then the skin name,
    ''' then skin.xml beside the executable. Search-box buttons go in ButtonsSearchBox and
    ''' results-window buttons in Buttons; GetHoverButtonIndex hit-tests each list in the order the
    ''' buttons are added here.
    ''' </summary>
    Sub CreateSkin()
        'use this for creating a new skin file.  this is not needed anymore
        Dim bg, ac As SkinInfo.RGB
        Dim btn As ButtonInfo


        Dim newSkin As New SkinInfo
        newSkin.Name = "Default"
        bg.R = Drawing.Color.LightSteelBlue.R
        bg.G = Drawing.Color.LightSteelBlue.G
        bg.B = Drawing.Color.LightSteelBlue.B
        newSkin.BackColor = bg
        ac.R = 123
        ac.G = 120
        ac.B = 151
        newSkin.AccentColor = ac

        newSkin.SearchBoxMaxOpacity = 0.93

        ' The search box is 192 by 28. The query area spans x 36 to 156, between the Search button
        ' at x 12 to 32 and the Clear button at x 160 to 180.
        newSkin.SearchBoxQueryRectangle = New Rectangle(36, 4, 120, 20)
        newSkin.SearchBoxRectangle = New Rectangle(0, 0, 192, 28)
        newSkin.AutoCompleteRectangle = New Rectangle(36, 26, 120, 28)

        'gds button
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnGDS_normal.png"
            .Location = New Point(12, 4)
            .Size = New Size(20, 20)
            .Name = "Search"
            .Tooltip = "Full Search"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Window"
        End With
        newSkin.ButtonsSearchBox.Add(btn)

        'clear button
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnClear_normal.png"
            .Location = New Point(160, 4)
            .Size = New Size(20, 20)
            .Name = "Clear"
            .Tooltip = "Clear Search Box"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Window"
        End With
        newSkin.ButtonsSearchBox.Add(btn)

        'search box close button
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnClose_normal.png"
            ' Right-anchored, so X counts in from the right edge: on the 192-wide search box the
            ' close button spans x 182 to 192.
            .Location = New Point(10, 0)
            .Size = New Size(10, 10)
            .Name = "Close"
            .Tooltip = "Hide Search Box"
            .Anchor = AnchorStyles.Right
            .ButtonType = "Window"
        End With
        newSkin.ButtonsSearchBox.Add(btn)

        'all results
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnAll_normal.png"
            ' Group buttons are 48 pixels wide and placed every 48 pixels from x 280 to 520, so
            ' they touch without overlapping. Their Names match the group names in
            ' LoadDefaultFileGroups, and OtherUnknown has no extensions of its own there.
            .Location = New Point(280, 1)
            .Size = New Size(48, 48)
            .Name = "All"
            .Tooltip = "Show All Results"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Group"
        End With
        newSkin.Buttons.Add(btn)


        'web/email/chat
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnWeb_normal.png"
            .Location = New Point(328, 1)
            .Size = New Size(48, 48)
            .Name = "WebEmailChat"
            .Tooltip = "Show Only Web, Email, and Chat Results"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Group"
        End With
        newSkin.Buttons.Add(btn)

        'office
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnOffice_normal.png"
            .Location = New Point(376, 1)
            .Size = New Size(48, 48)
            .Name = "Office"
            .Tooltip = "Show Only Office Files"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Group"
        End With
        newSkin.Buttons.Add(btn)

        'music/movies
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnMedia_normal.png"
            .Location = New Point(424, 1)
            .Size = New Size(48, 48)
            .Name = "Media"
            .Tooltip = "Show Only Music and Movies"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Group"
        End With
        newSkin.Buttons.Add(btn)

        'images
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnImages_normal.png"
            .Location = New Point(472, 1)
            .Size = New Size(48, 48)
            .Name = "Images"
            .Tooltip = "Show Only Pictures and Graphics"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Group"
        End With
        newSkin.Buttons.Add(btn)

        'others
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnOther_normal.png"
            .Location = New Point(520, 1)
            .Size = New Size(48, 48)
            .Name = "OtherUnknown"
            .Tooltip = "Show Other Results and Unknown File Types"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Group"
        End With
        newSkin.Buttons.Add(btn)

        'minimize the window
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnMinimize_normal.png"
            ' The right-anchored window buttons at 62, 42 and 22 sit 20 pixels apart. On a
            ' 600-wide form GetHoverButtonIndex places Minimize at 538 to 558, Maximize at 558 to
            ' 578 and Quit at 578 to 598.
            .Location = New Point(62, 2)
            .Size = New Size(20, 20)
            .Name = "Minimize"
            .Tooltip = "Minimize Results Window"
            .Anchor = AnchorStyles.Right
            .ButtonType = "Window"
        End With
        newSkin.Buttons.Add(btn)

        'maximize the window
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnMaximize_normal.png"
            .Location = New Point(42, 2)
            .Size = New Size(20, 20)
            .Name = "Maximize"
            .Tooltip = "Maximize/Restore Results Window"
            .Anchor = AnchorStyles.Right
            .ButtonType = "Window"
        End With
        newSkin.Buttons.Add(btn)

        'close the window
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "btnQuit_normal.png"
            .Location = New Point(22, 2)
            .Size = New Size(20, 20)
            .Name = "Quit"
            .Tooltip = "Hide Search Results Window"
            .Anchor = AnchorStyles.Right
            .ButtonType = "Window"
        End With
        newSkin.Buttons.Add(btn)

        'basic search
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "tabBasic_normal.png"
            ' The tab buttons are 72 pixels tall. BasicSearch spans y 56 to 128 and Settings
            ' starts at 122, so for y 122 to 127 GetHoverButtonIndex returns BasicSearch, which is
            ' checked first.
            .Location = New Point(4, 56)
            .Size = New Size(20, 72)
            .Name = "BasicSearch"
            .Tooltip = "Basic Search Results"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Tab"
        End With
        newSkin.Buttons.Add(btn)

        'settings tab
        btn = New ButtonInfo
        With btn
            .State = ButtonInfo.ButtonState.Normal
            .ImageFilename = "tabSettings_normal.png"
            .Location = New Point(4, 122)
            .Size = New Size(20, 72)
            .Name = "Settings"
            .Tooltip = "Change GDSX Settings"
            .Anchor = AnchorStyles.Left
            .ButtonType = "Tab"
        End With
        newSkin.Buttons.Add(btn)

        newSkin.SerializeSkin(appLocation & "Skins" & DirChar & newSkin.Name & DirChar & "skin.xml")
    End Sub

    ''' <summary>
    ''' Tick count of the previous clockit call; zero means no call has happened yet.
    ''' </summary>
    Dim lastClockTicks As Double
    Function clockit() As Double
        If lastClockTicks = 0 Then
            clockit = 0
        Else
            ' For example, 15,000,000 ticks between calls returns 1.5 seconds.
            clockit = (Date.Now.Ticks - lastClockTicks) / TimeSpan.TicksPerSecond
        End If
        lastClockTicks = Date.Now.Ticks
    End Function

    ''' <summary>
    ''' A new form is created on every call, and ShowDialog blocks until it closes.
    ''' </summary>
    Sub ShowSettings()
        SettingsForm = New frmSettings
        SettingsForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Writes the table as &lt;entry&gt; blocks under a KnownFiles root, with keys and values
    ''' inserted as plain text, matching the layout LoadKnownFileTypes scans for. FileMode.Create
    ''' truncates an existing file. Hashtable order is unspecified, so entry order can differ
    ''' between saves.
    ''' </summary>
    Sub WriteKnownFileTypes(ByVal filename As String, ByVal ht As Hashtable)
        Dim fs As FileStream
        Dim sw As StreamWriter
        Dim i As Integer
        Dim temp() As DictionaryEntry

        If ht Is Nothing Then Exit Sub

        Try
            fs = New FileStream(filename, FileMode.Create)
            sw = New StreamWriter(fs)

            sw.WriteLine("<?xml version=""1.0""?>")
            sw.WriteLine("<KnownFiles xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">")

            ' An empty table gives a zero-length array, which leaves just the root element in the
            ' file.
            ReDim temp(ht.Count - 1)
            ht.CopyTo(temp, 0)
            For i = 0 To temp.Length - 1
                sw.WriteLine("<entry>")
                sw.WriteLine(vbTab & "<extension>" & temp(i).Key & "</extension>")
                sw.WriteLine(vbTab & "<description>" & temp(i).Value & "</description>")
                sw.WriteLine("</entry>")
            Next

            sw.WriteLine("</KnownFiles>")

            sw.Close()
        Catch ex As Exception
            UpdateLog(ex.ToString)
        Finally
            ' fs is still Nothing if the FileStream could not be opened, hence the check before
            ' closing.
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the file is missing, holds no complete entry, or cannot be read or
    ''' parsed. Otherwise it returns an extension-to-description map in which the first entry for a
    ''' repeated extension wins.
    ''' </summary>
    Function LoadKnownFileTypes(ByVal filename As String) As Hashtable
        UpdateLog("Loading known file types: " & filename)

        If Not File.Exists(filename) Then Return Nothing

        Dim fs As FileStream
        Dim sr As StreamReader
        Dim s As String
        Dim first, last, startpos As Integer
        Dim ext, desc As String
        Dim entrycount As Integer
        Dim temp() As String
        Dim ent1 As String
        Dim ht As Hashtable
        Dim i As Integer

        Try
            fs = New FileStream(filename, FileMode.Open)
            sr = New StreamReader(fs)
            s = sr.ReadToEnd
            sr.Close()

            'create an array of entries from the XML
            startpos = 1
            Do
                ' InStr is 1-based and returns 0 when nothing is found, which ends the scan; a
                ' closing tag found before the next opening tag also ends it.
                first = InStr(startpos, s, "<entry>")
                last = InStr(startpos, s, "</entry>")

                If first >= last OrElse first <= 0 OrElse last <= 0 Then
                    Exit Do
                Else
                    ReDim Preserve temp(entrycount)
                    ' The slice runs from the opening tag through </entry> plus one following
                    ' character. For example, first = 1 and last = 40 give a length of 48,
                    ' covering positions 1 to 48, where </entry> occupies 40 to 47.
                    temp(entrycount) = Mid(s, first, last + 8 - first + 1)
                    entrycount += 1
                    ' With last = 40 the next search starts at 48, just past the closing tag.
                    startpos = last + 8
                End If
            Loop

            'check for nulls
            If temp Is Nothing Then Return Nothing

            'populate the hashtable with file types
            ht = New Hashtable(entrycount * 2)
            For i = 0 To temp.Length - 1
                ent1 = temp(i)
                If ent1 = "" Then Exit For

                ext = ExtractValue(ent1, "<extension>", "</extension>")
                desc = ExtractValue(ent1, "<description>", "</description>")

                ' The default Hashtable comparer is case-sensitive, so .DOC and .doc would be kept
                ' as separate entries.
                If Not ht.Contains(ext) Then ht.Add(ext, desc)
            Next

            Return ht
        Catch ex As Exception
            UpdateLog(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same layout as WriteKnownFileTypes under a FileGroups root, with a &lt;group&gt; element
    ''' holding the group name.
    ''' </summary>
    Sub WriteFileGroups(ByVal filename As String, ByVal ht As Hashtable)
        Dim fs As FileStream
        Dim sw As StreamWriter
        Dim i As Integer
        Dim temp() As DictionaryEntry

        If ht Is Nothing Then Exit Sub

        Try
            fs = New FileStream(filename, FileMode.Create)
            sw = New StreamWriter(fs)

            sw.WriteLine("<?xml version=""1.0""?>")
            sw.WriteLine("<FileGroups xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">")

            ReDim temp(ht.Count - 1)
            ht.CopyTo(temp, 0)
            For i = 0 To temp.Length - 1
                sw.WriteLine("<entry>")
                sw.WriteLine(vbTab & "<extension>" & temp(i).Key & "</extension>")
                sw.WriteLine(vbTab & "<group>" & temp(i).Value & "</group>")
                sw.WriteLine("</entry>")
            Next

            sw.WriteLine("</FileGroups>")

            sw.Close()
        Catch ex As Exception
            UpdateLog(ex.ToString)
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A missing or unreadable file falls back to LoadDefaultFileGroups, but a readable file with
    ''' no complete entry returns Nothing, so callers can still receive Nothing here.
    ''' </summary>
    Function LoadFileGroups(ByVal filename As String) As Hashtable
        UpdateLog("Loading file groups: " & filename)

        If Not File.Exists(filename) Then Return LoadDefaultFileGroups()

        Dim fs As FileStream
        Dim sr As StreamReader
        Dim s As String
        Dim first, last, startpos As Integer
        Dim ext, groupName As String
        Dim entrycount As Integer
        Dim temp() As String
        Dim ent1 As String
        Dim ht As Hashtable
        Dim i As Integer

        Try
            fs = New FileStream(filename, FileMode.Open)
            sr = New StreamReader(fs)
            s = sr.ReadToEnd
            sr.Close()

            'create an array of entries from the XML
            startpos = 1
            Do
                first = InStr(startpos, s, "<entry>")
                last = InStr(startpos, s, "</entry>")

                If first >= last OrElse first <= 0 OrElse last <= 0 Then
                    Exit Do
                Else
                    ReDim Preserve temp(entrycount)
                    temp(entrycount) = Mid(s, first, last + 8 - first + 1)
                    entrycount += 1
                    startpos = last + 8
                End If
            Loop

            'check for nulls
            If temp Is Nothing Then Return Nothing

            'populate the hashtable with file groups
            ht = New Hashtable(entrycount * 2)
            For i = 0 To temp.Length - 1
                ent1 = temp(i)
                If ent1 = "" Then Exit For

                ext = ExtractValue(ent1, "<extension>", "</extension>")
                groupName = ExtractValue(ent1, "<group>", "</group>")

                If Not ht.Contains(ext) Then ht.Add(ext, groupName)
            Next

            Return ht
        Catch ex As Exception
            UpdateLog(ex.ToString)
            Return LoadDefaultFileGroups()
        End Try
    End Function

    Function LoadDefaultFileGroups() As Hashtable
        UpdateLog("Loading default file groups.")

        Try
            'should only have to do this when the type of search results displayed
            'is changed as the hashtable will be part of settings and saved heere
            'only if the user changes their defaults, the settingsinfo part will
            'have to check whether the lookup is null the first time it is called
            'and assign the default collection if it is

            Dim ht As New Hashtable(100)
            ' Built-in map from lower-case dotted extensions to group names; an extension absent
            ' from it gets no group. Add throws on a repeated key, and the Catch then turns the
            ' whole result into Nothing, so each extension may appear only once.
            With ht
                'images
                .Add(".tif", "Images")
                .Add(".png", "Images")
                .Add(".jpg", "Images")
                .Add(".gif", "Images")
                .Add(".bmp", "Images")
                .Add(".wmf", "Images")
                .Add(".emf", "Images")
                .Add(".raw", "Images")

                'media
                .Add(".mp3", "Media")
                .Add(".m4p", "Media")
                .Add(".m4a", "Media")
                .Add(".m3u", "Media")
                .Add(".ogg", "Media")
                .Add(".wma", "Media")
                .Add(".mov", "Media")
                .Add(".wmv", "Media")
                .Add(".wav", "Media")
                .Add(".avi", "Media")
                .Add(".mpg", "Media")

                'office
                .Add(".doc", "Office")
                .Add(".rtf", "Office")
                .Add(".xls", "Office")
                .Add(".ppt", "Office")
                .Add(".pdf", "Office")
                .Add(".pub", "Office")
                .Add(".mdb", "Office")
                .Add(".wpd", "Office")
                .Add(".odt", "Office")
                .Add(".odm", "Office")
                .Add(".ods", "Office")
                .Add(".odg", "Office")
                .Add(".odp", "Office")
                .Add(".odf", "Office")
                .Add(".odb", "Office")

                'web/email/chat
                .Add(".htm", "WebEmailChat")
                .Add(".html", "WebEmailChat")
                .Add(".xml", "WebEmailChat")
                .Add(".css", "WebEmailChat")
                .Add(".asp", "WebEmailChat")
            End With

            Return ht
        Catch ex As Exception
            UpdateLog(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Keys are the logical drive root strings and values are Nothing; drive names are unique, so
    ''' Add never meets a duplicate key.
    ''' </summary>
    Function LoadDriveList() As Hashtable
        UpdateLog("Loading list of attached drives.")

        'get a list of all attached drives and put in a hashtable (useful for diffing the hard disks?)
        Dim drives() As String = Directory.GetLogicalDrives
        Dim ht As New Hashtable(drives.Length)
        Dim i As Integer

        For i = 0 To drives.Length - 1
            ht.Add(drives(i), Nothing)
        Next

        Return ht
    End Function

    ''' <summary>
    ''' Writes only the keys, because every value in the autocomplete table is Nothing.
    ''' </summary>
    Sub WriteAutoComplete(ByVal filename As String, ByVal ht As Hashtable)
        Dim fs As FileStream
        Dim sw As StreamWriter
        Dim i As Integer
        Dim temp() As DictionaryEntry

        If ht Is Nothing Then Exit Sub

        Try
            fs = New FileStream(filename, FileMode.Create)
            sw = New StreamWriter(fs)

            sw.WriteLine("<?xml version=""1.0""?>")
            sw.WriteLine("<AutoCompleteValues xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">")

            ReDim temp(ht.Count - 1)
            ht.CopyTo(temp, 0)
            For i = 0 To temp.Length - 1
                sw.WriteLine("<entry>")
                sw.WriteLine(vbTab & "<autocomplete>" & temp(i).Key & "</autocomplete>")
                sw.WriteLine("</entry>")
            Next

            sw.WriteLine("</AutoCompleteValues>")

            sw.Close()
        Catch ex As Exception
            UpdateLog(ex.ToString)
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same scan as LoadKnownFileTypes but writes nothing to the log. It returns Nothing
    ''' on any failure or when no entry is found, and AddAutoCompleteValue then creates a table on
    ''' first use.
    ''' </summary>
    Function LoadAutoComplete(ByVal filename As String) As Hashtable
        If Not File.Exists(filename) Then Return Nothing

        Dim fs As FileStream
        Dim sr As StreamReader
        Dim s As String
        Dim first, last, startpos As Integer
        Dim ent As String
        Dim entrycount As Integer
        Dim temp() As String
        Dim ent1 As String
        Dim ht As Hashtable
        Dim i As Integer

        Try
            fs = New FileStream(filename, FileMode.Open)
            sr = New StreamReader(fs)
            s = sr.ReadToEnd
            sr.Close()

            'create an array of entries from the XML
            startpos = 1
            Do
                first = InStr(startpos, s, "<entry>")
                last = InStr(startpos, s, "</entry>")

                If first >= last OrElse first <= 0 OrElse last <= 0 Then
                    Exit Do
                Else
                    ReDim Preserve temp(entrycount)
                    temp(entrycount) = Mid(s, first, last + 8 - first + 1)
                    entrycount += 1
                    startpos = last + 8
                End If
            Loop

            'check for nulls
            If temp Is Nothing Then Return Nothing

            'populate the hashtable with autocomplete values
            ht = New Hashtable(entrycount * 2)
            For i = 0 To temp.Length - 1
                ent1 = temp(i)
                If ent1 = "" Then Exit For

                ent = ExtractValue(ent1, "<autocomplete>", "</autocomplete>")

                If Not ht.Contains(ent) Then ht.Add(ent, Nothing)
            Next

            Return ht
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Creates the table on first use, so values can be added even when nothing loaded at startup.
    ''' Duplicates are skipped by exact, case-sensitive key.
    ''' </summary>
    Sub AddAutoCompleteValue(ByVal text As String)
        If AutoCompleteTable Is Nothing Then AutoCompleteTable = New Hashtable(100)
        If Not AutoCompleteTable.Contains(text) Then
            AutoCompleteTable.Add(text, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns the stored strings that start with the trimmed input, ignoring case, sorted.
    ''' Example: input " ca " becomes "ca", and keys Cat, car and dog give car and Cat. The length
    ''' check runs before trimming, so all-space input trims to an empty prefix that every key
    ''' matches.
    ''' </summary>
    Function CheckAutoCompletes(ByVal text As String) As String()
        If AutoCompleteTable Is Nothing Then Return Nothing
        If text.Length = 0 Then Return Nothing

        Try
            text = text.Trim()
            Dim temp() As DictionaryEntry
            ReDim temp(AutoCompleteTable.Count - 1)
            AutoCompleteTable.CopyTo(temp, 0)
            Dim pos As Integer = 0
            Dim s() As String
            ' s is sized before the loop, so with no match the result is a one-element array whose
            ' only item is Nothing, not an empty array.
            ReDim s(pos)
            For i As Integer = 0 To temp.Length - 1
                ' Left returns the whole key when the key is shorter than the input, and that can
                ' never equal the longer input, so shorter keys never match.
                If LCase(Left(CType(temp(i).Key, String), Len(text))) = LCase(text) Then
                    ReDim Preserve s(pos)
                    s(pos) = CType(temp(i).Key, String)
                    pos += 1
                End If
            Next

            ' Array.Sort uses the current culture's string comparison, so upper-case and
            ' lower-case keys interleave alphabetically.
            Array.Sort(s)

            Return s
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removal needs the exact key; a difference in case leaves the entry in place.
    ''' </summary>
    Sub RemoveAutoCompleteValue(ByVal text As String)
        If AutoCompleteTable Is Nothing Then Exit Sub
        If text.Length = 0 Then Exit Sub
        If AutoCompleteTable.Contains(text) Then AutoCompleteTable.Remove(text)
    End Sub

    Sub ClearAutoComplete()
        If AutoCompleteTable Is Nothing Then Exit Sub
        AutoCompleteTable.Clear()
    End Sub

    ''' <summary>
    ''' Uses the first occurrence of each tag, compared case-sensitively. The end tag's first
    ''' occurrence must come after the start tag; otherwise Mid gets a negative length and raises an
    ''' error, which the loaders' Try blocks catch.
    ''' </summary>
    Public Function ExtractValue(ByVal txt As String, ByVal startTag As String, ByVal endTag As String) As String
        'extracts the value between 2 tags
        'ex: ExtractValue(sourcestring, "<a>", "</a>") returns "h" for the string "<b><a>h</a></b>"
        'if either tag is not found, returns ""
        Dim tagLength As Integer = Len(startTag)
        Dim tagPos As Integer = InStr(txt, startTag, CompareMethod.Binary)
        Dim endPos As Integer = InStr(txt, endTag, CompareMethod.Binary)

        If tagPos = 0 OrElse endPos = 0 Then
            Return ""
        Else
            ' The length runs from the character after the start tag up to the end tag. In the
            ' example above, tagPos 4, tag length 3 and endPos 8 give Mid(txt, 7, 1).
            Return Mid(txt, tagPos + tagLength, endPos - (tagPos + tagLength))
        End If
    End Function

    ''' <summary>
    ''' Compares each character exactly and case-sensitively; an empty string gives 0.
    ''' </summary>
    Function CountChars(ByVal text As String, ByVal charCheck As Char) As Integer
        Dim s As Char() = text.ToCharArray
        Dim ct As Integer = 0

        For i As Integer = 0 To s.Length - 1
            If s(i) = charCheck Then ct += 1
        Next

        Return ct
    End Function

    ''' <summary>
    ''' Keeps the non-empty items in their original order. VB string comparison treats Nothing as
    ''' equal to an empty string, so Nothing items are dropped too. If every item is empty, the
    ''' result is Nothing rather than an empty array.
    ''' </summary>
    Function RemoveNulls(ByVal text As String()) As String()
        Dim pos As Integer
        Dim temp() As String

        For i As Integer = 0 To text.Length - 1
            If text(i) <> String.Empty Then
                ReDim Preserve temp(pos)
                temp(pos) = text(i)
                pos += 1
            End If
        Next

        Return temp
    End Function

    ''' <summary>
    ''' pt must be in the same coordinates as the control's Left and Top, that is, its parent's
    ''' client area. X is inclusive at both edges and Y excludes both: with Left 10, Width 100, Top
    ''' 20 and Height 30, X from 10 to 110 and Y from 21 to 49 count as inside.
    ''' </summary>
    Function MouseIsWithinControl(ByVal ctl As Control, ByVal pt As Point) As Boolean
        If pt.X >= ctl.Left AndAlso pt.X <= ctl.Left + ctl.Width AndAlso pt.Y > ctl.Top AndAlso pt.Y < ctl.Top + ctl.Height Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' pt is in the form's client coordinates. Left-anchored and unanchored buttons use Location as
    ''' it is; right-anchored ones measure X in from the right edge, so on a 200-wide form a
    ''' Location.X of 22 puts the button at 178. Each box includes its top and left edges and
    ''' excludes the far edges, and the first matching button in list order wins.
    ''' </summary>
    Function GetHoverButtonIndex(ByVal pt As Point, ByVal frm As Form, ByVal skin As SkinInfo, ByVal isSearchBox As Boolean) As Integer
        'returns the index of the button currently being hovered over
        '-1 is returned if no button is being hovered over, even if the mouse is within the search window
        Dim i, limit As Integer
        Dim btn As ButtonInfo
        Dim loc As Point

        If isSearchBox Then
            limit = skin.ButtonsSearchBox.Count - 1
        Else
            limit = skin.Buttons.Count - 1
        End If

        For i = 0 To limit
            If isSearchBox Then
                btn = skin.ButtonsSearchBox.Item(i)
            Else
                btn = skin.Buttons.Item(i)
            End If

            With btn
                loc = Nothing
                If .Anchor = AnchorStyles.Left Then
                    loc = .Location
                ElseIf .Anchor = AnchorStyles.Right Then
                    'find the right hand distance to the corner of the form
                    loc.X = frm.ClientSize.Width - .Location.X
                    loc.Y = .Location.Y
                Else
                    loc = .Location
                End If
                If pt.X >= loc.X AndAlso pt.X < loc.X + .Size.Width AndAlso pt.Y >= loc.Y AndAlso pt.Y < loc.Y + .Size.Height Then
                    Return i
                End If
            End With
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Tests the edges in the order Top, Right, Bottom, Left, so a corner reports the first edge
    ''' that matches. Each edge test checks only one axis. Example with Left 0, Top 0, Width 200,
    ''' Height 100 and borderpix 5: (198, 3) is Top, (198, 50) is Right, (50, 50) is Inside and
    ''' (250, 50) is Outside.
    ''' </summary>
    Function MouseEdgeLocation(ByVal pt As Point, ByVal ctl As Control, ByVal borderpix As Integer) As WindowEdge
        'enum WindowEdge { Inside, Outside, Top, Right, Bottom, Left }
        'if return inside or outside, the location of the mouse is not within borderpix of a border

        If pt.Y >= ctl.Top AndAlso pt.Y <= ctl.Top + borderpix Then Return WindowEdge.Top
        If pt.X <= ctl.Left + ctl.Width AndAlso pt.X >= ctl.Left + ctl.Width - borderpix Then Return WindowEdge.Right
        If pt.Y <= ctl.Top + ctl.Height AndAlso pt.Y >= ctl.Top + ctl.Height - borderpix Then Return WindowEdge.Bottom
        If pt.X >= ctl.Left AndAlso pt.X <= ctl.Left + borderpix Then Return WindowEdge.Left
        If pt.X >= ctl.Left AndAlso pt.X <= ctl.Left + ctl.Width AndAlso pt.Y >= ctl.Top AndAlso pt.Y <= ctl.Top + ctl.Height Then
            Return WindowEdge.Inside
        Else
            Return WindowEdge.Outside
        End If
    End Function

    ''' <summary>
    ''' Returns the search_url value as stored, without parsing it. A missing key makes OpenSubKey
    ''' return Nothing, and the resulting error leads to the message box and an empty string.
    ''' </summary>
    Function GetSecurityToken() As String
        'the search_url key in HKCU\Software\Google\Google Desktop\API is actually the security token for searching,
        'so parsing it out and putting it in the preferences file is a good idea.
        Try
            Dim key As RegistryKey
            Dim searchUrl As String
            key = Registry.CurrentUser.OpenSubKey("Software\Google\Google Desktop\API\")
            searchUrl = key.GetValue("search_url")
            key.Close()
            Return searchUrl
        Catch ex As Exception
            MessageBox.Show("There seems to be an error extracting the GDS search URL from the system registry.  Please enter a URL in the settings page (see the help file for more information).")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Matches the process name exactly, without the .exe extension; any error counts as not
    ''' running.
    ''' </summary>
    Function IsGDSRunning() As Boolean
        'check if Google Desktop Search (GoogleDesktop.exe process type) is running
        UpdateLog("Checking GDS status")

        Try
            Dim procs() As Process = Process.GetProcessesByName("GoogleDesktop")
            If procs.Length = 0 Then
                Return False
            Else
                UpdateLog("GDS is running")
                Return True
            End If
        Catch ex As Exception
            UpdateLog(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Launches the executable found in the install_dir folder with the /startup argument; any
    ''' failure only shows a message box.
    ''' </summary>
    Sub StartGDS()
        'run GDS on startup as we give access to GDS via KR and the webserver, but all search information comes
        'from files that GDS will eventually create.

        UpdateLog("Attempting to start GDS")

        Try
            Dim gdsloc As String = GetGoogleDirectoryRegKey("install_dir")
            System.Diagnostics.Process.Start(gdsloc & "GoogleDesktop.exe", "/startup")
        Catch ex As Exception
            MsgBox("Could not start GDS, please try starting it manually")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the named value under the GDS registry key in HKEY_CURRENT_USER, with a trailing
    ''' separator added. On any error, such as a missing key or value, the function falls off the
    ''' end and returns Nothing.
    ''' </summary>
    Function GetGoogleDirectoryRegKey(ByVal keyname As String) As String
        'install_dir is the install_dir value, and lib_dir is the Application Data directory for Google
        Try
            Dim key As RegistryKey
            Dim dir As String
            key = Registry.CurrentUser.OpenSubKey("Software\Google\Google Desktop\")
            dir = key.GetValue(keyname)
            key.Close()

            'fix for GDS 1.0.577.7631 change in registry format
            If Not dir.EndsWith(DirChar) Then dir &= DirChar

            Return dir
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Ends every process whose name contains the GDS process name, compared case-sensitively,
    ''' except the display process. It waits half a second after each kill and a full second at the
    ''' end. A process that cannot be read or ended is logged and skipped.
    ''' </summary>
    Sub KillGDS()
        'check to see if GDS is running, try to kill it, then allow a second of sleep time
        'this is from the function to check the security token, and then the file hash code
        'It's meant to somewhat smoothly stop GDS before I start messing with the index files

        UpdateLog("Attempting to quit GDS...")

        Dim procs() As Process = Process.GetProcesses
        Dim pname As String
        For i As Integer = 0 To procs.Length - 1
            Try
                ' The id names the process when its name cannot be read.
                pname = CStr(procs(i).Id)
                pname = procs(i).ProcessName
                If InStr(procs(i).ProcessName, "GoogleDesktop", CompareMethod.Binary) > 0 AndAlso procs(i).ProcessName <> "GoogleDesktopDisplay" Then
                    procs(i).Kill()
                    Thread.Sleep(500)
                End If
            Catch ex As Exception
                UpdateLog("Could not end process: " & pname)
            End Try
        Next
        Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Logs the name of each running process, so it produces output only when logging is enabled.
    ''' </summary>
    Sub GetProcesses()
        'for debugging to determine the process name of GDS on the d drive test machine
        UpdateLog("Getting list of processes (where is GDS?)")

        Try
            Dim procs() As Process
            procs = Process.GetProcesses
            For i As Integer = 0 To procs.Length - 1
                UpdateLog(vbTab & procs(i).ProcessName)
            Next
        Catch ex As Exception
            UpdateLog(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Main calls this once, after both forms are built and skinned and just before the message
    ''' loop starts.
    ''' </summary>
    Sub ManageMemory()
        MemoryManagement.FlushMemory()
    End Sub
End Module
