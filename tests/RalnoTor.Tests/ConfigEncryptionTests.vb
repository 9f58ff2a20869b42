Imports System.Configuration
Imports RalnoTor
Imports Xunit

' Connection strings encrypted in the program's .config (key "ConnectionString"): the data layer
' reads an encrypted one, another key can't open it, and EncryptConfigConnectionString encrypts one
' in the .config file.
Public Class ConfigEncryptionTests

    ''' <summary>
    ''' The plain text that the "BRIVOBEXToEncrypt" entry holds before the test. The Finally block
    ''' writes it back, so every run starts from an unencrypted entry.
    ''' </summary>
    Private Const Plain As String = "Server=127.0.0.1;Port=3307;Database=brivobex;User ID=brivobex;Password=brivobex"

    <Fact>
    Public Sub EncryptedConnectionStringIsReadByTheDataLayer()
        ' The entry "BRIVOBEXEncrypted" holds an encrypted string, and GetList2 decrypts it before
        ' connecting. Finding the "admin" row proves the decryption worked.
        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2("SELECT UserName FROM Users WHERE UserName = 'admin'", Nothing, "BRIVOBEXEncrypted", True)
        Assert.Equal("admin", rows.Rows(0)("UserName"))
        ' With inCryptKey set to a different key, decryption gives no usable connection string.
        ' GetList2 must then throw an ArgumentException or a subtype, not return an empty table.
        Assert.ThrowsAny(Of ArgumentException)(Function() BRIVOBEXBaseClass.GetList2("SELECT 1", Nothing, "BRIVOBEXEncrypted", True, inCryptKey:="another key"))
    End Sub

    <Fact>
    Public Sub ConnectionStringIsEncryptedInTheConfigFile()
        ' Rewrites the entry inside the program's own .config file. The lines after it reopen that
        ' file to check that the stored text is now encrypted with the "ConnectionString" key.
        BRIVOBEXBaseClass.EncryptConfigConnectionString("BRIVOBEXToEncrypt")

        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        Dim stored As String = config.ConnectionStrings.ConnectionStrings("BRIVOBEXToEncrypt").ConnectionString
        Try
            Assert.DoesNotContain("Password", stored)
            Assert.Equal(Plain, New BRIVOBEXStringEncryption("ConnectionString").DecryptString(stored))
        Finally
            ' Restores the plain text and saves the file even when an assert fails, so the next
            ' run can encrypt it again.
            config.ConnectionStrings.ConnectionStrings("BRIVOBEXToEncrypt").ConnectionString = Plain
            config.Save()
        End Try
    End Sub

End Class
