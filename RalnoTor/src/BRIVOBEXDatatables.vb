Imports System.Reflection
Imports System.Text

''' <summary>
''' Apart from the two BRIVOBEXDispose overloads, which are instance methods, every member is Shared
''' and can be called without creating the class.
''' </summary>
Public Class BRIVOBEXDatatables


#Region "DATATABLE DATA OPERATIONS"

    ''' <summary>
    ''' Changes the data type of a datatable column
    ''' Doesn't work for certain datatypes eg. structs
    ''' </summary>
    ''' <param name="inDataTable"></param>
    ''' <param name="inColumnName"></param>
    ''' <param name="inDataType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Datatable_ChangeColumnType(ByVal inDataTable As DataTable, _
                                                      ByVal inColumnName As String, _
                                                      ByVal inDataType As Type) As DataTable
        ' A fresh table is built rather than retyping the column in place, because a DataColumn's
        ' DataType cannot be changed once the table holds data. Only the table name, column names
        ' and column types carry over, so keys, constraints, defaults and expressions of the
        ' source are not copied.
        Dim resultTable As New DataTable
        resultTable.TableName = inDataTable.TableName
        For Each column As DataColumn In inDataTable.Columns
            ' Both names are trimmed and upper-cased before comparing, so " amount" and "AMOUNT "
            ' both select a column named Amount; non-matching columns keep their original type.
            If column.ColumnName.Trim.ToUpper = inColumnName.Trim.ToUpper Then
                ' add new col with the right type and same name
                resultTable.Columns.Add(column.ColumnName, inDataType)
            Else
                ' add existing column with same properties
                resultTable.Columns.Add(column.ColumnName, column.DataType)
            End If
        Next

        ' add data into the new table
        For Each r As DataRow In inDataTable.Rows
            Dim newRow As DataRow = resultTable.NewRow()
            For Each col As DataColumn In resultTable.Columns
                Try
                    ' Each value is copied by column name and converted by the target column. A
                    ' value the new type cannot hold, such as "abc" going into a Decimal column
                    ' while "12.5" converts, raises an error that is swallowed here, leaving that
                    ' cell unset in the new row.
                    newRow(col.ColumnName) = r(col.ColumnName)
                Catch ex As Exception

                End Try

            Next
            ' The row is added even when some of its cells failed to copy, so the result has the
            ' same row count as the source.
            resultTable.Rows.Add(newRow)

        Next
        Return resultTable
    End Function

    ''' <summary>
    ''' Combines the Second data table into the first
    ''' </summary>
    ''' <param name="inMainDatatable"></param>
    ''' <param name="inDatatableToAdd"></param>
    ''' <remarks></remarks>
    Public Shared Sub CombineDatatables(ByRef inMainDatatable As DataTable, ByVal inDatatableToAdd As DataTable)

        ' If the second table has no columns, the first table is left untouched.
        If inDatatableToAdd.Columns.Count > 0 Then
            ' make sure column structure of TableInto is same with that of TableFrom
            For Each column As DataColumn In inDatatableToAdd.Columns
                Try
                    ' Missing columns are appended with the source type. A name already present is
                    ' reused even if its type differs, and any failure adding a column is
                    ' swallowed, so the value copies below can still fail on type.
                    If inMainDatatable.Columns.Contains(column.ColumnName) = False Then
                        inMainDatatable.Columns.Add(column.ColumnName, column.DataType)
                    End If
                Catch ex As Exception
                End Try
            Next

            ' Rows are paired by position, not by key. With 2 rows in the main table and 3 in the
            ' second, rows 0 and 1 of the main table have the shared columns overwritten, and a
            ' third row is created and appended for index 2.
            For intfrom As Integer = 0 To inDatatableToAdd.Rows.Count - 1
                Dim rTableInto As DataRow
                ' An index past the end of the main table means a new, detached row is created for
                ' it.
                If inMainDatatable.Rows.Count < intfrom + 1 Then
                    rTableInto = inMainDatatable.NewRow
                Else
                    rTableInto = inMainDatatable.Rows(intfrom)
                End If
                For Each column As DataColumn In inDatatableToAdd.Columns
                    ' Only columns of the second table are written. Other columns keep their
                    ' values in an existing main row, and stay null in a new one.
                    rTableInto(column.ColumnName) = inDatatableToAdd.Rows(intfrom)(column.ColumnName)
                Next
                ' The count is checked again because the new row is not yet in the table. The same
                ' condition therefore still holds, and the row is added only after its values are
                ' set.
                If inMainDatatable.Rows.Count < intfrom + 1 Then
                    inMainDatatable.Rows.Add(rTableInto)
                End If

            Next


        End If


    End Sub

    ''' <summary>
    ''' Merges two data tables
    ''' </summary>
    ''' <param name="DataTableInto"></param>
    ''' <param name="DataTableFrom"></param>
    ''' <remarks></remarks>
    Public Shared Sub DataTableMerging(ByVal DataTableInto As DataTable, ByVal DataTableFrom As DataTable)

        Try
            ' make sure column structure of TableInto is same with that of TableFrom then add it, if not just throw exception
            If DataTableInto.Columns.Count <> DataTableFrom.Columns.Count Then Throw New Exception("Data Tables not of equal column size.")

            For Each column As DataColumn In DataTableFrom.Columns
                ' Any missing name or differing DataType rejects the whole merge before a single
                ' row is added, leaving the target unchanged.
                If DataTableInto.Columns.Contains(column.ColumnName) = False OrElse DataTableInto.Columns(column.ColumnName).DataType <> column.DataType Then
                    Throw New Exception("Columns do not match.")
                End If
            Next

            ' add rows
            For Each r As DataRow In DataTableFrom.Rows
                ' ItemArray places values by ordinal, not by name, so the column order must also
                ' match. With target (A Int32, B String) and source (B String, A Int32) the checks
                ' pass, but the source's B value goes into A.
                DataTableInto.Rows.Add(r.ItemArray)
            Next
        Catch ex As Exception
            ' Errors from the checks and from the row adds reach the caller. Rows added before a
            ' failing add remain in the target.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Checks whether a datatable contains a column
    ''' </summary>
    ''' <param name="inDatatable"></param>
    ''' <param name="inColumnName"></param>
    ''' <returns></returns>
    Public Shared Function DataTable_ContainsColumn(ByVal inDatatable As DataTable, ByVal inColumnName As String) As Boolean
        ' A Nothing table gives False instead of an error.
        Dim result As Boolean = False
        If Not inDatatable Is Nothing Then
            For Each column As DataColumn In inDatatable.Columns
                ' Matching goes through BRIVOBEXBaseClass.String_Equals with False as its last
                ' argument, so the outcome follows that helper rather than the collection's own
                ' Contains.
                If BRIVOBEXBaseClass.String_Equals(column.ColumnName, inColumnName, False) Then
                    result = True
                    ' One match settles the answer, so the loop stops here.
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Sets the column names of the first datatable to the matching column names of the second
    ''' </summary>
    ''' <param name="inDataTable"></param>
    ''' <param name="inDataTable2"></param>
    Public Shared Sub DataTable_NormaliseColumnNames(ByRef inDataTable As DataTable, ByVal inDataTable2 As DataTable)
        ' Every pair of columns across the two tables is compared. Only names change; column
        ' order, types and data stay as they were.
        For Each column As DataColumn In inDataTable.Columns
            For Each column2 As DataColumn In inDataTable2.Columns
                If BRIVOBEXBaseClass.String_Equals(column.ColumnName, column2.ColumnName, False) Then
                    ' If two columns of the second table match the same column, the later one in
                    ' its order sets the final name. A new name that collides with another column
                    ' already in the first table makes the rename throw.
                    column.ColumnName = column2.ColumnName
                End If
            Next
        Next
    End Sub
