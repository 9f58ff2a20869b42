Imports System.IO
Imports RalnoTor
Imports Xunit

' The settings file DraveVel_Settings.xml beside the program: defaults written on first read, a
' changed value saved and read back, a damaged file replaced by the defaults.
Public Class SettingsTests

    <Fact>
    Public Sub SettingsAreWrittenChangedAndReadBack()
        ' The settings file sits beside the executable. Its bytes are saved first so the Finally
        ' block can restore them.
        Dim file As String = Path.Combine(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "DraveVel_Settings.xml")
        Dim original As Byte() = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
        Try
            ' Deleting the file makes GetSettings write the defaults again.
            IO.File.Delete(file)
            Dim settings As DataTable = LoggedUser.GetSettings()
            Assert.True(IO.File.Exists(file))
            Assert.Equal("25", settings.Select("Key = 'EMAIL_Port'")(0)("StringValue"))

            settings.Select("Key = 'EMAIL_Host'")(0)("StringValue") = "127.0.0.1"
            settings.Rows.Remove(settings.Select("Key = 'ErrorEMail_To'")(0))
            LoggedUser.SaveSettings()
            settings = LoggedUser.GetSettings()
            Assert.Equal("127.0.0.1", settings.Select("Key = 'EMAIL_Host'")(0)("StringValue"))
            Assert.Equal("software@company.example", settings.Select("Key = 'ErrorEMail_To'")(0)("StringValue"))
            Assert.Equal(True, settings.Select("Key = 'Login_PopulateUserID'")(0)("BooleanValue"))

            ' Content that is not XML is replaced by the defaults, so EMAIL_Host goes back to its
            ' default value.
            IO.File.WriteAllText(file, "not xml")
            Assert.Equal("aspmx.l.google.com", LoggedUser.GetSettings().Select("Key = 'EMAIL_Host'")(0)("StringValue"))
        Finally
            If original Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllBytes(file, original)
            ' The shared settings table is reset so that later tests don't see this test's values.
            LoggedUser.dtSettings = New DataTable
        End Try
    End Sub

End Class
