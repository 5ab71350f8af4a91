''' <summary>
''' STAND-IN for the two types of the Google Desktop deskbar SDK that a deskbar plug-in uses, since
''' the SDK can't be had here. The deskbar loads a plug-in, asks its Title and GetOutputType, and
''' hands each query typed for it to Run.
''' </summary>
Public Interface ICustomSearch
    Function Run(ByVal q As String, ByVal browser_type As OutputType) As String
    Function GetOutputType() As OutputType
    Function Title() As String
End Interface

''' <summary>
''' Where the deskbar shows what Run returns.
''' </summary>
Public Enum OutputType
    BROWSER
End Enum