#End Region


#Region "Compute"
    ''' <summary>
    ''' Returns average of all values
    ''' </summary>
    ''' <param name="inDataTable"></param>
    ''' <param name="inColumn"></param>
    ''' <param name="inFilter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Compute_Average(ByVal inDataTable As DataTable, ByVal inColumn As String, Optional ByVal inFilter As String = "")
        ' This builds an aggregate expression for DataTable.Compute, so inColumn "Price" becomes
        ' "Avg(Price)". No brackets are added, so a column name with spaces or special characters
        ' must arrive already bracketed.
        Return Compute(inDataTable, "Avg(" & inColumn & ")", inFilter)
    End Function

    ''' <summary>
    ''' Returns the number of non-null values in the column
    ''' </summary>
    ''' <param name="inDataTable"></param>
    ''' <param name="inColumn"></param>
    ''' <param name="inFilter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Compute_Count(ByVal inDataTable As DataTable, ByVal inColumn As String, Optional ByVal inFilter As String = "")
        ' Counts the column's values over the rows that pass inFilter.
        Return Compute(inDataTable, "Count(" & inColumn & ")", inFilter)
    End Function

    ''' <summary>
    ''' Returns the maximum of all values
    ''' </summary>
    ''' <param name="inDataTable"></param>
    ''' <param name="inColumn"></param>
    ''' <param name="inFilter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Compute_Max(ByVal inDataTable As DataTable, ByVal inColumn As String, Optional ByVal inFilter As String = "")
        ' Same pattern as the other wrappers, with Max as the aggregate.
        Return Compute(inDataTable, "Max(" & inColumn & ")", inFilter)
    End Function

    ''' <summary>
    ''' Returns the minimum of all values
    ''' </summary>
    ''' <param name="inDataTable"></param>
    ''' <param name="inColumn"></param>
    ''' <param name="inFilter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Compute_Min(ByVal inDataTable As DataTable, ByVal inColumn As String, Optional ByVal inFilter As String = "")
        ' Same pattern, with Min as the aggregate.
        Return Compute(inDataTable, "Min(" & inColumn & ")", inFilter)
    End Function

    ''' <summary>
    ''' StDev and Var are the DataTable.Compute aggregate names for standard deviation and variance,
    ''' used here and in Compute_Variance.
    ''' </summary>
    Public Shared Function Compute_StandardDeviation(ByVal inDataTable As DataTable, ByVal inColumn As String, Optional ByVal inFilter As String = "")
        Return Compute(inDataTable, "StDev(" & inColumn & ")", inFilter)
    End Function

    ''' <summary>
    ''' Sum of the column over the rows that pass inFilter.
    ''' </summary>
    Public Shared Function Compute_Sum(ByVal inDataTable As DataTable, ByVal inColumn As String, Optional ByVal inFilter As String = "")
        Return Compute(inDataTable, "Sum(" & inColumn & ")", inFilter)
    End Function

    Public Shared Function Compute_Variance(ByVal inDataTable As DataTable, ByVal inColumn As String, Optional ByVal inFilter As String = "")
        Return Compute(inDataTable, "Var(" & inColumn & ")", inFilter)
    End Function

    ''' <summary>
    ''' All the Compute_ wrappers route here. inFilter is a row filter expression, and the default
    ''' empty string applies the aggregate to every row. No return type is declared, so the result
    ''' comes back as Object, with a runtime type set by the aggregate and column.
    ''' </summary>
    Public Shared Function Compute(ByVal inDataTable As DataTable, ByVal inExpression As String, Optional ByVal inFilter As String = "")
        Return inDataTable.Compute(inExpression, inFilter)
    End Function

#End Region

