' Drives a late-bound Word instance to open or create one document and fill it by swapping search
' text for strings, pictures or DataTable contents. The constructor starts Word, and one of
' OpenDocument, NewDocumentFromTemplate or NewDocument must run next to set WordDoc, which every
' document method uses. Replacement pairs collect in SearchReplace through AddFindReplaceFields,
' and FindAndReplace applies them in list order without clearing the list. Show, CloseDocs and
' Quit act on the Word instance itself, and Quit drops both references.
Imports Microsoft.Office.Interop.Word
Public Class BRIVOBEXWordAutomation
    ''' <summary>
    ''' Declared as Object so every Word call binds at run time; WordDoc stays Nothing until a
    ''' document is opened or created.
    ''' </summary>
    Private WordApp, WordDoc As Object

#Region "Properties"
    ''' <summary>
    ''' FindAndReplace reads entries in insertion order and expects each to be a
    ''' SearchReplaceFields, as AddFindReplaceFields adds them.
    ''' </summary>
    Public SearchReplace As New ArrayList
    ReadOnly Property Document() As Object
        Get
            Return WordDoc
        End Get
    End Property
    Public Class SearchReplaceFields
        Public SearchText As String = ""
        ''' <summary>
        ''' The kind of value picks the branch in FindAndReplace: text beginning "IMAGEPATH:"
        ''' inserts a picture, another String replaces text, and a DataTable builds a table.
        ''' </summary>
        Public ReplaceWith As Object = ""
    End Class
#End Region

