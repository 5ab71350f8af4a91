' Implements the settings window. Loading copies the shared Settings object into the controls and
' fills the skin list. Saving validates the inputs, writes them back to Settings, and reapplies
' the chosen skin to the main and results forms. The skin combo box and two parallel arrays are
' filled together, so a selected index finds the skin's file. The remaining buttons open the help
' file or web pages, change the results font, clear autocomplete, or reset the security token.
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.IO


Public Class frmSettings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Display names of the skins that loaded, in the same order as the boxSkin items.
    ''' </summary>
    Dim SkinList() As String
    ''' <summary>
    ''' Path to each skin's skin.xml, at the same index as its name in SkinList, so
    ''' boxSkin.SelectedIndex picks the file to save.
    ''' </summary>
    Dim SkinPaths() As String

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadSettings()
        With Settings
            ' The button shows the saved results font as a preview of the current choice.
            btnFont.Font = New Font(.ResultsFontFamilyName, .ResultsFontSize, .ResultsFontStyle)
        End With
        lblVersion.Text = "Google Desktop Extreme Version " & Mid(Application.ProductVersion, 1, InStrRev(Application.ProductVersion, ".") - 1)
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Autocomplete is cleared only on Yes; No does nothing.
        Select Case MessageBox.Show("Are you sure?", "Alert", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            Case DialogResult.Yes
                Call ClearAutoComplete()
            Case DialogResult.No
        End Select
    End Sub

    Private Sub btnResetURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetURL.Click
        ' The new token goes into Settings at once, before Apply or OK is pressed.
        Settings.SecurityToken = GetSecurityToken()
        txtURL.Text = Settings.SecurityToken
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Call SaveSettings()
    End Sub

    ''' <summary>
    ''' A non-numeric txtDays or no skin selected is shown to the user, and nothing is saved: the
    ''' result is False. Any exception in the Try block resets the settings listed in the Catch to
    ''' defaults.
    ''' </summary>
    Function SaveSettings() As Boolean
        ' IsNumeric guards the CInt below; a value that passes but is too large for an Integer
        ' makes CInt throw, which the Catch handles.
        If Not IsNumeric(txtDays.Text) OrElse boxSkin.SelectedIndex < 0 Then
            MessageBox.Show("Please enter a number of days for the date filter and choose a skin.", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Try
            UpdateLog("Saving settings")

            With Settings
                .ShowFullPath = chkFullPath.Checked
                .EnableRealTime = chkRealTime.Checked
                .OpenEmailInDefaultApp = chkEmail.Checked
                .ShowOnlyAttachedDriveResults = chkAttachedDrives.Checked
                .ShowImageThumbnails = chkThumbnails.Checked
                .CloseToTray = chkCloseToTray.Checked
                .SearchboxAutoHide = chkAutoHideSearchBox.Checked
                .AutoStartGDS = chkStartGDS.Checked
                .QuitGDSOnExit = chkQuitGDS.Checked
                .AutoUpdateCheck = chkAutoUpdate.Checked

                .MaximumRealTimeResults = CInt(numRealTime.Value)
                .MaximumFullResults = CInt(numFull.Value)
                .MaximumDeskbarResults = CInt(numDeskbar.Value)
                ' CInt rounds a decimal entry, for example "2.6" is saved as 3.
                .DateFilterDays = CInt(txtDays.Text)
                .SecurityToken = txtURL.Text
                ' Valid because LoadSkinList adds names and paths at matching indexes.
                .SkinFilename = SkinPaths(boxSkin.SelectedIndex)
                .OnlyShowOnClick = chkOnlyShowOnClick.Checked
                .EnableLogging = chkEnableLogging.Checked

                ' The chosen skin is applied right away, so both forms redraw in it without a
                ' restart.
                Skin = SkinInfo.DeserializeSkin(.SkinFilename)

                ResultsForm.LoadSkin(Skin)
                MainForm.LoadSkin(Skin)
                MainForm.Invalidate()
                Me.Invalidate()

                ' The font chosen in btnFont_Click was set on the results list straight away, and
                ' it reaches Settings only here.
                With ResultsForm.listResults.Font
                    Settings.ResultsFontFamilyName = .FontFamily.Name
                    Settings.ResultsFontSize = .Size
                    Settings.ResultsFontStyle = .Style
                End With
            End With

        Catch ex As Exception
            ' The Catch sets defaults but does not return False, so the function still returns
            ' True below and OK closes the form.
            UpdateLog(ex.ToString)
            With Settings
                .ShowFullPath = False
                .EnableRealTime = True
                .OpenEmailInDefaultApp = False
                .ShowOnlyAttachedDriveResults = False
                .ShowImageThumbnails = True
                .SearchboxAutoHide = True
                .AutoStartGDS = True
                .QuitGDSOnExit = False
                .EnableLogging = False
                .MaximumRealTimeResults = 100
                .MaximumFullResults = 1000
                .MaximumDeskbarResults = 500
                .DateFilterDays = 30
                .SecurityToken = GetSecurityToken()
                .SkinFilename = appLocation & "Skins" & DirChar & "Default" & DirChar & "skin.xml"
                .ResultsFontStyle = FontStyle.Regular
                .ResultsFontSize = 8.25F
                .ResultsFontFamilyName = FontFamily.GenericSansSerif.Name
                .OnlyShowOnClick = False
            End With
        End Try
        ' Reached after a normal save and also after the Catch has applied defaults.
        Return True
    End Function

    Sub LoadSettings()
        UpdateLog("Loading settings")

        With Settings

            chkFullPath.Checked = .ShowFullPath
            chkRealTime.Checked = .EnableRealTime
            chkEmail.Checked = .OpenEmailInDefaultApp
            chkAttachedDrives.Checked = .ShowOnlyAttachedDriveResults
            chkThumbnails.Checked = .ShowImageThumbnails
            chkCloseToTray.Checked = .CloseToTray
            chkAutoUpdate.Checked = .AutoUpdateCheck

            numRealTime.Value = .MaximumRealTimeResults
            numFull.Value = .MaximumFullResults
            numDeskbar.Value = .MaximumDeskbarResults

            ' The integer is converted to text implicitly.
            txtDays.Text = .DateFilterDays
            txtURL.Text = .SecurityToken

            chkEnableLogging.Checked = .EnableLogging
            chkOnlyShowOnClick.Checked = .OnlyShowOnClick
            chkAutoHideSearchBox.Checked = .SearchboxAutoHide
            chkStartGDS.Checked = .AutoStartGDS
            chkQuitGDS.Checked = .QuitGDSOnExit
        End With

        ' Clears the items so a second load does not add the skins twice.
        boxSkin.Items.Clear()
        Call LoadSkinList()
        For a As Integer = 0 To SkinList.Length - 1
            boxSkin.Items.Add(SkinList(a))
        Next
        ' Setting Text to the current skin's name selects the matching item when one exists, which
        ' SaveSettings needs because it rejects a negative SelectedIndex.
        boxSkin.Text = Skin.Name

        ' The log is copied into the text box only when it exists and has lines.
        If Not log Is Nothing Then
            If log.Length > 0 Then
                txtLog.Lines = log
            End If
        End If

        lblVersion.Text = "Google Desktop Extreme, version " & Application.ProductVersion
    End Sub

    Sub LoadSkinList()
        UpdateLog("Loading skin list...")
        ' Each subfolder of Skins is treated as a skin that should contain a skin.xml.
        Dim paths() As String = Directory.GetDirectories(appLocation & "Skins")
        Dim pos As Integer = 0

        For a As Integer = 0 To paths.Length - 1
            Try
                Dim tempSkin As SkinInfo = SkinInfo.DeserializeSkin(paths(a) & DirChar & "skin.xml")
                ' Both arrays grow to pos+1 together, and only after deserializing succeeds. A
                ' folder that fails is logged and skipped without leaving a gap. On a reload the
                ' first resize also shrinks the arrays left from the earlier call.
                ReDim Preserve SkinPaths(pos), SkinList(pos)
                SkinPaths(pos) = paths(a) & DirChar & "skin.xml"
                SkinList(pos) = tempSkin.Name
                pos = pos + 1

            Catch ex As Exception
                UpdateLog(ex.ToString)
            End Try
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The form stays open while the user's entries cannot be saved.
        If SaveSettings() Then Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        ' The chosen font applies to the results list immediately. Cancel does not undo it, but it
        ' is stored in Settings only when SaveSettings runs.
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            ResultsForm.listResults.Font = FontDialog1.Font
            btnFont.Font = FontDialog1.Font
        End If
    End Sub

    Private Sub btnEmusic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmusic.Click
        Try
            ' Process.Start on a web address opens it in the default browser. A failure only shows
            ' a message.
            System.Diagnostics.Process.Start("http://service.bfast.com/bfast/click?bfmid=9613914&siteid=YOUR_SITE_ID&bfpage=emusic_logos")
        Catch ex As Exception
            MsgBox("Error launching site.")
        End Try

    End Sub

    Private Sub btnEmusic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEmusic.MouseMove
        ' Shows the hand cursor while the pointer moves over the link button. MouseLeave puts the
        ' default cursor back.
        Cursor.Current = Cursors.Hand
    End Sub

    Private Sub btnEmusic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmusic.MouseLeave
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnPayPal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayPal.Click
        Try
            System.Diagnostics.Process.Start("https://www.paypal.com/xclick/business=support@sampleapps.example&item_name=Google%20Desktop%20Extreme%20Donation")
        Catch ex As Exception
            MsgBox("Error launching site")
        End Try

    End Sub

    Private Sub btnPayPal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPayPal.MouseMove
        Cursor.Current = Cursors.Hand
    End Sub

    Private Sub btnPayPal_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPayPal.MouseLeave
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The help page is opened with its default handler from the application folder.
            System.Diagnostics.Process.Start(appLocation & "gdx_help.htm")
        Catch ex As Exception
            MsgBox("Error launching help file.")
        End Try
    End Sub
End Class
