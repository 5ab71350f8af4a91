' The form is a small, draggable, skinnable search box whose text drives searches, with the
' results shown in a separate ResultsForm. Typing starts two timers. When tmrInactivity fires,
' tmrRealTimeHandler fills the autocomplete list, resizes the form and starts a real-time search.
' Enter, the Search skin button and saved or command-line queries run a full search at once. Both
' kinds of search replace the shared Engine inside the same SyncLock and tag it with their own
' rising identifier. LoadSkin must run before painting and mouse handling, which read its three
' button image arrays by the same index as the skin's button list.
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices

Public Class Form1

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Double buffering with all painting done in WM_PAINT keeps the border and button images
        ' from flickering, since MouseMove invalidates the form on every move.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        'Add any initialization after the InitializeComponent() call
    End Sub

    Dim QueryText As String
    Dim MouseIsDown As Boolean = False

    ''' <summary>
    ''' Offset from the cursor to the form's top-left corner, captured on mouse down, so a drag
    ''' keeps the grabbed point under the cursor.
    ''' </summary>
    Dim MousePt As Point
    Dim CurrentLocation As Point
    Dim AccentColor As Color
    ''' <summary>
    ''' Opacity ceiling that both fades use; it comes from the skin, or is 0.9 when no skin is
    ''' given.
    ''' </summary>
    Dim SearchBoxMaxOpacity As Single
    ''' <summary>
    ''' SearchBoxRectangle's size is the collapsed form size; AutoCompleteRectangle's height is
    ''' added below it whenever suggestions are shown.
    ''' </summary>
    Dim SearchBoxRectangle, SearchBoxQueryRectangle, AutoCompleteRectangle As Rectangle

    ''' <summary>
    ''' Set in Load and cleared by the first Activated, so the first activation runs any pending
    ''' query without fading in.
    ''' </summary>
    Dim IsLoading As Boolean

    ''' <summary>
    ''' These three arrays run parallel to Skin.ButtonsSearchBox by index, with one image per button
    ''' state.
    ''' </summary>
    Dim NormalButtons() As Bitmap
    Dim HoverButtons() As Bitmap
    Dim ActiveButtons() As Bitmap

    ''' <summary>
    ''' Set by a tray click so that Activated shows the form even with OnlyShowOnClick on; it is
    ''' reset after each activation and on Deactivate.
    ''' </summary>
    Private NotifyClicked As Boolean = False

    Friend comQuery As String
    ''' <summary>
    ''' A string object used only as the monitor for SyncLock around starting and clearing searches.
    ''' </summary>
    Dim lock As String = "locked"

#Region " Main form load and resizing "

    ''' <summary>
    ''' Besides resizing, the form's current bounds are written back to Settings.SearchBoxRect,
    ''' which Load later reads to place the form.
    ''' </summary>
    Private Sub RelocateForm(ByVal newsize As Size, ByVal boxAutoVisible As Boolean)
        boxAuto.Visible = boxAutoVisible
        Me.Size = newsize
        Settings.SearchBoxRect = New Rectangle(Me.Location.X, Me.Location.Y, Me.Width, Me.Height)
        Invalidate()
    End Sub

    ''' <summary>
    ''' With no skin, only colours and opacity are set; the rectangles and button arrays keep their
    ''' earlier values. Otherwise images come from appLocation plus "Skins" plus the skin name.
    ''' </summary>
    Public Sub LoadSkin(ByVal skin As SkinInfo)
        If skin Is Nothing Then
            Me.BackColor = Color.LightSteelBlue
            AccentColor = Color.FromArgb(123, 120, 151)
            SearchBoxMaxOpacity = 0.9
            Exit Sub
        End If

        Dim skindir As String = appLocation & "Skins" & DirChar & skin.Name & DirChar
        ' The colours are rebuilt from R, G and B only, so any alpha value in the skin colours is
        ' dropped.
        Me.BackColor = Color.FromArgb(skin.BackColor.R, skin.BackColor.G, skin.BackColor.B)
        Me.AccentColor = Color.FromArgb(skin.AccentColor.R, skin.AccentColor.G, skin.AccentColor.B)
        SearchBoxMaxOpacity = skin.SearchBoxMaxOpacity

        SearchBoxRectangle = skin.SearchBoxRectangle
        SearchBoxQueryRectangle = skin.SearchBoxQueryRectangle
        AutoCompleteRectangle = skin.AutoCompleteRectangle

        txtQuery.Location = SearchBoxQueryRectangle.Location
        txtQuery.Size = SearchBoxQueryRectangle.Size

        boxAuto.Location = AutoCompleteRectangle.Location
        boxAuto.Size = AutoCompleteRectangle.Size

        ' In VB, comparing a string with Nothing using <> also treats an empty string as Nothing,
        ' so both cases clear the background image.
        If skin.BackgroundImageSearchBox <> Nothing Then
            Me.BackgroundImage = Image.FromFile(skindir & skin.BackgroundImageSearchBox)
        Else
            Me.BackgroundImage = Nothing
        End If

        Dim fn, st, ext As String
        ' Arrays are sized to the button count; a skin with no buttons gets empty arrays and the
        ' loop below does not run.
        ReDim NormalButtons(skin.ButtonsSearchBox.Count - 1)
        ReDim HoverButtons(skin.ButtonsSearchBox.Count - 1)
        ReDim ActiveButtons(skin.ButtonsSearchBox.Count - 1)
        For i As Integer = 0 To skin.ButtonsSearchBox.Count - 1
            fn = skin.ButtonsSearchBox.Item(i).ImageFilename
            ' The file name prefix runs up to and including its first underscore, e.g.
            ' "search_normal.png" gives "search_" and ".png", so this loads search_normal.png,
            ' search_hover.png and search_active.png. A name with no underscore gives an empty
            ' prefix, so the loaded files are "normal" plus the extension, and so on.
            st = Mid(fn, 1, InStr(fn, "_"))
            ext = IO.Path.GetExtension(fn)

            'Load normal button
            NormalButtons(i) = CType(Image.FromFile(skindir & st & "normal" & ext), Bitmap)

            'Load hover button
            HoverButtons(i) = CType(Image.FromFile(skindir & st & "hover" & ext), Bitmap)

            'Load active button
            ActiveButtons(i) = CType(Image.FromFile(skindir & st & "active" & ext), Bitmap)
        Next

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Restores the saved position, collapses the form to the search box size and shows the results
    ''' window. IsLoading is set last so the coming activation takes the first-run path.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = Settings.SearchBoxRect.Y
        Me.Left = Settings.SearchBoxRect.X
        CurrentLocation = New Point(Settings.SearchBoxRect.X, Settings.SearchBoxRect.Y)
        RelocateForm(SearchBoxRectangle.Size, False)
        ResultsForm.Visible = True
        IsLoading = True
    End Sub

