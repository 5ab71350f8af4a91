''' <summary>
''' The results window: a borderless, skinned form listing the results of the last search.
''' </summary>
Public Class frmResults

    ''' <summary>
    ''' Settings must be loaded before this form is built, because the font and the column widths
    ''' are read from it here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' With DoubleBuffer, this paints background and foreground in one pass to an off-screen
        ' buffer, so the Invalidate on every mouse move does not flicker.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        ' Right-anchored buttons move with the right edge, so a resize repaints the whole form.
        SetStyle(ControlStyles.ResizeRedraw, True)
        listResults.Font = New Font(Settings.ResultsFontFamilyName, Settings.ResultsFontSize, Settings.ResultsFontStyle)
        ' SetColumns reads ResultsColumns(0) to (3), so the saved array needs at least four
        ' widths.
        SetColumns()
    End Sub

    ''' <summary>
    ''' The text of the search box, set as it is typed. The web search link searches for it.
    ''' </summary>
    Friend QueryText As String
    'Group shown: All, WebEmailChat, Office, Media, Images or OtherUnknown (the group buttons' names)
    Dim CurrentGroup As String = "All"
    ''' <summary>
    ''' Colour of the one-pixel border drawn in Paint, set by LoadSkin.
    ''' </summary>
    Dim AccentColor As Color
    Dim MouseIsDown As Boolean = False
    ''' <summary>
    ''' Offset from the cursor to the window's top left, taken at the press: window at (100, 50) and
    ''' cursor at (130, 60) give (-30, -10), so a cursor at (200, 100) puts the window at (170, 90).
    ''' </summary>
    Dim MousePt As Point
    'Edge dragged to resize; Inside or Outside moves the window
    Dim DragEdge As WindowEdge

    ''' <summary>
    ''' One bitmap per skin button for each drawn state; Paint uses NormalButtons for Normal,
    ''' Disabled and any other state.
    ''' </summary>
    Dim NormalButtons() As Bitmap
    Dim HoverButtons() As Bitmap
    Dim ActiveButtons() As Bitmap

