''' <summary>
''' The program's settings, written and read as XML by XmlSerializer, which handles the read/write
''' properties below.
''' </summary>
Public Class SettingsInfo

    'True once settings were made by this format; a new, empty SettingsInfo is False
    Private _NewSettingsFormat As Boolean
    'Version of the program that last saved these settings
    Private _LastVersion As String
    'Widths of the results list's columns: name, folder, type, date
    Private _ResultsColumns As Integer()
    'Position and size of the search box
    Private _SearchBoxRect As Rectangle
    'Keep a log and save it at exit
    Private _EnableLogging As Boolean
    'Check for a newer version at exit
    Private _AutoUpdateCheck As Boolean
    'Day of the last update check
    Private _LastUpdateCheck As Date
    'Newest version the update check has seen
    Private _NewestVersion As String
    'The user declined NewestVersion
    Private _SkipVersion As Boolean
    'Full path of the skin.xml in use
    Private _SkinFilename As String
    'End GDS when the program exits
    Private _QuitGDSOnExit As Boolean
    'Show the search box only when the tray icon is clicked
    Private _OnlyShowOnClick As Boolean
    'Leave out results from drives that are not attached
    Private _ShowOnlyAttachedDriveResults As Boolean
    'Start GDS when it is not running
    Private _AutoStartGDS As Boolean
    'Result limits of the three kinds of search
    Private _MaximumFullResults As Integer
    Private _MaximumRealTimeResults As Integer
    Private _MaximumDeskbarResults As Integer
    'Search while typing
    Private _EnableRealTime As Boolean
    'Hide the search box after a short delay
    Private _SearchboxAutoHide As Boolean
    'Show whole folder paths in the results
    Private _ShowFullPath As Boolean
    'Open email results in the default application
    Private _OpenEmailInDefaultApp As Boolean
    'Show thumbnails in the Images group
    Private _ShowImageThumbnails As Boolean
    'The results window's Quit button sends both windows to the tray
    Private _CloseToTray As Boolean
    'Results older than this many days are left out
    Private _DateFilterDays As Integer
    'GDS search URL, ending with "?q="
    Private _SecurityToken As String
    'Font of the results list
    Private _ResultsFontFamilyName As String
    Private _ResultsFontSize As Single
    Private _ResultsFontStyle As FontStyle