#Region "Methods"
    Public Sub New()
        ' Starts a separate Word process, which stays invisible until Show is called.
        WordApp = CreateObject("Word.Application")
    End Sub
    Public Sub OpenDocument(ByVal inPath As String)
        ' Replaces the WordDoc reference; a previously opened document stays open in Word.
        WordDoc = WordApp.Documents.Open(inPath)
    End Sub
    Public Sub NewDocumentFromTemplate(ByVal inPath As String)
        WordDoc = WordApp.Documents.Add(inPath)
    End Sub
    Public Sub NewDocument()
        WordDoc = Nothing
        WordDoc = WordApp.Documents.Add
    End Sub
    Public Sub AddFindReplaceFields(ByVal inSearchText As String, ByVal inReplaceWith As Object)
        Dim sr As New SearchReplaceFields
        sr.SearchText = inSearchText
        sr.ReplaceWith = inReplaceWith
        SearchReplace.Add(sr)
    End Sub
    Public Sub ClearFindReplaceFields()
        SearchReplace.Clear()
    End Sub
    ''' <summary>
    ''' Each entry runs in its own Try, so a failing entry, such as a Nothing ReplaceWith or a
    ''' missing image file, is skipped silently and the rest still run.
    ''' </summary>
    Public Sub FindAndReplace()
        Dim sr As SearchReplaceFields
        For Each sr In SearchReplace
            Try
                ' The image, long-text and table branches use Selection.Find, which searches on
                ' from the current selection and handles only the next match, leaving it selected.
                If sr.ReplaceWith.ToString.Contains("IMAGEPATH:") Then
                    WordDoc.Application.Selection.Find.Execute(sr.SearchText)
                    If WordDoc.Application.Selection.Find.Found Then
                        ' The range is taken before the text is cleared, so the picture is
                        ' inserted where the search text was.
                        Dim rng As Range = WordDoc.Application.Selection.Range
                        WordDoc.Application.Selection.Text = ""
                        ' Drops the 10-character prefix: "IMAGEPATH:logo.png" yields "logo.png".
                        Dim ImageName As String = sr.ReplaceWith.ToString.Substring(10)
                        WordDoc.InlineShapes.AddPicture(ImageName, False, True, rng)
                    End If
                Else
                    ' Matched by type name; values of any other type, such as an Integer, change
                    ' nothing.
                    If sr.ReplaceWith.GetType.Name.ToUpper = "STRING" Then
                        ' The 255 limit applies to the trimmed text, so surrounding spaces don't
                        ' count toward it.
                        If sr.ReplaceWith.Trim.Length <= 255 Then
                            ' Positional arguments follow Word's Find.Execute order, with the
                            ' replacement text tenth; blank or whitespace-only text is written as
                            ' a single space.
                            WordDoc.Content.Find.Execute(sr.SearchText, False, False, False, False, False, True, 2, False, IIf(sr.ReplaceWith.Trim = "", " ", sr.ReplaceWith.Trim), 2)
                        Else
                            ' Text over 255 characters goes through the selection instead, so only
                            ' the next match is replaced.
                            WordDoc.Application.Selection.Find.Execute(sr.SearchText)
                            If WordDoc.Application.Selection.Find.Found Then
                                WordDoc.Application.Selection.Text = IIf(sr.ReplaceWith.Trim = "", " ", sr.ReplaceWith.Trim)
                            End If
                        End If
                    ElseIf sr.ReplaceWith.GetType.Name.ToUpper = "DATATABLE" Then
                        WordDoc.Application.Selection.Find.Execute(sr.SearchText)
                        If WordDoc.Application.Selection.Find.Found Then

                            Dim rng As Range = WordDoc.Application.Selection.Range
                            Dim dt As DataTable = sr.ReplaceWith
                            ' Sized at data rows plus two: a 3-row table gives 5 rows, row 1 for
                            ' captions, rows 2 to 4 for data, and row 5 receiving no text.
                            Dim tbl As Table = WordDoc.Application.ActiveDocument.Tables.Add(rng, dt.Rows.Count + 2, dt.Columns.Count)
                            Dim rows_loop, cols_loop As Integer
                            tbl.AllowAutoFit = True
                            tbl.TopPadding = 4
                            rows_loop = 0
                            cols_loop = 0
                            ' With no data rows the table is still inserted, but captions and data
                            ' are skipped and it stays blank.
                            If dt.Rows.Count > 0 Then
                                'Header
                                For cols_loop = 0 To dt.Columns.Count - 1
                                    tbl.Cell(1, cols_loop + 1).Range.Font.Bold = True
                                    tbl.Cell(1, cols_loop + 1).Range.Text = dt.Columns(cols_loop).Caption
                                    ' Only Int32 and Decimal columns are right-aligned; Double and
                                    ' every other type stay left-aligned.
                                    If dt.Columns(cols_loop).DataType.Name.ToUpper = "INT32" Or dt.Columns(cols_loop).DataType.Name.ToUpper = "DECIMAL" Then
                                        tbl.Cell(1, cols_loop + 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphRight
                                    Else
                                        tbl.Cell(1, cols_loop + 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphLeft
                                    End If
                                    tbl.Cell(1, cols_loop + 1).Borders(WdBorderType.wdBorderBottom).LineStyle = 1
                                    tbl.Cell(1, cols_loop + 1).Borders(WdBorderType.wdBorderBottom).LineWidth = WdLineWidth.wdLineWidth050pt
                                    tbl.Cell(1, cols_loop + 1).Borders(WdBorderType.wdBorderBottom).Color = WdColor.wdColorBlack
                                Next
                                'Detail
                                For rows_loop = 0 To dt.Rows.Count - 1
                                    For cols_loop = 0 To dt.Columns.Count - 1
                                        ' Only the first column decides: a row whose first value
                                        ' is "Total Sales" is bold across every cell with a top
                                        ' border.
                                        If dt.Rows(rows_loop).Item(0).ToString.Trim.ToUpper.StartsWith("TOTAL") Then
                                            tbl.Cell(rows_loop + 2, cols_loop + 1).Range.Font.Bold = True
                                            tbl.Cell(rows_loop + 2, cols_loop + 1).Borders(WdBorderType.wdBorderTop).LineStyle = 1
                                            tbl.Cell(rows_loop + 2, cols_loop + 1).Borders(WdBorderType.wdBorderTop).LineWidth = WdLineWidth.wdLineWidth050pt
                                            tbl.Cell(rows_loop + 2, cols_loop + 1).Borders(WdBorderType.wdBorderTop).Color = WdColor.wdColorBlack
                                        Else
                                            tbl.Cell(rows_loop + 2, cols_loop + 1).Range.Font.Bold = 0
                                        End If
                                        ' Values go in through ToString, so DBNull gives an empty
                                        ' cell and numbers take the current culture's format.
                                        tbl.Cell(rows_loop + 2, cols_loop + 1).Range.Text = dt.Rows(rows_loop).Item(cols_loop).ToString
                                        If dt.Columns(cols_loop).DataType.Name.ToUpper = "INT32" Or dt.Columns(cols_loop).DataType.Name.ToUpper = "DECIMAL" Then
                                            tbl.Cell(rows_loop + 2, cols_loop + 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphRight
                                        Else
                                            tbl.Cell(rows_loop + 2, cols_loop + 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphLeft
                                        End If
                                    Next
                                Next
                                ' Runs after all text is written so widths fit the final contents.
                                tbl.Columns.AutoFit()
                            End If

                            dt = Nothing
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

        Next
    End Sub
    Public Sub Show()
        WordApp.Visible = True
    End Sub
    Public Sub AddButton()
        ' The button's Name, which Word assigns, is read back below to build the handler name.
        Dim oShape As InlineShape = WordDoc.Content.InlineShapes.AddOLEControl(ClassType:="Forms.CommandButton.1")
        oShape.OLEFormat.Object.Caption = "Click Here"
        Dim MyCode As String
        ' For a button named CommandButton1 this produces the handler "CommandButton1_Click".
        MyCode = "Private Sub " & oShape.OLEFormat.Object.Name & "_Click()" & vbNewLine & _
                                  "   MsgBox ""You Clicked the CommandButton""" & vbNewLine & _
                                  "End Sub"
        Try
            ' Writing into the document's VBA project can throw when Word blocks access to it; the
            ' Catch then shows setup steps instead of failing.
            WordDoc.VBProject.VBComponents.Item("ThisDocument").CodeModule.AddFromString(MyCode)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & _
                   "Office 2003 and Office XP" & vbNewLine & _
                   "1. Open the Office 2003 or Office XP application in question. On the Tools menu, click " & vbNewLine & _
                   "   Macro, and then click Security to open the Macro Security dialog box." & vbNewLine & _
                   "2. On the Trusted Sources tab, click to select the Trust access to Visual Basic Project " & vbNewLine & _
                   "   check box to turn on access." & vbNewLine & _
                   "3. Click OK to apply the setting. You may need to restart the application for the code to run " & vbNewLine & _
                   "   properly if you automate from a Component Object Model (COM) add-in or template." & vbNewLine & _
                   "4. Back to the top" & vbNewLine & vbNewLine & _
                   "Office(2007)" & vbNewLine & _
                   "1. Open the 2007 Microsoft Office system application in question. Click the Microsoft Office " & vbNewLine & _
                   "   button, and then click Application Options." & vbNewLine & _
                   "2. Click the Trust Center tab, and then click Trust Center Settings." & vbNewLine & _
                   "3. Click the Macro Settings tab, click to select the Trust access to the VBA project object " & vbNewLine & _
                   "   model check box, and then click OK." & vbNewLine & _
                   "4. Click OK.")
        End Try
    End Sub
    Public Sub CloseDocs()
        ' Closes every document open in this Word instance, while WordDoc still holds its old
        ' reference.
        WordApp.Documents.Close()
    End Sub
    Public Sub Quit()
        ' Quitting before clearing the references lets Word exit; any document method used
        ' afterwards will fail until a new instance is created.
        WordApp.Quit()
        WordDoc = Nothing
        WordApp = Nothing
    End Sub
    Public Sub AddImage(ByVal ImagePath As String)
        ' "\endofdoc" is Word's built-in bookmark for the end of the document, so each image is
        ' appended after the existing content.
        WordDoc.Bookmarks.Item("\endofdoc").Range.InlineShapes.AddPicture(ImagePath)
    End Sub
#End Region

End Class