#Region " Skin and painting "

    Public Sub LoadSkin(ByVal skin As SkinInfo)
        ' With no skin only the colours change; the button bitmaps and the background image keep
        ' what they held before.
        If skin Is Nothing Then
            Me.BackColor = Color.LightSteelBlue
            AccentColor = Color.FromArgb(123, 120, 151)
            Exit Sub
        End If

        Dim skindir As String = appLocation & "Skins" & DirChar & skin.Name & DirChar
        ' Only R, G and B are copied, so the skin colours' alpha is dropped.
        Me.BackColor = Color.FromArgb(skin.BackColor.R, skin.BackColor.G, skin.BackColor.B)
        AccentColor = Color.FromArgb(skin.AccentColor.R, skin.AccentColor.G, skin.AccentColor.B)

        ' VB compares a String with Nothing as with "", so both an unset and an empty image name
        ' clear the background.
        If skin.BackgroundImageResultsWindow <> Nothing Then
            Me.BackgroundImage = Image.FromFile(skindir & skin.BackgroundImageResultsWindow)
        Else
            Me.BackgroundImage = Nothing
        End If

        ' Index i in these arrays matches index i in skin.Buttons, as in Form1.LoadSkin.
        Dim fn, st, ext As String
        ReDim NormalButtons(skin.Buttons.Count - 1)
        ReDim HoverButtons(skin.Buttons.Count - 1)
        ReDim ActiveButtons(skin.Buttons.Count - 1)
        For i As Integer = 0 To skin.Buttons.Count - 1
            fn = skin.Buttons.Item(i).ImageFilename
            ' The prefix runs up to and including the first underscore: "quit_normal.png" gives
            ' "quit_" and ".png", so quit_normal.png, quit_hover.png and quit_active.png are
            ' loaded; with no underscore the prefix is "".
            st = Mid(fn, 1, InStr(fn, "_"))
            ext = IO.Path.GetExtension(fn)
            ' Image.FromFile is not guarded here, so a missing state image throws out of LoadSkin.
            NormalButtons(i) = CType(Image.FromFile(skindir & st & "normal" & ext), Bitmap)
            HoverButtons(i) = CType(Image.FromFile(skindir & st & "hover" & ext), Bitmap)
            ActiveButtons(i) = CType(Image.FromFile(skindir & st & "active" & ext), Bitmap)
        Next
        FitSearchWebLink(skin)

        Me.Invalidate()
    End Sub

    Private Sub frmResults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono scales the designer's controls to its font only now, after the first LoadSkin.
        FitSearchWebLink(Skin)
    End Sub

    ''' <summary>
    ''' Ends the web search link where a skin button beside it begins, so the link never covers it.
    ''' </summary>
    Private Sub FitSearchWebLink(ByVal skin As SkinInfo)
        For Each button As ButtonInfo In skin.Buttons
            Dim buttonBounds As New Rectangle(button.Location, button.Size)
            ' Right-anchored buttons are skipped, since their X counts back from the right edge.
            ' Link Left 10, Width 300 and a button at X 250 give Width 240. The width is only ever
            ' narrowed, never widened again.
            If button.Anchor = AnchorStyles.Left AndAlso buttonBounds.X > lblSearchWeb.Left AndAlso buttonBounds.IntersectsWith(lblSearchWeb.Bounds) Then lblSearchWeb.Width = buttonBounds.X - lblSearchWeb.Left
        Next
    End Sub

    Private Sub frmResults_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim pen As New Pen(AccentColor, -1)
        ' An outline covers one pixel more than its size, so Width - 1 and Height - 1 put the
        ' right and bottom lines on the last pixel column and row.
        e.Graphics.DrawRectangle(pen, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        pen.Dispose()

        For i As Integer = 0 To Skin.Buttons.Count - 1
            Dim button As ButtonInfo = Skin.Buttons.Item(i)
            Dim pt As Point = button.Location
            ' A right-anchored button measures X back from the right edge.
            If button.Anchor = AnchorStyles.Right Then pt.X = Me.ClientSize.Width - button.Location.X
            Select Case button.State
                Case ButtonInfo.ButtonState.Hover
                    e.Graphics.DrawImage(HoverButtons(i), New Rectangle(pt, button.Size))
                Case ButtonInfo.ButtonState.Active
                    e.Graphics.DrawImage(ActiveButtons(i), New Rectangle(pt, button.Size))
                Case Else
                    e.Graphics.DrawImage(NormalButtons(i), New Rectangle(pt, button.Size))
            End Select
        Next
    End Sub

#End Region

#Region " Mouse: buttons, moving and resizing "

    Private Sub frmResults_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        MouseIsDown = True
        ' The edge is fixed at the press, so the whole drag resizes that edge even after the
        ' cursor leaves it.
        DragEdge = MouseEdgeLocation(Cursor.Position, Me, 4)
        MousePt = New Point(Me.Location.X - Cursor.Position.X, Me.Location.Y - Cursor.Position.Y)
    End Sub

    Private Sub frmResults_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        MouseIsDown = False
    End Sub

    Private Sub frmResults_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Screen coordinates are used, matching Left, Top, Right and Bottom, which are also in
        ' screen units.
        Dim pos As Point = Cursor.Position
        If MouseIsDown Then
            Select Case DragEdge
                Case WindowEdge.Top
                    ' The bottom stays put: Top 100, Bottom 500 and the cursor at 80 give Top 80
                    ' and Height 420.
                    Me.SetBounds(Me.Left, pos.Y, Me.Width, Me.Bottom - pos.Y)
                Case WindowEdge.Right
                    Me.Width = pos.X - Me.Left
                Case WindowEdge.Bottom
                    Me.Height = pos.Y - Me.Top
                Case WindowEdge.Left
                    ' The right edge stays put, as Top does for the bottom.
                    Me.SetBounds(pos.X, Me.Top, Me.Right - pos.X, Me.Height)
                Case Else
                    Me.Location = New Point(pos.X + MousePt.X, pos.Y + MousePt.Y)
            End Select
        Else
            ' Without a press, the cursor shape shows what a press here would do.
            Select Case MouseEdgeLocation(pos, Me, 4)
                Case WindowEdge.Top, WindowEdge.Bottom
                    Me.Cursor = Cursors.SizeNS
                Case WindowEdge.Left, WindowEdge.Right
                    Me.Cursor = Cursors.SizeWE
                Case Else
                    Me.Cursor = Cursors.Default
            End Select
        End If

        ' As in the search box: Hover resets to Normal, the button under the cursor becomes Hover
        ' unless it is Active.
        Dim hoverButton As Integer = GetHoverButtonIndex(Me.PointToClient(pos), Me, Skin, False)
        For i As Integer = 0 To Skin.Buttons.Count - 1
            If Skin.Buttons(i).State = ButtonInfo.ButtonState.Hover Then Skin.Buttons(i).State = ButtonInfo.ButtonState.Normal
        Next
        ' Active and Disabled buttons never take the Hover look.
        If hoverButton >= 0 AndAlso Skin.Buttons(hoverButton).State = ButtonInfo.ButtonState.Normal Then
            Skin.Buttons(hoverButton).State = ButtonInfo.ButtonState.Hover
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Only clicks on the form itself arrive here, not clicks on its child controls.
    ''' </summary>
    Private Sub frmResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Dim clickedButton As Integer = GetHoverButtonIndex(Me.PointToClient(Cursor.Position), Me, Skin, False)
        If clickedButton < 0 Then Exit Sub
        Dim button As ButtonInfo = Skin.Buttons(clickedButton)
        ' Only one button of each type is Active, so the chosen group stays marked.
        For i As Integer = 0 To Skin.Buttons.Count - 1
            ' Disabled buttons of the same type stay Disabled.
            If Skin.Buttons(i).ButtonType = button.ButtonType AndAlso Skin.Buttons(i).State <> ButtonInfo.ButtonState.Disabled Then
                Skin.Buttons(i).State = ButtonInfo.ButtonState.Normal
            End If
        Next
        ' The clicked button stays Active until another button of its type is clicked, Window
        ' buttons included.
        button.State = ButtonInfo.ButtonState.Active
        Invalidate()

        Select Case button.ButtonType
            Case "Group"
                ' The button name must equal the group values in FileGroupsTable, because IsShown
                ' compares them as text.
                CurrentGroup = button.Name
                AddListItems()
            Case "Window"
                Select Case button.Name
                    Case "Minimize"
                        Me.WindowState = FormWindowState.Minimized
                    Case "Maximize"
                        If Me.WindowState = FormWindowState.Maximized Then
                            Me.WindowState = FormWindowState.Normal
                        Else
                            Me.WindowState = FormWindowState.Maximized
                        End If
                    Case "Quit"
                        If Settings.CloseToTray Then
                            ' Both windows end at opacity 0 and stay open.
                            FadeOut()
                            MainForm.FadeOut()
                        Else
                            MainForm.Close()
                        End If
                End Select
            Case "Tab"
                Select Case button.Name
                    Case "BasicSearch"
                        listResults.Visible = True
                    Case "Settings"
                        ShowSettings()
                End Select
        End Select
    End Sub

