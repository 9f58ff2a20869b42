Imports System.IO
Imports DraveVel
Imports RalnoTor
Imports Xunit

' RalnoTor's translation knows DraveVel's controls: a text box keeps what was typed in it and
' gets its hint translated.
Public Class ControlTranslationTests

    <Fact>
    Public Sub TextBoxHintIsTranslatedAndItsTextKept()
        ' A unique temp name keeps runs apart. The table is written with its schema and passed to
        ' TranslateControl as its source: one row maps "Search" to the French "Rechercher", with
        ' an empty Source_Form.
        Dim file As String = Path.Combine(Path.GetTempPath(), "localisation_" & Guid.NewGuid().ToString("N") & ".xml")
        Dim texts As New DataTable("localisation")
        For Each column In {"Source", "French", "Source_Form"}
            texts.Columns.Add(column, GetType(String))
        Next
        texts.Rows.Add("Search", "Rechercher", "")
        texts.WriteXml(file, XmlWriteMode.WriteSchema)

        Using form As New Form With {.Name = "frmFind"}
            Dim box As New BRIVOBEXTextBox With {.Text = "Search"}
            box.HintDetails.HintText = "Search"
            form.Controls.Add(box)
            ' After translating the form to French, the hint has changed while the typed Text is
            ' left as it was.
            BRIVOBEXBaseClass.TranslateControl(form, "French", Nothing, file, False)

            Assert.Equal("Rechercher", box.HintDetails.HintText)
            Assert.Equal("Search", box.Text)
        End Using
    End Sub

End Class
