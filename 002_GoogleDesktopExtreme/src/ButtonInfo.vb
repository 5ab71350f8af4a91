Option Strict On

Imports System.Windows.Forms
Imports System.Drawing
''' <summary>
''' Describes one button of the search box or results window, saved as part of a skin.
''' </summary>
Public Class ButtonInfo

    'Size of the button
    Private _Size As Size
    'Location of the button in the ResultsWindow
    Private _Location As Point
    'Name of this button
    Private _Name As String
    'Name of the Image file associated with this button
    Private _ImageFilename As String
    'State of the button on the form
    Public Enum ButtonState
        Normal
        Hover
        Active
        Disabled
    End Enum
    ''' <summary>
    ''' A new button starts as Normal, the first enum member.
    ''' </summary>
    Private _State As ButtonState
    'Tooltip of this button
    Private _Tooltip As String
    'Anchor style for this button
    Private _Anchor As AnchorStyles
    'Type of button: SearchBox or ResultsBox
    Private _ButtonType As String

#Region " Properties "
    Public Property Size() As Size
        Get
            Return _Size
        End Get
        Set(ByVal Value As Size)
            _Size = Value
        End Set
    End Property
    Public Property Location() As Point
        Get
            Return _Location
        End Get
        Set(ByVal Value As Point)
            _Location = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property ImageFilename() As String
        Get
            Return _ImageFilename
        End Get
        Set(ByVal Value As String)
            _ImageFilename = Value
        End Set
    End Property
    Public Property State() As ButtonState
        Get
            Return _State
        End Get
        Set(ByVal Value As ButtonState)
            _State = Value
        End Set
    End Property
    Public Property Tooltip() As String
        Get
            Return _Tooltip
        End Get
        Set(ByVal Value As String)
            _Tooltip = Value
        End Set
    End Property
    ''' <summary>
    ''' Typed as Object but stored as AnchorStyles. The setter casts, so a value that cannot become
    ''' AnchorStyles throws InvalidCastException.
    ''' </summary>
    Public Property Anchor() As Object
        Get
            Return _Anchor
        End Get
        Set(ByVal Value As Object)
            _Anchor = CType(Value, AnchorStyles)
        End Set
    End Property
    Public Property ButtonType() As String
        Get
            Return _ButtonType
        End Get
        Set(ByVal Value As String)
            _ButtonType = Value
        End Set
    End Property
#End Region

End Class
