Imports System.IO
Imports System.Windows.Forms
Imports RalnoTor
Imports Xunit

' A form and its controls translated from localisation.xml beside the program; an unknown text is
' added to the file for the translators; a right-to-left language mirrors the layout.
Public Class TranslationTests

    <Fact>
    Public Sub FormIsTranslatedFromLocalisationXml()
        ' The file goes in the base directory because the translation code is expected to read it
        ' from there, and the Finally block deletes it. Writing with the schema keeps every column
        ' typed as String when the file is read back.
        Dim file As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "localisation.xml")
        Dim texts As New DataTable("localisation")
        ' Each language passed to TranslateControl is looked up as a column of this name, and
        ' Source_Form is expected to record which form a newly added text came from.
        For Each column In {"Source", "French", "Arabic", "Source_Form"}
            texts.Columns.Add(column, GetType(String))
        Next
        texts.Rows.Add("Customer details", "Détails du client", "", "")
        ' The source is stored with a single ampersand, while the button below shows "Save &&
        ' Close", the Windows Forms escape for a literal ampersand. The French pass must therefore
        ' match "&&" against "&" and give back "Enregistrer && Fermer".
        texts.Rows.Add("Save & Close", "Enregistrer & Fermer", "حفظ", "")
        texts.WriteXml(file, XmlWriteMode.WriteSchema)
        Try
            Using form As New Form With {.Name = "frmCustomer", .Text = "Customer details", .Width = 400}
                Dim panel As New Panel With {.Width = 300}
                Dim save As New Button With {.Text = "Save && Close", .Left = 20, .Width = 100}
                Dim note As New Label With {.Text = "Not yet translated"}
                Dim amount As New Label With {.Text = "12.50"}
                panel.Controls.Add(save)
                form.Controls.AddRange({panel, note, amount})

                ' English has no column here, so the form's text is expected to stay exactly as
                ' written.
                BRIVOBEXBaseClass.TranslateControl(form, "English", Nothing, "", True)
                Assert.Equal("Customer details", form.Text)

                BRIVOBEXBaseClass.TranslateControl(form, "French", Nothing, "", True)
                Assert.Equal("Détails du client", form.Text)
                Assert.Equal("Enregistrer && Fermer", save.Text)
                Assert.Equal("12.50", amount.Text)
                ' "Not yet translated" has no row, so the French pass is expected to append one
                ' tagged with the form's Name. Single() fails on zero or on two rows, so the
                ' English pass must not add the text a second time.
                Dim added As DataRow = BRIVOBEXBaseClass.Translate_GetDtTexts("French", "").Select("Source = 'Not yet translated'").Single()
                Assert.Equal("frmCustomer", added("Source_Form"))

                Dim button As New Button With {.Text = "Save && Close", .Left = 20, .Width = 100}
                panel.Controls.Add(button)
                BRIVOBEXBaseClass.TranslateControl(panel, "Arabic", Nothing, "", False)
                Assert.Equal(RightToLeft.Yes, button.RightToLeft)
                ' A right-to-left language mirrors the button inside its 300-wide panel: 300 - 20
                ' (old Left) - 100 (Width) = 180.
                Assert.Equal(180, button.Left)
                Assert.Equal("حفظ", button.Text)
            End Using
            Assert.Equal("Enregistrer & Fermer", BRIVOBEXBaseClass.GetTranslatedString("Save && Close", Nothing, "French", "", False))
            ' Surrounding spaces and lower case are expected not to stop the language from being
            ' recognised.
            Assert.True(BRIVOBEXBaseClass.IsLanguageRightToLeft(" hebrew "))
            Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
            BRIVOBEXBaseClass.ChangeDefaultLanguage("fr-FR")
            Assert.Equal("fr-FR", Threading.Thread.CurrentThread.CurrentUICulture.Name)
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
