' Exports every table of a DataSet to a worksheet of its own in a new Excel workbook through Excel
' automation, and reads one worksheet back into a DataTable through an OLE DB query. The export
' starts an Excel instance, saves the empty workbook in the Excel 97-2003 format, trims it to one
' sheet, adds a sheet for each further table, fills the cells and saves. It reports results
' through a Boolean and an error string rather than through exceptions. The import builds a Jet or
' ACE connection string and returns the first filled table, or an empty one.
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel
Imports RalnoTor

Public Class BRIVOBEXExcelReaderWriter
    Inherits BRIVOBEXBaseClass

    Private mWorkbookFullPath As String

#Region "Public Properties"

    Public Property WorkbookFullPath() As String
        Get
            Return mWorkbookFullPath
        End Get
        Set(ByVal value As String)
            mWorkbookFullPath = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns True only after every table is written and the workbook is saved; on any failure it
    ''' returns False and outErrorMessage holds the reason.
    ''' </summary>
    Public Function DatatableToExcel(ByVal inFilename As String, _
                                     ByVal inDataSet As DataSet, _
                                     ByRef outErrorMessage As String, _
                                     Optional ByVal inFileTitle As String = "", _
                                     Optional ByVal inIncludeColumnHeaders As Boolean = True) As Boolean

        outErrorMessage = String.Empty
        Dim returnValue As Boolean = False

        Dim myDataSet As DataSet = Nothing


        Try
            myDataSet = inDataSet

            Dim oExcel As Excel.Application = Nothing
            Dim oBook As Excel.Workbook = Nothing
            Dim oSheet As Excel.Worksheet = Nothing
            Dim range As Excel.Range = Nothing

            Try
                oExcel = New Excel.Application
                ' Turning alerts off keeps SaveAs from stopping on an overwrite prompt, so an
                ' existing file at inFilename is replaced without asking.
                oExcel.AlertBeforeOverwriting = False
                oExcel.DisplayAlerts = False
                oBook = oExcel.Workbooks.Add
                ' Saving right away ties the workbook to inFilename in xlExcel8 (.xls) format, so
                ' the later oBook.Save writes to that path; this format's row limit is behind the
                ' 65,536-row message below.
                oBook.SaveAs(inFilename, Excel.XlFileFormat.xlExcel8, _
                             , , , , _
                             Excel.XlSaveAsAccessMode.xlNoChange)

                ' A new workbook may start with several sheets. Deleting from the last one down to
                ' sheet 2 leaves exactly one and keeps each index valid as the count shrinks.
                If oExcel.ActiveWorkbook.Sheets.Count > 1 Then
                    For i As Integer = oExcel.ActiveWorkbook.Sheets.Count To 2 Step -1
                        oExcel.ActiveWorkbook.Sheets(i).Delete()
                    Next
                End If

                ' Adds one sheet for each table after the first, so a DataSet of 3 tables ends up
                ' with 3 sheets; with zero tables the fill loop does not run and one blank sheet
                ' is saved.
                If myDataSet.Tables.Count > 1 Then
                    For i As Integer = 1 To myDataSet.Tables.Count - 1
                        oExcel.ActiveWorkbook.Sheets.Add()
                    Next
                End If

                ' Excel sheets are 1-based, so table tableIndex-1 goes onto sheet tableIndex. Each
                ' sheet is named from TableName, and a name Excel rejects ends up in the catch
                ' blocks.
                For tableIndex As Integer = 1 To myDataSet.Tables.Count

                    Dim ds As DataTable = myDataSet.Tables(tableIndex - 1)
                    oSheet = CType(oExcel.ActiveWorkbook.Sheets(tableIndex), Excel.Worksheet)
                    oSheet.Name = ds.TableName

                    If inIncludeColumnHeaders Then
                        For c As Integer = 0 To ds.Columns.Count - 1
                            oSheet.Cells(1, c + 1) = ds.Columns(c).ToString()
                            oSheet.Cells(1, c + 1).Font.Bold = True
                        Next
                    End If

                    ' Row 1 is kept for headers, so DataTable row i-1 and column c land in cell
                    ' (i+1, c+1); for example, the first data value goes to B2 when c is 1.
                    For i As Integer = 1 To ds.Rows.Count
                        For c As Integer = 0 To ds.Columns.Count - 1
                            Try
                                ' DateTime values are written as text in the fixed dd-MMM-yyyy
                                ' HH:mm:ss pattern instead of as Excel dates.
                                If ds.Columns(c).DataType Is GetType(DateTime) Then
                                    Dim myDate As DateTime = CDate(ds.Rows(i - 1).Item(c))
                                    oSheet.Cells(i + 1, c + 1) = myDate.ToString("dd-MMM-yyyy HH:mm:ss")
                                ElseIf ds.Columns(c).DataType Is GetType(DateTime) Then
                                    Dim myDate As DateTime = CDate(ds.Rows(i - 1).Item(c))
                                    oSheet.Cells(i + 1, c + 1) = myDate.ToString("dd-MMM-yyyy HH:mm:ss")
                                Else
                                    oSheet.Cells(i + 1, c + 1) = ds.Rows(i - 1).Item(c).ToString.Trim
                                End If
                            Catch ex As Exception
                                oSheet.Cells(i + 1, c + 1) = ds.Rows(i - 1).Item(c).ToString.Trim
                            End Try

                        Next
                    Next
                    oSheet.Columns.AutoFit()
                Next

                If String.IsNullOrEmpty(inFileTitle) Then
                    oExcel.Caption = "untitled"
                Else
                    oExcel.Caption = inFileTitle
                End If
                oBook.Save()
                returnValue = True

            Catch ex2 As COMException
                ' Two specific COM error codes get fixed messages about a missing Excel install
                ' and the sheet row limit; any other COM error reports its message and code.
                If ex2.ErrorCode = -2147221164 Then
                    outErrorMessage = "Error in export: Please install Microsoft Office (Excel) to use the Export to Excel feature."
                ElseIf ex2.ErrorCode = -2146827284 Then
                    outErrorMessage = "Error in export: Excel allows only 65,536 maximum rows in a sheet."
                Else
                    outErrorMessage = "Error in export: " & ex2.Message & Environment.NewLine & " Error: " & ex2.ErrorCode
                End If

            Catch ex As Exception
                outErrorMessage = "Error in export: " & ex.Message
            Finally
                ' Cleanup runs whether or not the export succeeded. The empty Catch keeps a
                ' cleanup failure from replacing the result or the message. Excel is closed and
                ' quit before the COM references are released, so the process can end.
                Try
                    If Not oBook Is Nothing Then
                        oBook.Close(Nothing, Nothing, Nothing)
                    End If
                    oExcel.Workbooks.Close()
                    oExcel.Quit()
                    If Not range Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(range)
                    If Not oSheet Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
                    If Not oBook Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oBook)
                    If Not oExcel Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
                Catch
                End Try
                oSheet = Nothing
                oBook = Nothing
                oExcel = Nothing
                ' Forcing a collection and waiting for finalizers frees COM wrappers that were
                ' never held in variables, such as the Cells and Sheets results, which could
                ' otherwise keep Excel running.
                GC.Collect()
                GC.WaitForPendingFinalizers()
            End Try
        Catch ex As Exception
            outErrorMessage = "Error in export: " & ex.Message
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' HDR=Yes takes the first sheet row as column names, and IMEX=1 reads mixed-type columns as
    ''' text; inUseAceOLEDB picks the ACE 12.0 provider instead of Jet 4.0. Exceptions from Open or
    ''' Fill reach the caller, and the connection is disposed either way.
    ''' </summary>
    Public Function ExcelToDatatable(ByRef inFilePath As String, _
                                     ByVal inSheetName As String, _
                                     Optional ByVal inUseAceOLEDB As Boolean = False) As DataTable

        Dim excel As New DataSet

        Dim connection As New System.Data.OleDb.OleDbConnection
        If inUseAceOLEDB Then
            connection.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & inFilePath & ";Extended Properties=""Excel 12.0;HDR=Yes;IMEX=1"""
        Else
            connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & inFilePath & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"";"
        End If
        Try
            connection.Open()

            Dim command As New System.Data.OleDb.OleDbCommand
            command.Connection = connection
            command.CommandType = System.Data.CommandType.Text
            ' A worksheet is queried as a table named with a trailing "$". Any "]" is removed so
            ' the name stays inside the brackets, so "Data" becomes SELECT * FROM [Data$].
            command.CommandText = "SELECT * FROM [" & Replace(inSheetName, "]", "") & "$]"
            Dim adapter As New System.Data.OleDb.OleDbDataAdapter(command)

            adapter.Fill(excel)
            ' If Fill produced no table, an empty DataTable is returned, so the caller never gets
            ' Nothing.
            If excel.Tables.Count > 0 Then
                Return excel.Tables(0)
            End If

            Return New DataTable

        Finally
            connection.Dispose()
        End Try

    End Function


End Class
