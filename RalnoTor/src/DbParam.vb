''' <summary>
''' Holds one query parameter as a name, a DbType and a value; the empty constructor lets it be
''' created before its properties are set.
''' </summary>
Public Class DbParam

    Public Property Name As String
    Public Property Type As System.Data.DbType
    Public Property Value As Object

    Public Sub New(inName As String, inType As DbType, inValue As Object)
        Name = inName
        Type = inType
        Value = inValue
    End Sub

    Public Sub New()

    End Sub

End Class