#End Region

#Region " Form painting "

    ''' <summary>
    ''' Draws the accent-colour border, then each skin button with the image for its state; Disabled
    ''' buttons reuse the normal image.
    ''' </summary>
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim pen As New Pen(AccentColor, -1)

        'Draw borders
        With Me
            e.Graphics.DrawRectangle(pen, New Rectangle(0, 0, .Width - 1, .Height - 1))
        End With
        pen.Dispose()

        'Draw defined buttons
        For i As Integer = 0 To Skin.ButtonsSearchBox.Count - 1
            Dim button As ButtonInfo = Skin.ButtonsSearchBox.Item(i)
            With button
                Dim pt As New Point
                If .Anchor = AnchorStyles.Left Then
                    pt = .Location
                ' A right-anchored button's X is measured from the right edge: a form 400 wide
                ' with X = 30 draws the button at x = 370. Any other anchor uses the location
                ' unchanged.
                ElseIf .Anchor = AnchorStyles.Right Then
                    pt.X = Me.Width - .Location.X
                    pt.Y = .Location.Y
                Else
                    pt = .Location
                End If

                Select Case .State
                    Case ButtonInfo.ButtonState.Normal
                        e.Graphics.DrawImage(NormalButtons(i), New Rectangle(pt, button.Size))
                    Case ButtonInfo.ButtonState.Hover
                        e.Graphics.DrawImage(HoverButtons(i), New Rectangle(pt, button.Size))
                    Case ButtonInfo.ButtonState.Active
                        e.Graphics.DrawImage(ActiveButtons(i), New Rectangle(pt, button.Size))
                    Case ButtonInfo.ButtonState.Disabled
                        e.Graphics.DrawImage(NormalButtons(i), New Rectangle(pt, button.Size))
                End Select
            End With
        Next
    End Sub

