''' <summary>
''' Class that handles Versioning for the VS installer <b>(UPDATE MANUALLY)</b>
''' </summary>
Public Class Versioning
    ''' <summary>
    ''' These stay empty until the application assigns them at startup.
    ''' </summary>
    Public Shared ProjectDLL As String = ""
    Public Shared ProjectDLLDescription As String = ""
    Public Shared ProjectVersion As String = ""
    Public Shared DisplayVersionInEveryForm As Boolean = False
End Class