#Region " Properties "
    Public Property NewSettingsFormat() As Boolean
        Get
            Return _NewSettingsFormat
        End Get
        Set(ByVal Value As Boolean)
            _NewSettingsFormat = Value
        End Set
    End Property
    Public Property LastVersion() As String
        Get
            Return _LastVersion
        End Get
        Set(ByVal Value As String)
            _LastVersion = Value
        End Set
    End Property
    Public Property ResultsColumns() As Integer()
        Get
            Return _ResultsColumns
        End Get
        Set(ByVal Value As Integer())
            _ResultsColumns = Value
        End Set
    End Property
    Public Property SearchBoxRect() As Rectangle
        Get
            Return _SearchBoxRect
        End Get
        Set(ByVal Value As Rectangle)
            _SearchBoxRect = Value
        End Set
    End Property
    Public Property EnableLogging() As Boolean
        Get
            Return _EnableLogging
        End Get
        Set(ByVal Value As Boolean)
            _EnableLogging = Value
        End Set
    End Property
    Public Property AutoUpdateCheck() As Boolean
        Get
            Return _AutoUpdateCheck
        End Get
        Set(ByVal Value As Boolean)
            _AutoUpdateCheck = Value
        End Set
    End Property
    Public Property LastUpdateCheck() As Date
        Get
            Return _LastUpdateCheck
        End Get
        Set(ByVal Value As Date)
            _LastUpdateCheck = Value
        End Set
    End Property
    Public Property NewestVersion() As String
        Get
            Return _NewestVersion
        End Get
        Set(ByVal Value As String)
            _NewestVersion = Value
        End Set
    End Property
    Public Property SkipVersion() As Boolean
        Get
            Return _SkipVersion
        End Get
        Set(ByVal Value As Boolean)
            _SkipVersion = Value
        End Set
    End Property
    Public Property SkinFilename() As String
        Get
            Return _SkinFilename
        End Get
        Set(ByVal Value As String)
            _SkinFilename = Value
        End Set
    End Property
    Public Property QuitGDSOnExit() As Boolean
        Get
            Return _QuitGDSOnExit
        End Get
        Set(ByVal Value As Boolean)
            _QuitGDSOnExit = Value
        End Set
    End Property
    Public Property OnlyShowOnClick() As Boolean
        Get
            Return _OnlyShowOnClick
        End Get
        Set(ByVal Value As Boolean)
            _OnlyShowOnClick = Value
        End Set
    End Property
    Public Property ShowOnlyAttachedDriveResults() As Boolean
        Get
            Return _ShowOnlyAttachedDriveResults
        End Get
        Set(ByVal Value As Boolean)
            _ShowOnlyAttachedDriveResults = Value
        End Set
    End Property
    Public Property AutoStartGDS() As Boolean
        Get
            Return _AutoStartGDS
        End Get
        Set(ByVal Value As Boolean)
            _AutoStartGDS = Value
        End Set
    End Property
    Public Property MaximumFullResults() As Integer
        Get
            Return _MaximumFullResults
        End Get
        Set(ByVal Value As Integer)
            _MaximumFullResults = Value
        End Set
    End Property
    Public Property MaximumRealTimeResults() As Integer
        Get
            Return _MaximumRealTimeResults
        End Get
        Set(ByVal Value As Integer)
            _MaximumRealTimeResults = Value
        End Set
    End Property
    Public Property MaximumDeskbarResults() As Integer
        Get
            Return _MaximumDeskbarResults
        End Get
        Set(ByVal Value As Integer)
            _MaximumDeskbarResults = Value
        End Set
    End Property
    Public Property EnableRealTime() As Boolean
        Get
            Return _EnableRealTime
        End Get
        Set(ByVal Value As Boolean)
            _EnableRealTime = Value
        End Set
    End Property
    Public Property SearchboxAutoHide() As Boolean
        Get
            Return _SearchboxAutoHide
        End Get
        Set(ByVal Value As Boolean)
            _SearchboxAutoHide = Value
        End Set
    End Property
    Public Property ShowFullPath() As Boolean
        Get
            Return _ShowFullPath
        End Get
        Set(ByVal Value As Boolean)
            _ShowFullPath = Value
        End Set
    End Property
    Public Property OpenEmailInDefaultApp() As Boolean
        Get
            Return _OpenEmailInDefaultApp
        End Get
        Set(ByVal Value As Boolean)
            _OpenEmailInDefaultApp = Value
        End Set
    End Property
    Public Property ShowImageThumbnails() As Boolean
        Get
            Return _ShowImageThumbnails
        End Get
        Set(ByVal Value As Boolean)
            _ShowImageThumbnails = Value
        End Set
    End Property
    Public Property CloseToTray() As Boolean
        Get
            Return _CloseToTray
        End Get
        Set(ByVal Value As Boolean)
            _CloseToTray = Value
        End Set
    End Property
    Public Property DateFilterDays() As Integer
        Get
            Return _DateFilterDays
        End Get
        Set(ByVal Value As Integer)
            _DateFilterDays = Value
        End Set
    End Property
    Public Property SecurityToken() As String
        Get
            Return _SecurityToken
        End Get
        Set(ByVal Value As String)
            _SecurityToken = Value
        End Set
    End Property
    Public Property ResultsFontFamilyName() As String
        Get
            Return _ResultsFontFamilyName
        End Get
        Set(ByVal Value As String)
            _ResultsFontFamilyName = Value
        End Set
    End Property
    Public Property ResultsFontSize() As Single
        Get
            Return _ResultsFontSize
        End Get
        Set(ByVal Value As Single)
            _ResultsFontSize = Value
        End Set
    End Property
    Public Property ResultsFontStyle() As FontStyle
        Get
            Return _ResultsFontStyle
        End Get
        Set(ByVal Value As FontStyle)
            _ResultsFontStyle = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A missing or unreadable file gives a new SettingsInfo, whose NewSettingsFormat is False, so Main
    ''' takes the defaults. Nothing is logged: Settings is still Nothing when this runs.
    ''' </summary>
    Public Shared Function DeserializeSettings(ByVal settingsfile As String) As SettingsInfo
        Try
            Using fs As New IO.FileStream(settingsfile, IO.FileMode.Open)
                Return CType(New Xml.Serialization.XmlSerializer(GetType(SettingsInfo)).Deserialize(fs), SettingsInfo)
            End Using
        Catch ex As Exception
            Return New SettingsInfo
        End Try
    End Function

    ''' <summary>
    ''' The running version is stored as LastVersion, so CheckVersionChanges resets the columns only
    ''' after a version change.
    ''' </summary>
    Public Sub SerializeSettings(ByVal settingsfile As String)
        Try
            LastVersion = Application.ProductVersion
            Using fs As New IO.FileStream(settingsfile, IO.FileMode.Create)
                Dim ser As New Xml.Serialization.XmlSerializer(GetType(SettingsInfo))
                ser.Serialize(fs, Me)
            End Using
        Catch ex As Exception
            UpdateLog(ex.ToString)
        End Try
    End Sub

    Public Shared Function DefaultSettings() As SettingsInfo
        Dim s As New SettingsInfo
        With s
            .NewSettingsFormat = True
            .ShowFullPath = False
            .EnableRealTime = True
            .OpenEmailInDefaultApp = False
            .ShowOnlyAttachedDriveResults = False
            .ShowImageThumbnails = True
            .CloseToTray = True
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
            .AutoUpdateCheck = True
            ' The first update check comes 14 days after the first start.
            .LastUpdateCheck = Today
            .ResultsColumns = SetColumnDefaults()
            .LastVersion = Application.ProductVersion
            ' Near the top right corner of the screen, inside its working area.
            With Screen.PrimaryScreen.WorkingArea
                s.SearchBoxRect = New Rectangle(.Right - 240, .Top + 40, 192, 28)
            End With
        End With
        Return s
    End Function

    Public Shared Function SetColumnDefaults() As Integer()
        Return New Integer() {200, 240, 120, 130}
    End Function

    ''' <summary>
    ''' Any failure is logged and gives the running version, so that no update is offered.
    ''' </summary>
    Public Function CheckLatestVersion(ByVal url As String) As String
        Try
            Return New Net.WebClient().DownloadString(url).Trim
        Catch ex As Exception
            UpdateLog(ex.ToString)
            Return Application.ProductVersion
        End Try
    End Function

End Class
