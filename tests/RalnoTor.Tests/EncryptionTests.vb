Imports RalnoTor
Imports Xunit

' A string encrypted with a key comes back with that key, and not with another.
Public Class EncryptionTests

    <Fact>
    Public Sub StringComesBackOnlyWithItsKey()
        Dim secret As String = New BRIVOBEXStringEncryption("first key").EncryptString("Server=db;Password=x")

        Assert.NotEqual("Server=db;Password=x", secret)
        Assert.Equal("Server=db;Password=x", New BRIVOBEXStringEncryption("first key").DecryptString(secret))
        Assert.Equal("", New BRIVOBEXStringEncryption("other key").DecryptString(secret))
    End Sub

End Class
