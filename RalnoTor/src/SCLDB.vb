''' <summary>
''' This is used to get any DB connection information
''' </summary>
Public Class BRIVOBEXDefaultDB
    Public Shared ReadOnly Property Value As String
        Get
            ' Each of these classes returns its own name as fixed text.
            Return "BRIVOBEXDefaultDB"
        End Get
    End Property
End Class
''' <summary>
''' This is used to get any DB connection information
''' </summary>
Public Class BRIVOBEXImage
    Public Shared ReadOnly Property Value As String
        Get
            ' This matches the first-pair value SystemData looks for in the image connection
            ' string.
            Return "BRIVOBEXImage"
        End Get
    End Property
End Class
''' <summary>
''' This is used to get any DB connection information
''' </summary>
Public Class BRIVOBEXSecondaryDB
    Public Shared ReadOnly Property Value As String
        Get
            Return "BRIVOBEXSecondaryDB"
        End Get
    End Property
End Class
