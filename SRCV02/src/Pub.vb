''' <summary>
''' Shared application state: the directory current when the module initialises, a language number
''' and two shared strings.
''' </summary>
Public Module Pub
    Public pCurDir As String = CurDir()
    Public pLanguageID As Integer
    Public pStrModeF As String
    Public pStrDate As String
End Module
