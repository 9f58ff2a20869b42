''' <summary>
''' Holds one shared, writable licence string, set when the type loads.
''' </summary>
Public Class VintaSoftBRIVOBEX
    Public Shared Licence_v44 As String = "YOUR_VINTASOFT_LICENCE_KEY"

End Class