#Region "Read/Write CSV/XLS Files"

    ''' <summary>
    ''' Reads a csv file into a datatable using TextFieldParser
    ''' </summary>
    ''' <param name="FilePath"></param>
    ''' <param name="inHasHeaders"></param>
    ''' <param name="inSeparator"></param>
    ''' <returns></returns>
    Public Shared Function ReadCSV_TextFieldParser(ByVal FilePath As String, _
                                                   Optional ByVal inHasHeaders As Boolean = True, _
                                                   Optional ByVal inSeparator As String = "") As DataTable

        ' The table starts with no columns, and the first record read defines them. An empty file
        ' therefore returns a table with neither columns nor rows.
        Dim outDatatable As New DataTable

        Try
            Dim objFileInfo As IO.FileInfo = New IO.FileInfo(FilePath.Trim)
            ' When the path has no extension, the file itself is renamed on disk to the same name
            ' with .csv, and the rest of the method reads the renamed file. FilePath is ByVal, so
            ' the caller's variable still holds the old path.
            If objFileInfo.Extension = "" Then
                ' set the file type to csv
                Dim strNewFileName As String = IO.Path.ChangeExtension(FilePath.Trim, "csv")
                IO.File.Move(FilePath, strNewFileName)
                FilePath = strNewFileName
                objFileInfo = New IO.FileInfo(strNewFileName)
            End If

            Dim separator As String = ""
            ' The separator comes from the argument first, then the current culture's list
            ' separator, then a comma.
            If inSeparator <> "" Then
                separator = inSeparator
            Else
                Try
                    separator = Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator()
                Catch ex As Exception
                End Try

            End If

            ' Covers both an empty culture separator and a failure while reading it.
            If separator = "" Then separator = ","

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FilePath)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.Delimiters = New String() {separator}


                While Not MyReader.EndOfData

                    Dim currentRow As String() = Nothing
                    ' Having no columns yet marks this as the first record. With inHasHeaders True
                    ' it names the columns; with False it numbers them and also becomes the first
                    ' data row.
                    If outDatatable.Columns.Count = 0 Then
                        currentRow = MyReader.ReadFields
                        If inHasHeaders Then
                            For Each currentField In currentRow
                                ' Header names are trimmed. A duplicate name makes Columns.Add
                                ' throw, and that error reaches the caller through the rethrow
                                ' below.
                                outDatatable.Columns.Add(currentField.Trim)
                            Next
                        Else
                            Dim count As Integer = 1
                            For Each currentField In currentRow
                                ' Without headers, columns are named "1", "2", "3" and so on, in
                                ' field order.
                                outDatatable.Columns.Add(count.ToString)
                                count += 1
                            Next
                            outDatatable.Rows.Add(currentRow)
                        End If
                    Else
                        currentRow = MyReader.ReadFields
                        ' Each field array becomes one row by position. A later line with more
                        ' fields than the first throws, while a shorter one leaves the remaining
                        ' cells null.
                        outDatatable.Rows.Add(currentRow)
                    End If
                End While
            End Using

        Catch ex As Exception
            ' Any failure, including a missing file or a failed rename, goes to the caller.
            Throw ex
        End Try

        Return outDatatable


    End Function

    ''' <summary>
    ''' Reads a csv file into a DataTable
    ''' </summary>
    ''' <param name="FilePath"></param>
    ''' <param name="inDelimiterType"></param>
    ''' <param name="inListFixedLengthColumns"></param>
    ''' <returns></returns>
    Public Shared Function ReadCSV(ByVal FilePath As String, _
                                   ByVal inDelimiterType As BRIVOBEXBaseClass.FileDelimiterType, _
                                   Optional ByVal inListFixedLengthColumns As List(Of BRIVOBEXBaseClass.FixedLengthColumns) = Nothing, _
                                   Optional ByVal inThrowErrors As Boolean = False, _
                                   Optional ByVal inQueryString As String = "") As DataTable


        ' resultdt stays an empty table unless the fill succeeds, and that empty table is what
        ' callers receive when an error is logged instead of thrown.
        Dim dsTemp As New DataSet
        Dim resultdt As New DataTable


        Try

            Dim objFileInfo As IO.FileInfo = New IO.FileInfo(FilePath.Trim)
            If objFileInfo.Extension = "" Then
                ' set the file type to csv

                Dim strNewFileName As String = IO.Path.ChangeExtension(FilePath.Trim, "csv")
                IO.File.Move(FilePath, strNewFileName)
                FilePath = strNewFileName
                objFileInfo = New IO.FileInfo(strNewFileName)
            End If

            Dim connCSV As New System.Data.OleDb.OleDbConnection
            'schema.ini to specify data types for columns. If you're not using the schema.ini file, the driver "guesses" the data type.
            'The second thing you can do is specify the provider to be either JET 4.0 or ACE 12.0.

            BRIVOBEXBaseClass.TryDeleteFile(objFileInfo.DirectoryName & "\schema.ini", "")

            Select Case inDelimiterType

                Case BRIVOBEXBaseClass.FileDelimiterType.COMMA
                    ' Only the comma case picks its provider by process bitness: ACE for a 64-bit
                    ' process, Jet otherwise. The tab and fixed-length cases always use Jet.
                    If Environment.Is64BitProcess Then
                        connCSV.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & objFileInfo.DirectoryName & "\;" & _
                                "Extended Properties=""Text;" & _
                                "IMEX=1;" & _
                                "TypeGuessRows=0;" & _
                                "ImportMixedTypes=Text;" & _
                                "HDR=YES;" & _
                                "FMT=CSVDelimited;" & _
                                "CharacterSet=65001;"""
                    Else
                        'Microsoft.Jet.OLEDB.4.0
                        connCSV.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & objFileInfo.DirectoryName & "\;" & _
                                "Extended Properties=""Text;" & _
                                "IMEX=1;" & _
                                "TypeGuessRows=0;" & _
                                "ImportMixedTypes=Text;" & _
                                "HDR=YES;" & _
                                "FMT=CSVDelimited;" & _
                                "CharacterSet=65001;"""
                    End If


                Case BRIVOBEXBaseClass.FileDelimiterType.TAB

                    'Create the schema.ini file and save it to the same folder as the .csv file you want to import. This file documents your .csv file's layout.
                    '--------------------------------------------------
                    'Sample schema.ini file for Sample.csv:
                    'Note the location where the strings with spaces are enclosed in double quotes “ ”.
                    'Save this file as a new text file in the same directory as your .csv file. Save the text file as schema.ini. The .ini file extension is most important; 
                    'the file will not work if it is not saved with a .ini file extension.
                    '--------------------------------------------------
                    'I E TURKEY.csv]
                    'ColNameHeader=True
                    'Format=TabDelimited
                    'MaxScanRows = 0
                    'Col1=Code Text
                    'Col2=TURKEY IMP Text Width 6
                    'Col3=TURKEY EXP Text Width 6
                    '--------------------------------------------------

                    Dim builder As New System.Text.StringBuilder()
                    ' The section header must equal the file name, because the text driver treats
                    ' each file in the folder as a table, and the section selects the file it
                    ' describes.
                    builder.AppendLine("[" & objFileInfo.Name & "]")
                    builder.AppendLine("ColNameHeader = True")
                    builder.AppendLine("Format = TabDelimited")

                    ' The schema.ini is written beside the data file, since the connection's data
                    ' source is that folder.
                    Using sw As New IO.StreamWriter(objFileInfo.DirectoryName & "\schema.ini")
                        sw.Write(builder.ToString)
                    End Using

                    connCSV.ConnectionString = _
                            "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & objFileInfo.DirectoryName & "\;" & _
                            "Extended Properties=""" & _
                            "Text;" & _
                            "HDR=YES;" & _
                            "FMT=TABDelimited;" & _
                            "CharacterSet=65001;"""

                Case BRIVOBEXBaseClass.FileDelimiterType.FIXEDLENGTH

                    'Sample schema.ini file for Sample.csv:
                    'Note the location where the strings with spaces are enclosed in double quotes “ ”.
                    'Save this file as a new text file in the same directory as your .csv file. Save the text file as schema.ini. The .ini file extension is most important; 
                    'the file will not work if it is not saved with a .ini file extension.
                    '--------------------------------------------------
                    'ColNameHeader = False
                    'Format = Fixedlength
                    'Col1=batch_number Char Width 8
                    'Col2=item_number Char Width 5
                    'Col3=payment_type Integer Width 2
                    'Col4=check_number Char Width 22
                    'Col5=check_date Char Width 10
                    'Col6=payment_value Integer Width 12
                    'Col7=credit_distribution_code Char Width 4
                    'Col8=customer_line1 Char Width 30
                    'Col9=customer_line2 Char Width 30
                    'Col10=customer_line3 Char Width 30
                    'Col11=customer_line4 Char Width 30
                    'Col12=line_break Char Width 2
                    '--------------------------------------------------
                    Dim builder As New System.Text.StringBuilder()
                    builder.AppendLine("[" & objFileInfo.Name & "]")
                    builder.AppendLine("ColNameHeader = False")
                    builder.AppendLine("Format = FixedLength")
                    Dim colCount As Integer = 1
                    ' Column lines are numbered from 1 in list order. With no list given, only the
                    ' section, header and format lines are written.
                    If Not inListFixedLengthColumns Is Nothing Then
                        For Each fc As BRIVOBEXBaseClass.FixedLengthColumns In inListFixedLengthColumns
                            ' An entry named batch_number, whose DataType prints as Char and whose
                            ' width is 8, produces Col1=batch_number Char Width 8. The list order
                            ' must match the order of fields in the file.
                            builder.AppendLine("Col" & colCount.ToString & "=" & fc.ColumnName & " " & fc.DataType.ToString & " Width " & fc.Width.ToString)
                            colCount += 1
                        Next
                    End If

                    Using sw As New IO.StreamWriter(objFileInfo.DirectoryName & "\schema.ini")
                        sw.Write(builder.ToString)
                    End Using

                    connCSV.ConnectionString = _
                            "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                            "Data Source=" & objFileInfo.DirectoryName & "\;" & _
                            "Extended Properties=""" & _
                            "Text;" & _
                            "HDR=YES;" & _
                            "FMT=FixedLength;" & _
                            "CharacterSet=65001;"""

            End Select

            ' The connection opens only after the provider string and any schema.ini are ready. A
            ' delimiter value outside the three cases leaves the connection string unset, so Open
            ' fails into the catch below.
            connCSV.Open()

            Dim cmdCSV As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()
            cmdCSV.Connection = connCSV
            '
            ' The name of the CSV file is the name that appears in your FROM clause.
            cmdCSV.CommandType = CommandType.Text

            If inQueryString = "" Then
                ' With the folder as data source, the bracketed file name acts as the table name.
                ' A caller-supplied query must name the file the same way.
                cmdCSV.CommandText = "SELECT * FROM [" & objFileInfo.Name & "]"
            Else
                cmdCSV.CommandText = inQueryString
            End If

            Dim daCSV As New System.Data.OleDb.OleDbDataAdapter(cmdCSV)
            daCSV.Fill(dsTemp)
            ' Only the first table of the filled DataSet is kept.
            resultdt = dsTemp.Tables(0)

            For Each dc As DataColumn In resultdt.Columns
                ' Column names are trimmed so headers with stray spaces can be looked up by their
                ' plain names.
                dc.ColumnName = dc.ColumnName.Trim
            Next

            ' The schema.ini is removed again on the success path so it does not affect the next
            ' read in this folder.
            BRIVOBEXBaseClass.TryDeleteFile(objFileInfo.DirectoryName & "\schema.ini", "")

            Try
                connCSV.Close()

            Catch
            End Try

        Catch ex As Exception
            ' With inThrowErrors False, the error is logged and the method still returns resultdt,
            ' normally the empty table it started with.
            If inThrowErrors Then
                Throw ex
            Else
                Dim oErrorLogger As New ErrorLogger
                oErrorLogger.ErrorLog(ex, "BRIVOBEXSystemFunctions: ReadCSV", "")

            End If


        End Try
        Return resultdt


    End Function

    ''' <summary>
    ''' Writes a CSV 
    ''' </summary>
    ''' <param name="inDatatable"></param>
    ''' <param name="inFilePath"></param>
    ''' <param name="inWriteHeaders"></param>
    ''' <param name="inSeparator"></param>
    ''' <returns></returns>
    Public Shared Function WriteCSV(ByVal inDatatable As DataTable, _
                                    ByVal inFilePath As String, _
                                    Optional ByVal inWriteHeaders As Boolean = True, _
                                    Optional ByVal inSeparator As String = ",") As Boolean

        ' comma is separator
        Try
            ' An empty separator falls back to the current culture's list separator; the default
            ' argument is a comma.
            If inSeparator = "" Then
                inSeparator = Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator()
            End If
        Catch ex As Exception

        End Try

        ' create directory if it doesn't exist
        If Not IO.Directory.Exists(IO.Path.GetDirectoryName(inFilePath)) Then
            ' Missing folders on the path are created before the file is opened.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(inFilePath))
        End If

        ' CreateText replaces any existing file at the path.
        Dim writer As IO.StreamWriter = IO.File.CreateText(inFilePath)
        Dim strData As String = ""
        'write header
        Dim i As Integer = 0
        Dim j As Integer = 0
        If inWriteHeaders Then
            For i = 0 To inDatatable.Columns.Count - 1
                Dim dc As DataColumn = inDatatable.Columns.Item(i)
                ' Header names are written unquoted, with CRLF changed to LF and double quotes
                ' doubled, and each is followed by the separator.
                strData &= dc.ColumnName.Trim.Replace(vbCrLf, vbLf).Replace("""", """""") & inSeparator
            Next
            ' The final separator is trimmed off before the header line is written.
            writer.WriteLine(strData.TrimEnd(inSeparator))
            strData = ""
        End If
        For i = 0 To inDatatable.Rows.Count - 1
            For j = 0 To inDatatable.Columns.Count - 1
                ' Every value is wrapped in quotes, with embedded quotes doubled, so He said "hi"
                ' becomes "He said ""hi""". A DBNull cell writes as two quotes, and because each
                ' value ends in a quote, the trim below removes only the final separator.
                strData &= """" & inDatatable.Rows(i)(j).ToString.Replace(vbCrLf, vbLf).Replace("""", """""") & """" & inSeparator
            Next
            'remove extra comma added above
            writer.WriteLine(strData.TrimEnd(inSeparator))
            strData = ""
        Next

        writer.Close()
        ' True is returned whenever no exception escapes; errors opening or writing the file
        ' propagate to the caller.
        Return True

    End Function

    ''' <summary>
    ''' Reads the contents of first sheet of excel file and returns as a datatable
    ''' Config will convert this to a dataset
    ''' </summary>
    ''' <param name="FilePath"></param>
    ''' <returns></returns>
    Public Shared Function ReadXLS(ByVal FilePath As String, Optional ByVal inQueryString As String = "") As DataTable


        Dim dsTemp As New DataSet
        Dim resultdt As New DataTable
        ' Default sheet name, kept only if the schema lists no tables.
        Dim SheetName As String = "Sheet1"

        ' HDR=Yes makes the first sheet row the column names.
        Dim connStr As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & _
                FilePath & ";Extended Properties=""Excel 12.0;HDR=Yes;IMEX=1"""

        Dim rSet As Data.DataTable

        Using conn As New OleDb.OleDbConnection(connStr)
            Try
                conn.Open()
                ' The Tables schema lists the workbook's tables. The first row returned becomes
                ' the default sheet, and every name is kept for the query check below.
                rSet = conn.GetSchema("Tables")


                Dim sheetNames As New List(Of String)
                If rSet.Rows.Count > 0 Then
                    ' This overwrites the "Sheet1" default whenever at least one table is listed.
                    SheetName = rSet.Rows(0)("TABLE_NAME").ToString
                    For Each r As DataRow In rSet.Rows
                        sheetNames.Add(r("TABLE_NAME"))
                    Next
                End If

                rSet.Clear()
                rSet.Dispose()


                If SheetName <> "" Then


                    Dim cmd1 As OleDb.OleDbCommand = conn.CreateCommand
                    If inQueryString = "" Then
                        cmd1.CommandText = "Select * From [" & SheetName & "]"
                    Else
                        cmd1.CommandText = inQueryString
                    End If

                    cmd1.CommandType = CommandType.Text

                    'this just allows processing if the command contains one of the relevant tables
                    'for another process there may be a set of table names in an enum, which can be substituted for sheetNames
                    Dim goodCommand As Boolean = False
                    For Each sheetNam As String In sheetNames
                        ' A query runs only if its text contains one of the listed table names,
                        ' tested as a case-sensitive substring. With names {"Sheet1$"}, the query
                        ' SELECT * FROM [Data$] is skipped and an empty table is returned.
                        If cmd1.CommandText.Contains(sheetNam) Then
                            goodCommand = True
                            Exit For
                        End If
                    Next

                    If goodCommand Then

                        Dim da1 As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(cmd1)
                        da1.Fill(dsTemp)
                        ' Only the first result table is kept, and its column names are trimmed as
                        ' in ReadCSV.
                        resultdt = dsTemp.Tables(0)

                        For Each dc As DataColumn In resultdt.Columns
                            dc.ColumnName = dc.ColumnName.Trim
                        Next

                    End If


                End If

            Catch ex As Exception
                ' Errors propagate to the caller. The Finally still closes the connection, and the
                ' Using block disposes it.
                Throw ex
            Finally
                Try
                    conn.Close()
                Catch ex As Exception

                End Try
            End Try
        End Using

        Return resultdt


    End Function

#End Region

#Region "DATABINDING"

    ''' <summary>
    ''' Convert List to datatable
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="GenericList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertToDataTable(Of T As Class)(ByVal GenericList As List(Of T)) As DataTable
        ' listType is T itself, taken from the list's single generic argument, so a Nothing list
        ' fails before any column is made.
        Dim listType As Type = Nothing
        Dim propertyDetails() As PropertyInfo = Nothing
        Dim datatable As New DataTable
        Dim dataRow As DataRow = Nothing
        Dim value As Object = Nothing


        'Get the type
        listType = GenericList.GetType.GetGenericArguments().Single()
        listType.GetProperties()

        'Set the properties
        propertyDetails = listType.GetProperties()

        'create columns based on property count/type
        For propertyCount As Integer = 0 To propertyDetails.Length - 1
            Dim column = New DataColumn()
            column.ColumnName = propertyDetails(propertyCount).Name
            ' A Nullable(Of X) property becomes a column of type X that allows DBNull, because a
            ' DataColumn cannot take a Nullable type. For example, a Nullable(Of Integer) property
            ' yields an Int32 column.
            If Nullable.GetUnderlyingType(propertyDetails(propertyCount).PropertyType) IsNot Nothing Then
                column.AllowDBNull = True
                column.DataType = Nullable.GetUnderlyingType(propertyDetails(propertyCount).PropertyType)
            Else
                column.DataType = propertyDetails(propertyCount).PropertyType
            End If
            ' Columns follow the order GetProperties returns, and that order also sets the cell
            ' order in each row.
            datatable.Columns.Add(column)

        Next

        'Load columns with data
        For Each item As T In GenericList

            dataRow = datatable.NewRow

            For Each column As DataColumn In datatable.Columns
                ' Each cell fetches its property again by the column name and reads it from the
                ' current item.
                value = listType.GetProperty(column.ColumnName).GetValue(item, Nothing)
                ' A Nothing value is stored as DBNull, the table's null marker.
                dataRow(column.ColumnName) = If(value Is Nothing, DBNull.Value, value)
            Next
            datatable.Rows.Add(dataRow)
        Next

        Return datatable

    End Function

    ''' <summary>
    ''' Convert datatable to List
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    Public Shared Function ConvertDataTableToList(Of T)(ByVal dt As DataTable) As List(Of T)
        Dim data As New List(Of T)
        For Each row As DataRow In dt.Rows
            ' Rows map one-to-one, and in order, to new items.
            Dim item As T = GetItem(Of T)(row)
            data.Add(item)
        Next
        Return data
    End Function

    Private Shared Function GetItem(Of T)(ByVal dr As DataRow) As T
        Dim temp As Type = GetType(T)
        ' CreateInstance needs T to have a public parameterless constructor.
        Dim obj As T = Activator.CreateInstance(Of T)()
        For Each column As DataColumn In dr.Table.Columns
            For Each pro As PropertyInfo In temp.GetProperties()
                ' Names must match exactly, case included. Columns without a matching property are
                ' skipped, and properties without a matching column keep their constructor values.
                If pro.Name = column.ColumnName Then
                    ' The cell is passed as stored, without conversion, so the property type must
                    ' accept it as is, including DBNull for null cells.
                    pro.SetValue(obj, dr(column.ColumnName), Nothing)
                End If
            Next
        Next
        Return obj
    End Function


#End Region

#Region "CONVERT FUNCTIONS"

    ''' <summary>
    ''' Converts a datatable to HTML table
    ''' </summary>
    ''' <param name="inTable"></param>
    ''' <returns></returns>
    Public Shared Function DataTableToHTMLTable(ByVal inTable As DataTable) As String

        Dim strBuilder As StringBuilder = New StringBuilder()
        ' The three public renderers differ only in which body builder they call; all of them
        ' share GetHeader.
        strBuilder.Append("<table>")
        strBuilder.Append(GetHeader(inTable))
        strBuilder.Append(GetBody(inTable))
        strBuilder.Append("</table>")
        Return strBuilder.ToString()

    End Function

    ''' <summary>
    ''' Renders like DataTableToHTMLTable, but the body leaves out the cells of rows whose value
    ''' columns read zero and right-aligns formatted numbers; see GetBodyRemoveZeroRFC for the
    ''' column positions.
    ''' </summary>
    Public Shared Function DataTableToHTMLTableRemoveZeroRFC(ByVal inTable As DataTable) As String

        Dim strBuilder As StringBuilder = New StringBuilder()
        strBuilder.Append("<table>")
        strBuilder.Append(GetHeader(inTable))
        strBuilder.Append(GetBodyRemoveZeroRFC(inTable))
        strBuilder.Append("</table>")
        Return strBuilder.ToString()

    End Function

    ''' <summary>
    ''' Same as above using GetBodyRemoveZero, which tests columns 2 and 3 instead of 3 and 4 and
    ''' applies no formatting.
    ''' </summary>
    Public Shared Function DataTableToHTMLTableRemoveZero(ByVal inTable As DataTable) As String

        Dim strBuilder As StringBuilder = New StringBuilder()
        strBuilder.Append("<table>")
        strBuilder.Append(GetHeader(inTable))
        strBuilder.Append(GetBodyRemoveZero(inTable))
        strBuilder.Append("</table>")
        Return strBuilder.ToString()

    End Function

    Private Shared Function GetHeader(ByVal dTable As DataTable) As String

        Dim strBuilder As StringBuilder = New StringBuilder()
        strBuilder.Append("<thead><tr>")
        For Each col As DataColumn In dTable.Columns
            ' Column names are HTML-encoded, so a name containing <, > or & renders as text.
            strBuilder.AppendFormat("<th>{0}</th>", System.Net.WebUtility.HtmlEncode(col.ColumnName))
        Next
        strBuilder.Append("</tr></thead>")
        Return strBuilder.ToString()

    End Function

    Private Shared Function GetBodyRemoveZeroRFC(ByVal dTable As DataTable) As String

        Dim strBuilder As StringBuilder = New StringBuilder()
        strBuilder.Append("<tbody>")
        For Each row As DataRow In dTable.Rows
            strBuilder.Append("<tr>")
            For i As Integer = 0 To dTable.Columns.Count - 1
                ' The zero test applies per row and uses fixed positions. Column 3 printing as
                ' 0.00, or column 4 printing as 0% or 0.00%, suppresses every cell of that row,
                ' though its <tr></tr> pair is still written. The table needs at least five
                ' columns.
                If row.ItemArray(3).ToString <> "0.00" AndAlso Not (row.ItemArray(4).ToString = "0%" Or row.ItemArray(4).ToString = "0.00%") Then
                    If i = 2 Or i = 3 Or i = 4 Then
                        ' Columns 2 to 4 are right-aligned and use VB's Standard format, with
                        ' thousands separators and two decimals, so 1234.5 shows as 1,234.50 under
                        ' a culture using comma and period.
                        strBuilder.AppendFormat("<td style='text-align: right'>{0}</td>", System.Net.WebUtility.HtmlEncode(Format(row(i), "Standard")))
                    Else
                        strBuilder.AppendFormat("<td>{0}</td>", System.Net.WebUtility.HtmlEncode(Convert.ToString(row(i))))
                    End If
                End If
            Next
            strBuilder.Append("</tr>")
        Next
        strBuilder.Append("</tbody>")
        Return strBuilder.ToString()

    End Function

    Private Shared Function GetBodyRemoveZero(ByVal dTable As DataTable) As String


        Dim strBuilder As StringBuilder = New StringBuilder()
        strBuilder.Append("<tbody>")
        For Each row As DataRow In dTable.Rows
            strBuilder.Append("<tr>")
            For i As Integer = 0 To dTable.Columns.Count - 1
                ' Same row rule as the RFC body, but on columns 2 and 3, so at least four columns
                ' are needed. No cell is right-aligned or reformatted.
                If row.ItemArray(2).ToString <> "0.00" AndAlso Not (row.ItemArray(3).ToString = "0%" Or row.ItemArray(3).ToString = "0.00%") Then
                    strBuilder.AppendFormat("<td>{0}</td>", System.Net.WebUtility.HtmlEncode(Convert.ToString(row(i))))
                End If
            Next
            strBuilder.Append("</tr>")
        Next
        strBuilder.Append("</tbody>")
        Return strBuilder.ToString()

    End Function

    Private Shared Function GetBody(ByVal dTable As DataTable) As String

        Dim strBuilder As StringBuilder = New StringBuilder()
        strBuilder.Append("<tbody>")
        For Each row As DataRow In dTable.Rows
            strBuilder.Append("<tr>")
            For i As Integer = 0 To dTable.Columns.Count - 1
                ' Convert.ToString turns DBNull into an empty string before encoding, so null
                ' cells render as empty td elements.
                strBuilder.AppendFormat("<td>{0}</td>", System.Net.WebUtility.HtmlEncode(Convert.ToString(row(i))))
            Next
            strBuilder.Append("</tr>")
        Next
        strBuilder.Append("</tbody>")
        Return strBuilder.ToString()

    End Function

#End Region

#Region "ADVANCED SORTING AND SEARCHING"

    Public Shared Function SortDatatable(ByVal inTable As DataTable, _
                                         ByVal inColumn As String, _
                                         Optional ByVal inSortOrder As Integer = 0) As DataTable
        Try

            ' A table with no columns, or without the named column, is returned as is, neither
            ' sorted nor copied.
            If inTable.Columns.Count > 0 Then
                If inTable.Columns.Contains(inColumn) Then
                    Dim strSortOrder As String = ""
                    Dim strExpression As String = "{0} {1}"
                    ' 1 means descending; 0 and every other value mean ascending.
                    Select Case inSortOrder
                        Case 0
                            strSortOrder = "ASC"
                        Case 1
                            strSortOrder = "DESC"
                        Case Else
                            strSortOrder = "ASC"
                    End Select

                    ' The column name goes into the sort string without brackets, so inColumn
                    ' "Name" with order 1 gives "Name DESC". Setting DefaultView.Sort also leaves
                    ' the input table's default view sorted after the call. ToTable then returns a
                    ' new sorted copy.
                    inTable.DefaultView.Sort = String.Format(strExpression, inColumn, strSortOrder)
                    Return inTable.DefaultView.ToTable

                Else
                    Return inTable
                End If

            Else
                Return inTable
            End If
        Catch ex As Exception
            ' Any error, such as a sort string the view cannot parse, is logged, and the unsorted
            ' input is returned instead of an exception.
            Dim oErrorLogger As New ErrorLogger
            oErrorLogger.ErrorLog(ex, "BRIVOBEXSystemFunctions: SortDatatable", "")
            Return inTable
        End Try


    End Function

    Public Shared Function SortDatatable_WithExpression(ByVal inTable As DataTable, _
                                                        ByVal inSortExpression As String) As DataTable

        Try
            If inTable.Columns.Count > 0 Then
                ' inSortExpression is a DataView sort string such as "Region ASC, Total DESC". As
                ' in SortDatatable, the input's default view keeps this sort.
                inTable.DefaultView.Sort = inSortExpression
                Return inTable.DefaultView.ToTable

            Else
                Return inTable
            End If
        Catch ex As Exception
            Dim oErrorLogger As New ErrorLogger
            oErrorLogger.ErrorLog(ex, "BRIVOBEXSystemFunctions: SortDatatable_WithExpression", "")
            Return inTable
        End Try


    End Function

    ''' <summary>
    ''' No return type is declared, so callers receive Object holding a DataTable.
    ''' </summary>
    Public Shared Function RotateDatatable(ByVal inDatatable As DataTable, _
                                           ByVal inFirstColumnIsHeader As Boolean)

        Dim dtPivoted As New DataTable
        Try
            ' Assigns first column as the column header
            For columncount As Integer = 0 To inDatatable.Rows.Count - 1
                If inFirstColumnIsHeader Then
                    dtPivoted.Columns.Add(inDatatable.Rows(columncount)(0).ToString)
                Else
                    dtPivoted.Columns.Add(columncount.ToString)
                End If

            Next

            ' Adding row 
            For rowCount As Integer = 0 To inDatatable.Columns.Count - 1
                ' Each source column becomes a row, except column 0 when it supplies the headers.
                ' A 3-row, 4-column source gives 3 columns and 3 rows with the flag, or 3 columns
                ' and 4 rows without it.
                If Not inFirstColumnIsHeader OrElse rowCount > 0 Then
                    Dim dtRow As DataRow = dtPivoted.NewRow()
                    dtPivoted.Rows.Add(dtRow)
                End If

            Next

            ' Assigning values 
            For rCount As Integer = 0 To inDatatable.Rows.Count - 1
                For cCount As Integer = 0 To inDatatable.Columns.Count - 1
                    If inFirstColumnIsHeader Then
                        If cCount > 0 Then
                            ' Source cell (r, c) lands in row c-1, column r of the result, shifted
                            ' down one because column 0 became the headers. Values are stored as
                            ' text.
                            dtPivoted.Rows(cCount - 1)(rCount) = inDatatable.Rows(rCount)(cCount).ToString
                        End If
                    Else
                        ' Without headers the transpose is direct: source cell (r, c) goes to row
                        ' c, column r.
                        dtPivoted.Rows(cCount)(rCount) = inDatatable.Rows(rCount)(cCount).ToString
                    End If

                Next
            Next
        Catch ex As Exception
            'return original datatable
            dtPivoted = inDatatable.Copy
        End Try

        ' After an error, this returns the catch's copy of the input, unrotated, instead of the
        ' pivot.
        Return dtPivoted

    End Function

#End Region

#Region "Advanced Relationships"

    ''' <summary>
    ''' Splits a datatable into multiple datatables with added relationships. The child link lookup and the relative column must be of the same  data type.
    ''' </summary>
    ''' <param name="inSourceDatatable"></param>
    ''' <param name="inPrimaryColumnName"></param>
    ''' <param name="inChildLinkColumnName"></param>
    ''' <returns></returns>
    Public Shared Function ConvertDatatableToDatasetWithRelationships(ByVal inSourceDatatable As DataTable, _
                                                                      ByVal inPrimaryColumnName As String, _
                                                                      ByVal inChildLinkColumnName As String) As DataSet

        Dim newDataset As New DataSet
        ' Collects the key text of every row placed so far, across all levels. The loop ends once
        ' its count reaches the source row count.
        Dim listPrimaryValues As New List(Of String)
        Dim workDatatable As New DataTable
        ' workDatatable holds the rows not yet placed in any level, and each placement removes one
        ' matching row from it.
        workDatatable = inSourceDatatable.Copy
        Dim newDatatable As New DataTable
        newDatatable = inSourceDatatable.Clone
        For Each row As DataRow In inSourceDatatable.Rows
            ' The key goes into the filter unquoted, so this version suits numeric keys; id 7
            ' gives the filter id=7.
            Dim selectRows() As DataRow = workDatatable.Select(inPrimaryColumnName & "=" & row(inPrimaryColumnName))
            If selectRows.Length > 0 Then
                ' Level 0 takes rows for which BRIVOBEXBaseClass.NVL of the child link, given -1,
                ' is not above zero. A row with link 0 goes here, while one with link 5 waits for
                ' a later pass.
                If Not BRIVOBEXBaseClass.NVL(row(inChildLinkColumnName), -1) > 0 Then 'use this or list below if doing the name link option. 
                    newDatatable.Rows.Add(row.ItemArray)
                    ' Removing the placed row from workDatatable stops later passes from selecting
                    ' it again.
                    workDatatable.Rows.Remove(selectRows(0))
                    listPrimaryValues.Add(row(inPrimaryColumnName).ToString)
                End If
            End If
        Next
        newDatatable.TableName = "Table0"
        newDataset.Tables.Add(newDatatable.Copy)
        Dim i As Integer = 1
        ' Each pass builds the next level. For example, ids 1, 2, 3 with links 0, 1, 2 give Table0
        ' {1}, Table1 {2} and Table2 {3}, and the loop stops once all three ids are listed.
        While (listPrimaryValues.Count < inSourceDatatable.Rows.Count)
            Dim newLoopDatatable As New DataTable
            newLoopDatatable = inSourceDatatable.Clone
            Dim listLoopPrimaryValues As New List(Of String)
            For Each row As DataRow In inSourceDatatable.Rows
                Dim selectRows() As DataRow = workDatatable.Select(inPrimaryColumnName & "=" & row(inPrimaryColumnName))
                If selectRows.Length > 0 Then
                    ' A row joins this level when its link equals the key of a row placed in any
                    ' earlier level, not only the previous one. The link value is compared as
                    ' text, so link 1 matches key "1".
                    If listPrimaryValues.Contains(row(inChildLinkColumnName)) Then
                        newLoopDatatable.Rows.Add(row.ItemArray)
                        workDatatable.Rows.Remove(selectRows(0))
                        listLoopPrimaryValues.Add(row(inPrimaryColumnName))
                    End If
                End If
            Next
            ' New keys are added only after the pass, so a child and its grandchild never land in
            ' the same level.
            For Each primval As String In listLoopPrimaryValues
                listPrimaryValues.Add(primval)
            Next
            newLoopDatatable.TableName = "Table" & i.ToString
            newDataset.Tables.Add(newLoopDatatable.Copy)
            ' Each relation ties the previous table's primary column to the new table's child link
            ' column, and is named RelationshipN for TableN. This constructor also creates
            ' constraints, so keys in the parent column must be unique.
            Dim relation As New DataRelation("Relationship" & i.ToString, newDataset.Tables("Table" & (i - 1).ToString).Columns(inPrimaryColumnName), newDataset.Tables("Table" & i.ToString).Columns(inChildLinkColumnName))
            newDataset.Relations.Add(relation)
            i += 1
        End While

        Return newDataset

    End Function

    ''' <summary>
    ''' Splits a datatable into multiple datatables with added relationships. The child link lookup and the relative column are both strings
    ''' </summary>
    ''' <param name="inSourceDatatable"></param>
    ''' <param name="inPrimaryColumnName"></param>
    ''' <param name="inChildLinkColumnName"></param>
    ''' <returns></returns>
    Public Shared Function ConvertDatatableToDatasetWithRelationshipsStrings(ByVal inSourceDatatable As DataTable, _
                                                                      ByVal inPrimaryColumnName As String, _
                                                                      ByVal inChildLinkColumnName As String) As DataSet

        Dim newDataset As New DataSet
        Dim listPrimaryValues As New List(Of String)
        Dim workDatatable As New DataTable
        workDatatable = inSourceDatatable.Copy
        Dim newDatatable As New DataTable
        newDatatable = inSourceDatatable.Clone
        For Each row As DataRow In inSourceDatatable.Rows
            ' The key is quoted, with apostrophes doubled, so a key Bob's gives the filter
            ' name='Bob''s'. That is what makes this version fit string keys.
            Dim selectRows() As DataRow = workDatatable.Select(inPrimaryColumnName & "='" & row(inPrimaryColumnName).ToString.Replace("'", "''") & "'")
            If selectRows.Length > 0 Then
                ' Here a row is a root when BRIVOBEXBaseClass.NVL of its child link, given an
                ' empty string, trims to nothing.
                If BRIVOBEXBaseClass.NVL(row(inChildLinkColumnName), "").ToString.Trim = "" Then 'use this or list below if doing the name link option. 
                    newDatatable.Rows.Add(row.ItemArray)
                    workDatatable.Rows.Remove(selectRows(0))
                    listPrimaryValues.Add(row(inPrimaryColumnName).ToString)
                End If
            End If
        Next
        newDatatable.TableName = "Table0"
        newDataset.Tables.Add(newDatatable.Copy)
        Dim i As Integer = 1
        While (listPrimaryValues.Count < inSourceDatatable.Rows.Count)
            Dim newLoopDatatable As New DataTable
            newLoopDatatable = inSourceDatatable.Clone
            Dim listLoopPrimaryValues As New List(Of String)
            For Each row As DataRow In inSourceDatatable.Rows
                Dim selectRows() As DataRow = workDatatable.Select(inPrimaryColumnName & "='" & row(inPrimaryColumnName).ToString.Replace("'", "''") & "'")
                If selectRows.Length > 0 Then
                    ' Same level rule as the numeric version: the link's text is compared with the
                    ' keys placed so far.
                    If listPrimaryValues.Contains(row(inChildLinkColumnName)) Then
                        newLoopDatatable.Rows.Add(row.ItemArray)
                        workDatatable.Rows.Remove(selectRows(0))
                        listLoopPrimaryValues.Add(row(inPrimaryColumnName))
                    End If
                End If
            Next
            For Each primval As String In listLoopPrimaryValues
                listPrimaryValues.Add(primval)
            Next
            newLoopDatatable.TableName = "Table" & i.ToString
            newDataset.Tables.Add(newLoopDatatable.Copy)
            ' Same relation chain as the numeric version, from TableN-1's primary column to
            ' TableN's child link column.
            Dim relation As New DataRelation("Relationship" & i.ToString, newDataset.Tables("Table" & (i - 1).ToString).Columns(inPrimaryColumnName), newDataset.Tables("Table" & i.ToString).Columns(inChildLinkColumnName))
            newDataset.Relations.Add(relation)
            i += 1
        End While

        Return newDataset

    End Function

#End Region

#Region "Disposers"

    ''' <summary>
    ''' ByRef lets this method set the caller's variable to Nothing. The rows are cleared before
    ''' Dispose is called.
    ''' </summary>
    Public Sub BRIVOBEXDispose(ByRef inDT As DataTable)
        If Not inDT Is Nothing Then
            inDT.Clear()
            inDT.Dispose()
            inDT = Nothing
        End If
    End Sub

    Public Sub BRIVOBEXDispose(ByRef inDS As DataSet)
        If Not inDS Is Nothing Then
            inDS.Clear()
            ' The tables are removed from the set after their rows are cleared, so the set is
            ' empty when disposed.
            inDS.Tables.Clear()
            inDS.Dispose()
            inDS = Nothing
        End If
    End Sub

#End Region

End Class