#End Region

#Region " Main form events and click handlers "

    ''' <summary>
    ''' The tray icon is hidden and disposed, results column settings are saved, and GDS is stopped
    ''' only if QuitGDSOnExit is set.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        notify.Visible = False
        notify.Dispose()
        If ResultsForm IsNot Nothing Then
            ResultsForm.UpdateColumnSettings()
        End If
        If Settings.QuitGDSOnExit Then KillGDS()
    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' With OnlyShowOnClick on, an activation that did not come from the tray after startup
        ' only checks for a saved query. It skips fading, focus, the drive list and the GDS check.
        If Settings.OnlyShowOnClick = True AndAlso NotifyClicked = False AndAlso IsLoading = False Then
            CheckSavedQuery()
            Exit Sub
        Else
            ' The first activation after Load consumes IsLoading without fading, and runs a query
            ' given on the command line or left by the deskbar.
            If IsLoading = True Then
                IsLoading = False
                CheckSavedQuery()
            Else
                FadeIn()
            End If
        End If
        GiveSearchBoxFocus()

        'Load drive list
        If Settings.ShowOnlyAttachedDriveResults = True Then
            clockit()
            AttachedDrivesTable = LoadDriveList()
        End If

        'First check to see if GDS is started
        GDSisRunning = IsGDSRunning()
        If Not GDSisRunning Then
            UpdateLog("GDS is not running")
            If Settings.AutoStartGDS = True Then
                StartGDS()
            End If
            GDSisRunning = IsGDSRunning()
            If Not GDSisRunning Then
                UpdateLog("GDS still not detected, will try searches anyway")
                GetProcesses()
            End If
        End If

        NotifyClicked = False
    End Sub

    ''' <summary>
    ''' Restarting tmrHide makes the auto-hide countdown begin again from the moment focus was lost.
    ''' </summary>
    Private Sub Form1_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        tmrHide.Stop()
        tmrHide.Start()
        NotifyClicked = False
    End Sub

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' For example, with the form at (100,50) and the cursor at (130,60), MousePt is (-30,-10).
        ' Moving the cursor to (200,100) then places the form at (170,90).
        If e.Button = Windows.Forms.MouseButtons.Left Then MouseIsDown = True : MousePt = New Point(Me.Location.X - Cursor.Position.X, Me.Location.Y - Cursor.Position.Y)
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        MouseIsDown = False
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If MouseIsDown = True Then
            Dim newpt As Point = Cursor.Position
            newpt.Offset(MousePt.X, MousePt.Y)
            Me.Location = newpt
            CurrentLocation = newpt
        End If
        ' Every Hover button is first reset to Normal, then the button under the cursor becomes
        ' Hover unless it is Active. Disabled and Active states survive mouse moves.
        Dim hoverButton As Integer = GetHoverButtonIndex(Me.PointToClient(Cursor.Position), Me, Skin, True)
        For i As Integer = 0 To Skin.ButtonsSearchBox.Count - 1
            Select Case Skin.ButtonsSearchBox(i).State
                Case ButtonInfo.ButtonState.Disabled
                Case ButtonInfo.ButtonState.Normal
                Case ButtonInfo.ButtonState.Hover
                    Skin.ButtonsSearchBox(i).State = ButtonInfo.ButtonState.Normal
                Case ButtonInfo.ButtonState.Active
            End Select
        Next
        If hoverButton >= 0 Then
            If Skin.ButtonsSearchBox(hoverButton).State <> ButtonInfo.ButtonState.Active Then _
                Skin.ButtonsSearchBox(hoverButton).State = ButtonInfo.ButtonState.Hover
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Clears Hover and Active from all buttons and marks the clicked one Active, where it stays
    ''' until another button is clicked. Only buttons of type "Window" named Search, Clear or Close
    ''' do anything.
    ''' </summary>
    Private Sub Form1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Dim clickedButton As Integer = GetHoverButtonIndex(Me.PointToClient(Cursor.Position), Me, Skin, True)
        If clickedButton >= 0 Then
            For i As Integer = 0 To Skin.ButtonsSearchBox.Count - 1
                Select Case Skin.ButtonsSearchBox(i).State
                    Case ButtonInfo.ButtonState.Disabled
                    Case ButtonInfo.ButtonState.Normal
                    Case ButtonInfo.ButtonState.Hover
                        Skin.ButtonsSearchBox(i).State = ButtonInfo.ButtonState.Normal
                    Case ButtonInfo.ButtonState.Active
                        Skin.ButtonsSearchBox(i).State = ButtonInfo.ButtonState.Normal
                End Select
            Next
            Skin.ButtonsSearchBox(clickedButton).State = ButtonInfo.ButtonState.Active
            Invalidate()
            Select Case Skin.ButtonsSearchBox(clickedButton).ButtonType
                Case "Window"
                    Dim button As String = Skin.ButtonsSearchBox(clickedButton).Name
                    Select Case button
                        Case "Search"
                            ' The timers are stopped first so a pending real-time search cannot
                            ' follow and replace the full search.
                            tmrRealTime.Enabled = False
                            tmrInactivity.Enabled = False
                            RunFullSearch(txtQuery.Text, Settings.MaximumFullResults, "full")
                            AddAutoCompleteValue(txtQuery.Text)
                        Case "Clear"
                            ClearForm()
                        Case "Close"
                            ResultsForm.FadeOut()
                            FadeOut()
                    End Select
            End Select
        End If
    End Sub

    Sub ClearForm()
        'Close query, results, and web searches
        txtQuery.Text = ""
        If ResultsForm IsNot Nothing Then
            ResultsForm.listResults.Items.Clear()
            ResultsForm.lblSearchWeb.Text = ""
        End If
        ' Only the reference is dropped; with Engine empty, tmrQuitSearch_Tick returns without
        ' signalling a quit.
        If Engine IsNot Nothing Then Engine = Nothing
        txtQuery.Focus()
    End Sub

#End Region

#Region " Autocomplete control events "

    Private Sub boxAuto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles boxAuto.SelectedIndexChanged
        If boxAuto.SelectedIndex < 0 Then Exit Sub
        ' Moving through suggestions previews each one with a real-time search.
        RunRealTimeSearch(CType(boxAuto.SelectedItem, String), Settings.MaximumRealTimeResults)
    End Sub

    Private Sub boxAuto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles boxAuto.KeyDown
        Select Case e.KeyCode
            Case Keys.Tab
                If boxAuto.SelectedIndex >= 0 Then txtQuery.Text = CType(boxAuto.SelectedItem, String) : txtQuery.Focus()
            Case Keys.Enter
                ' Setting the text started both timers; they are stopped so no real-time search
                ' replaces the full one.
                If boxAuto.SelectedIndex >= 0 Then txtQuery.Text = CType(boxAuto.SelectedItem, String) : tmrRealTime.Enabled = False : tmrInactivity.Enabled = False : RunFullSearch(txtQuery.Text, Settings.MaximumFullResults, "full") : txtQuery.Focus()
            Case Keys.Up
                ' Up from the first suggestion hands focus back to the text box.
                If boxAuto.SelectedIndex = 0 Then txtQuery.Focus()
            Case Keys.Delete
                ' The value is removed from the stored autocomplete values and from the visible
                ' list.
                If boxAuto.SelectedIndex >= 0 Then RemoveAutoCompleteValue(CType(boxAuto.SelectedItem, String)) : boxAuto.Items.RemoveAt(boxAuto.SelectedIndex)
        End Select
    End Sub

#End Region

#Region " Query control events "

    Private Sub txtQuery_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQuery.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                tmrRealTime.Enabled = False
                tmrInactivity.Enabled = False
                RunFullSearch(txtQuery.Text, Settings.MaximumFullResults, "full")
                AddAutoCompleteValue(txtQuery.Text)
            Case Keys.Escape
                txtQuery.Text = ""
                If ResultsForm IsNot Nothing Then
                    ResultsForm.listResults.Items.Clear()
                    ResultsForm.lblSearchWeb.Text = ""
                    ResultsForm.UpdateStatus("")
                End If
                If Engine IsNot Nothing Then Engine = Nothing
                txtQuery.Focus()
            Case Keys.Down
                ' Selecting index 0 raises SelectedIndexChanged, which runs a real-time search on
                ' the first suggestion.
                If boxAuto.Items.Count <> 0 Then boxAuto.Focus() : boxAuto.SelectedIndex = 0
        End Select
    End Sub

    Private Sub txtQuery_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuery.TextChanged
        ResultsForm.QueryText = txtQuery.Text
        ' An emptied box (delete, Escape, Clear, fade out) has no results, so the same text typed
        ' again searches again.
        If txtQuery.Text = "" Then lasttext = ""
        ' Editing only starts the timers; the search itself happens in tmrInactivity_Tick through
        ' tmrRealTimeHandler.
        tmrRealTime.Start()
        tmrInactivity.Start()
    End Sub

    Private Sub txtQuery_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuery.GotFocus
        txtQuery.SelectionStart = txtQuery.Text.Length
        txtQuery.BackColor = Color.AntiqueWhite
    End Sub

    Private Sub txtQuery_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuery.LostFocus
        txtQuery.BackColor = Color.White
    End Sub

#End Region

#Region " Search functions and timer handlers "

    ''' <summary>
    ''' Real-time and full searches count separately. Each counter wraps to 0 when it reaches
    ''' Integer.MaxValue, and its value goes to Engine.RunSearch as that search's identifier.
    ''' </summary>
    Dim lastrealsearchidentifier As Integer
    Dim lastfullsearchidentifier As Integer
    Dim realtimesearchcount As Integer

    ''' <summary>
    ''' An empty query clears the results. Otherwise the Engine is replaced and a new search is
    ''' started, the web-search label is updated and the results window is faded in. Focus goes back
    ''' to the suggestion list if a suggestion is selected, or else to the text box.
    ''' </summary>
    Sub RunRealTimeSearch(ByVal querytext As String, ByVal maxresults As Integer)
        realtimesearchcount += 1
        If Not Settings.EnableRealTime Then Exit Sub
        SyncLock lock
            If querytext = "" Then
                If ResultsForm.listResults.Items IsNot Nothing Then ResultsForm.listResults.Items.Clear()
                Exit Sub
            End If
            If ResultsForm IsNot Nothing Then ResultsForm.UpdateStatus("Running real-time search: " & querytext & "...")
            lastrealsearchidentifier += 1
            If lastrealsearchidentifier = Integer.MaxValue Then lastrealsearchidentifier = 0
            If Engine IsNot Nothing Then Engine = Nothing
            Engine = New SearchEngine()
            Engine.RunSearch(querytext, maxresults, lastrealsearchidentifier)
            If ResultsForm IsNot Nothing Then
                ResultsForm.lblSearchWeb.Text = "Search the Web for " & querytext
                ResultsForm.lblSearchWeb.Refresh()
                If ResultsForm.Opacity < 1 Then ResultsForm.FadeIn()
            End If
            If boxAuto.SelectedIndex >= 0 Then
                boxAuto.Focus()
            Else
                txtQuery.Focus()
            End If
        End SyncLock
        ' tmrQuitSearch is stopped after each real-time search and started again by the next
        ' tmrRealTime tick.
        tmrQuitSearch.Stop()
    End Sub

    ''' <summary>
    ''' Like the real-time search, but it uses its own identifier counter and always returns focus
    ''' to the text box. searchtype appears only in the status text, e.g. "Running deskbar search:
    ''' foo...".
    ''' </summary>
    Sub RunFullSearch(ByVal querytext As String, ByVal maxresults As Integer, ByVal searchtype As String)
        SyncLock lock
            If querytext = "" Then
                If ResultsForm.listResults.Items IsNot Nothing Then ResultsForm.listResults.Items.Clear()
                Exit Sub
            End If
            If ResultsForm IsNot Nothing Then ResultsForm.UpdateStatus("Running " & searchtype & " search: " & querytext & "...")
            lastfullsearchidentifier += 1
            If lastfullsearchidentifier = Integer.MaxValue Then lastfullsearchidentifier = 0
            If Engine IsNot Nothing Then Engine = Nothing
            Engine = New SearchEngine
            Engine.RunSearch(querytext, maxresults, lastfullsearchidentifier)
            If ResultsForm IsNot Nothing Then
                ResultsForm.lblSearchWeb.Text = "Search the Web for " & querytext
                ResultsForm.lblSearchWeb.Refresh()
                If ResultsForm.Opacity < 1 Then ResultsForm.FadeIn()
            End If
        End SyncLock
        txtQuery.Focus()
    End Sub

    ''' <summary>
    ''' A query held in comQuery takes priority over the plugin query file. EnableRealTime is
    ''' switched off while the text is set and both timers are stopped, then restored before a full
    ''' search limited to MaximumDeskbarResults.
    ''' </summary>
    Sub CheckSavedQuery()
        Dim filepath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & DirChar & "Google" & DirChar & "Plugins" & DirChar & "gdxdeskbar_query"
        Dim enablerealtime As Boolean
        If comQuery <> "" Then
            enablerealtime = Settings.EnableRealTime : Settings.EnableRealTime = False
            txtQuery.Text = comQuery
            If tmrRealTime.Enabled Then tmrRealTime.Stop()
            If tmrInactivity.Enabled Then tmrInactivity.Stop()
            Settings.EnableRealTime = enablerealtime
            RunFullSearch(comQuery, Settings.MaximumDeskbarResults, "deskbar")
            ' Cleared so a command-line query runs only once.
            comQuery = ""
        ElseIf IO.File.Exists(filepath) Then
            'Open file and grab query
            Dim fs As IO.StreamReader = IO.File.OpenText(filepath)
            ' Only the first line of the file is used. The file is deleted right after reading, so
            ' each saved query runs only once.
            Dim fquery As String = fs.ReadLine
            fs.Close()

            'Delete file
            IO.File.Delete(filepath)

            'Disable real time
            enablerealtime = Settings.EnableRealTime : Settings.EnableRealTime = False

            'Run query
            txtQuery.Text = fquery
            If tmrRealTime.Enabled Then tmrRealTime.Stop()
            If tmrInactivity.Enabled Then tmrInactivity.Stop()
            Settings.EnableRealTime = enablerealtime
            RunFullSearch(fquery, Settings.MaximumDeskbarResults, "deskbar")
        End If
    End Sub

    Private Sub tmrRealTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRealTime.Tick
        ' This tick only arms tmrQuitSearch, which decides whether the running search should stop.
        tmrQuitSearch.Start()
    End Sub

    ''' <summary>
    ''' Trimmed text of the last real-time search; tmrRealTimeHandler skips a repeat of it.
    ''' </summary>
    Dim lasttext As String
    ''' <summary>
    ''' Empty text clears status, results and suggestions and collapses the form. Otherwise, text
    ''' such as "abc " trims to "abc" and does nothing if "abc" was the last search. Suggestions are
    ''' looked up with the untrimmed text.
    ''' </summary>
    Sub tmrRealTimeHandler()
        If txtQuery.Text = "" Then
            SyncLock lock
                If ResultsForm IsNot Nothing Then ResultsForm.UpdateStatus("")
                If ResultsForm IsNot Nothing Then ResultsForm.lblSearchWeb.Text = ""
                If ResultsForm IsNot Nothing Then ResultsForm.listResults.Items.Clear()
                boxAuto.Items.Clear()
                RelocateForm(SearchBoxRectangle.Size, False)
                If Engine IsNot Nothing Then Engine = Nothing
            End SyncLock
        Else
            Dim t As String = txtQuery.Text.Trim(" "c)
            If lasttext = t Then Exit Sub
            lasttext = t

            boxAuto.Items.Clear()
            Dim autocomplete() As String = CheckAutoCompletes(txtQuery.Text)
            Dim numitems As Integer
            If autocomplete IsNot Nothing Then
                For i As Integer = 0 To autocomplete.Length - 1
                    If autocomplete(i) <> String.Empty Then
                        boxAuto.Items.Add(autocomplete(i))
                        numitems += 1
                    End If
                Next
                If numitems > 0 Then
                    Dim newsize As Size
                    newsize.Width = SearchBoxRectangle.Size.Width
                    ' For example, a 400x30 search box with a 120-high autocomplete area grows to
                    ' 400x150 while suggestions show.
                    newsize.Height = SearchBoxRectangle.Size.Height + AutoCompleteRectangle.Size.Height
                    RelocateForm(newsize, True)
                Else
                    RelocateForm(SearchBoxRectangle.Size, False)
                End If
            Else
                RelocateForm(SearchBoxRectangle.Size, False)
            End If

            RunRealTimeSearch(t, Settings.MaximumRealTimeResults)
        End If
    End Sub

    ''' <summary>
    ''' Fires once after typing pauses: both timers are stopped, then the text is handled a single
    ''' time.
    ''' </summary>
    Private Sub tmrInactivity_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInactivity.Tick
        If tmrRealTime.Enabled Then tmrRealTime.Stop()
        tmrInactivity.Stop()
        tmrRealTimeHandler()
    End Sub

    ''' <summary>
    ''' Signals the running search thread to quit only when its query no longer matches the text
    ''' box; a search for the current text keeps running.
    ''' </summary>
    Private Sub tmrQuitSearch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrQuitSearch.Tick
        If Engine Is Nothing Then Exit Sub
        If Engine.Query = txtQuery.Text Then Exit Sub
        Engine.QuitThread = True
    End Sub