#End Region

#Region " Results list "

    ''' <summary>
    ''' Column order Name, Folder, Type, Date matches the order in which AddListItems adds
    ''' sub-items. A second call would add duplicate columns, so AddListItems calls it only when the
    ''' list has none.
    ''' </summary>
    Private Sub SetColumns()
        Dim names() As String = {"Name", "Folder", "Type", "Date"}
        For i As Integer = 0 To names.Length - 1
            listResults.Columns.Add(names(i), Settings.ResultsColumns(i), HorizontalAlignment.Left)
        Next
    End Sub

    Friend Sub UpdateColumnSettings()
        ' The widths are stored in column order, the order SetColumns reads them back.
        Dim widths(listResults.Columns.Count - 1) As Integer
        For i As Integer = 0 To widths.Length - 1
            widths(i) = listResults.Columns(i).Width
        Next
        Settings.ResultsColumns = widths
    End Sub

    Friend Sub UpdateStatus(ByVal text As String)
        lblStatus.Text = text
        ' Refresh paints the label at once, so the text shows even while the UI thread stays busy.
        lblStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Lists the current engine's results that pass the date, drive and group filters. The Images
    ''' group shows thumbnails when ShowImageThumbnails is on.
    ''' </summary>
    Friend Sub AddListItems()
        ' OnSearchComplete clears the whole list, columns included, when there are no results.
        If listResults.Columns.Count = 0 Then SetColumns()
        Dim thumbnails As Boolean = CurrentGroup = "Images" AndAlso Settings.ShowImageThumbnails
        ' Redraw is held off until EndUpdate, so adding many items does not repaint the list for
        ' each one.
        listResults.BeginUpdate()
        listResults.Items.Clear()
        ' Clearing the images with the items makes each ImageIndex count from zero again.
        imgThumbnails.Images.Clear()
        If thumbnails Then listResults.View = View.LargeIcon Else listResults.View = View.Details

        ' Results is Nothing when a search failed or found nothing, which gives an empty list and
        ' "0 results shown".
        If Engine IsNot Nothing AndAlso Engine.Results IsNot Nothing Then
            For Each r As SearchResult In Engine.Results
                ' The lowercase extension is the key used with all three tables, so ".JPG" and
                ' ".jpg" are treated alike.
                Dim ext As String = LCase(IO.Path.GetExtension(r.Url))
                If IsShown(r, ext) Then
                    Dim folder As String = IO.Path.GetDirectoryName(r.Url)
                    ' "C:\Docs\Work\a.txt" gives "C:\Docs\Work", or just "Work" without
                    ' ShowFullPath.
                    If Not Settings.ShowFullPath Then folder = IO.Path.GetFileName(folder)
                    Dim item As New ListViewItem(r.Title)
                    item.SubItems.Add(folder)
                    item.SubItems.Add(FileTypeDescription(ext))
                    item.SubItems.Add(r.Time.ToString)
                    ' OpenSelectedResult gets the Url and Category back from the Tag.
                    item.Tag = r
                    If thumbnails Then
                        Try
                            Using img As Image = Image.FromFile(r.Url)
                                ' The full image is disposed once its 96 by 96 thumbnail is made.
                                ' A file that cannot be read as an image is logged, and its item
                                ' is listed without a picture.
                                imgThumbnails.Images.Add(img.GetThumbnailImage(96, 96, Nothing, IntPtr.Zero))
                            End Using
                            item.ImageIndex = imgThumbnails.Images.Count - 1
                        Catch ex As Exception
                            UpdateLog(ex.ToString)
                        End Try
                    End If
                    listResults.Items.Add(item)
                End If
            Next
        End If

        listResults.EndUpdate()
        UpdateStatus(listResults.Items.Count & " results shown")
    End Sub

    Private Function IsShown(ByVal r As SearchResult, ByVal ext As String) As Boolean
        ' With DateFilterDays 30, anything older than now minus 30 days is dropped; the date test
        ' runs before the drive and group tests.
        If r.Time < Date.Now.AddDays(-Settings.DateFilterDays) Then Return False
        If Settings.ShowOnlyAttachedDriveResults Then
            ' The table is loaded on activation; the setting may have been turned on since.
            If AttachedDrivesTable Is Nothing Then AttachedDrivesTable = LoadDriveList()
            ' GetPathRoot turns "C:\x\y.txt" into "C:\", and the table is looked up with that
            ' root.
            If Not AttachedDrivesTable.Contains(IO.Path.GetPathRoot(r.Url)) Then Return False
        End If
        Select Case CurrentGroup
            Case "All"
                Return True
            Case "OtherUnknown"
                ' Extensions that no group claims fall here, and so does every result when there
                ' is no group table.
                Return FileGroupsTable Is Nothing OrElse Not FileGroupsTable.Contains(ext)
            Case Else
                Return FileGroupsTable IsNot Nothing AndAlso CStr(FileGroupsTable(ext)) = CurrentGroup
        End Select
    End Function

    ''' <summary>
    ''' The description of a file type from KnownFilesTable. A new extension gets the registry's
    ''' description, else "EXT File", and is added to the table, which is saved at exit.
    ''' </summary>
    Private Function FileTypeDescription(ByVal ext As String) As String
        ' The table is created on first use and then grows for each new extension.
        If KnownFilesTable Is Nothing Then KnownFilesTable = New Hashtable(100)
        If Not KnownFilesTable.Contains(ext) Then
            Dim desc As String = ""
            Try
                ' The default value of HKCR\.ext names a ProgID whose default value is the
                ' description. A missing key makes OpenSubKey return Nothing, and the exception
                ' that follows leaves desc empty.
                Dim progid As String = CStr(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ext).GetValue(""))
                desc = CStr(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(progid).GetValue(""))
            Catch ex As Exception
            End Try
            ' Mid drops the dot, so ".pdf" gives "PDF File"; an empty extension gives " File".
            If desc = "" Then desc = UCase(Mid(ext, 2)) & " File"
            ' Each extension is looked up in the registry only once, since later calls read the
            ' cached entry.
            KnownFilesTable.Add(ext, desc)
        End If
        Return CStr(KnownFilesTable(ext))
    End Function

    Private Sub listResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listResults.DoubleClick
        OpenSelectedResult()
    End Sub

    Private Sub listResults_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listResults.KeyDown
        If e.KeyCode = Keys.Enter Then OpenSelectedResult()
    End Sub

    Sub OpenSelectedResult()
        ' Only the first selected item is opened.
        If listResults.SelectedItems.Count = 0 Then Exit Sub
        Dim r As SearchResult = CType(listResults.SelectedItems(0).Tag, SearchResult)
        Try
            ' An email opens in the default application only with that setting, else GDS's cached copy.
            If r.Category = "email" AndAlso Not Settings.OpenEmailInDefaultApp Then
                System.Diagnostics.Process.Start(r.CacheUrl)
            Else
                System.Diagnostics.Process.Start(r.Url)
            End If
        Catch ex As Exception
            ' A failure to start the program shows a message instead of reaching the caller.
            MsgBox("Error opening " & r.Title)
        End Try
    End Sub

    Private Sub lblSearchWeb_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSearchWeb.LinkClicked
        Try
            ' A QueryText of Nothing makes EscapeDataString throw, which ends in the error
            ' message.
            System.Diagnostics.Process.Start("http://www.google.com/search?q=" & Uri.EscapeDataString(QueryText))
        Catch ex As Exception
            MsgBox("Error launching web search")
        End Try
    End Sub

#End Region

#Region " Form animations "

    Friend Sub FadeIn()
        Try
            ' The fade blocks the calling thread: from 0 that is about 20 steps with 5 ms sleeps.
            ' Single steps can miss 1 exactly, so the next loop leaves the line after it to set 1.
            For d As Single = CSng(Me.Opacity) To 1 Step 0.05
                Me.Opacity = d
                Threading.Thread.Sleep(5)
            Next
            Me.Opacity = 1
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub FadeOut()
        Try
            ' As in FadeIn, opacity is set to 0 after the loop because the steps may stop short of
            ' it. The window stays open and is only made invisible. Any exception ends the fade
            ' silently, leaving the opacity where it stopped.
            For d As Single = CSng(Me.Opacity) To 0 Step -0.05
                Me.Opacity = d
                Threading.Thread.Sleep(7)
            Next
            Me.Opacity = 0
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
