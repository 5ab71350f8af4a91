Imports System.Xml.Serialization
Imports System.IO
''' <summary>
''' Skin description written and read as XML by XmlSerializer, which handles its public fields and
''' read/write properties, including both button lists.
''' </summary>
Public Class SkinInfo

    'Collection property for buttons
    Public Buttons As New ButtonCollection
    ''' <summary>
    ''' Kept apart from Buttons, and each list is serialized as its own element.
    ''' </summary>
    Public ButtonsSearchBox As New ButtonCollection

    'structure of a color
    Public Structure RGB
        ''' <summary>
        ''' Dim in a Structure declares public fields, so R, G and B are written to the XML.
        ''' </summary>
        Dim R As Integer
        Dim G As Integer
        Dim B As Integer
    End Structure

    'Name of my skin config file
    Private _Name As String
    'Color of my Results Window
    Private _BackColor As RGB
    'Accent color of my skin
    Private _AccentColor As RGB
    'Filename of my skin's SearchBox BackgroundImage
    Private _BackgroundImageSearchBox As String
    'Filename of my skin's ResultsWindow BackgroundImage
    Private _BackgroundImageResultsWindow As String
    'Maximum Opacity of my skin's SearchBox
    Private _SearchBoxMaxOpacity As Single
    'Rectangle to draw the query text in
    Private _SearchBoxQueryRectangle As Rectangle
    'Measurement of the SearchBox window
    Private _SearchBoxRectangle As Rectangle
    'Rectangle to draw the AutoComplete ListBox in
    Private _AutoCompleteRectangle As Rectangle
    'Filename for the filegroups for this skin
    Private _FileGroupsFilename As String

#Region " Properties "
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property BackColor() As RGB
        Get
            Return _BackColor
        End Get
        Set(ByVal Value As RGB)
            _BackColor = Value
        End Set
    End Property
    Public Property AccentColor() As RGB
        Get
            Return _AccentColor
        End Get
        Set(ByVal Value As RGB)
            _AccentColor = Value
        End Set
    End Property
    Public Property BackgroundImageSearchBox() As String
        Get
            Return _BackgroundImageSearchBox
        End Get
        Set(ByVal Value As String)
            _BackgroundImageSearchBox = Value
        End Set
    End Property
    Public Property BackgroundImageResultsWindow() As String
        Get
            Return _BackgroundImageResultsWindow
        End Get
        Set(ByVal Value As String)
            _BackgroundImageResultsWindow = Value
        End Set
    End Property
    Public Property SearchBoxMaxOpacity() As Single
        Get
            Return Me._SearchBoxMaxOpacity
        End Get
        Set(ByVal Value As Single)
            ' Clamped to the 0 to 1 range of form opacity, so 1.5 is stored as 1.0 and -0.2 as
            ' 0.0.
            If Value < 0.0 Then Value = 0.0
            If Value > 1.0 Then Value = 1.0
            Me._SearchBoxMaxOpacity = Value
        End Set
    End Property
    Public Property SearchBoxQueryRectangle() As Rectangle
        Get
            Return _SearchBoxQueryRectangle
        End Get
        Set(ByVal Value As Rectangle)
            _SearchBoxQueryRectangle = Value
        End Set
    End Property
    Public Property SearchBoxRectangle() As Rectangle
        Get
            Return _SearchBoxRectangle
        End Get
        Set(ByVal Value As Rectangle)
            _SearchBoxRectangle = Value
        End Set
    End Property
    Public Property AutoCompleteRectangle() As Rectangle
        Get
            Return _AutoCompleteRectangle
        End Get
        Set(ByVal Value As Rectangle)
            _AutoCompleteRectangle = Value
        End Set
    End Property
    Public Property FileGroupsFilename() As String
        Get
            Return _FileGroupsFilename
        End Get
        Set(ByVal Value As String)
            _FileGroupsFilename = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Any failure while writing is written to the log and not passed back to the caller.
    ''' </summary>
    Public Sub SerializeSkin(ByVal skinfile As String)
        Try
            Dim ser As New XmlSerializer(GetType(SkinInfo))
            ' FileMode.Create replaces any existing file with this name.
            Using fs As New FileStream(skinfile, FileMode.Create)
                ser.Serialize(fs, Me)
            End Using
        Catch ex As Exception
            UpdateLog(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the file cannot be opened or read as a skin, after writing the error to
    ''' the log, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function DeserializeSkin(ByVal skinfile As String) As SkinInfo
        UpdateLog("Deserializing skin: " & skinfile)
        Try
            Dim newconfig As SkinInfo
            Dim ser As New XmlSerializer(GetType(SkinInfo))
            Using fs As New FileStream(skinfile, FileMode.Open)
                newconfig = CType(ser.Deserialize(fs), SkinInfo)
            End Using
            Return newconfig
        Catch ex As Exception
            UpdateLog(ex.ToString)
            Return Nothing
        End Try
    End Function

End Class