#End Region

#Region " Form animations "

    ''' <summary>
    ''' If the form is already above 90% of the ceiling, it jumps straight to full opacity.
    ''' Otherwise opacity rises in steps of 0.03 with a 5 ms sleep on the UI thread, about 30 steps
    ''' for a 0.9 ceiling. It then sets the exact ceiling, checks for a saved query and starts the
    ''' hide timer. Any exception is swallowed.
    ''' </summary>
    Friend Sub FadeIn()
        Try
            If Me.Opacity > SearchBoxMaxOpacity * 0.9 Then
                Me.Opacity = SearchBoxMaxOpacity : CheckSavedQuery() : GiveSearchBoxFocus()
                Exit Sub
            End If
            For d As Single = 0 To SearchBoxMaxOpacity Step 0.03
                Me.Opacity = d
                Thread.Sleep(5)
            Next
            Me.Opacity = SearchBoxMaxOpacity
            CheckSavedQuery()
            GiveSearchBoxFocus()
            tmrHide.Start()
        Catch ex As Exception
        End Try
    End Sub

    Sub GiveSearchBoxFocus()
        txtQuery.SelectionStart = txtQuery.Text.Length
        txtQuery.Focus()
    End Sub

    ''' <summary>
    ''' Does nothing if the form is already nearly invisible. Clearing the text at the end raises
    ''' TextChanged, which starts the timers again, so a later inactivity tick clears the results
    ''' and collapses the form.
    ''' </summary>
    Friend Sub FadeOut()
        Try
            If Me.Opacity < 0.05 Then Exit Sub
            For d As Single = SearchBoxMaxOpacity To 0 Step -0.03
                Me.Opacity = d
                Thread.Sleep(7)
            Next
            If tmrRealTime.Enabled Then tmrRealTime.Stop()
            If tmrInactivity.Enabled Then tmrInactivity.Stop()
            If tmrQuitSearch.Enabled Then tmrQuitSearch.Stop()
            Me.Opacity = 0
            txtQuery.Text = ""
        Catch ex As Exception
        End Try
        ' The Engine is dropped and memory managed even when the fade returned early or threw.
        If Engine IsNot Nothing Then Engine = Nothing
        ManageMemory()
    End Sub

    ''' <summary>
    ''' Hides both windows only when auto-hide is on, the query box is empty, the results window is
    ''' nearly invisible and the cursor is not over the form.
    ''' </summary>
    Private Sub tmrHide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHide.Tick
        If Settings.SearchboxAutoHide = False Then Exit Sub
        Try
            If txtQuery.Text = "" AndAlso ResultsForm.Opacity < 0.1 Then
                If MouseIsWithinControl(Me, Cursor.Position) = True Then Exit Sub
                ResultsForm.FadeOut()
                FadeOut()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub notify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles notify.Click
        ' When the form is hidden, the flag lets Activated fade it in despite OnlyShowOnClick;
        ' otherwise a tray click fades both windows out.
        If Me.Opacity <= 0.05 Then NotifyClicked = True : Me.Activate() Else ResultsForm.FadeOut() : FadeOut()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Try
            ' Opens the address through the shell; any failure only shows a message box.
            System.Diagnostics.Process.Start("http://www.jalvevio.com")
        Catch ex As Exception
            MsgBox("Error launching website")
        End Try
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.Close()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Settings open only while the results window exists.
        If ResultsForm IsNot Nothing Then ShowSettings()
    End Sub

#End Region

End Class
