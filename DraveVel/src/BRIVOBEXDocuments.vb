' Maps one row of a documents table to an object and back, using named stored procedures on a
' database created from BRIVOBEXImage.Value. Load fetches one record by key, and FindFor_FK
' fetches every record attached to a given table name and key. Each fetched row goes through
' LoadVars, which also picks an icon file by extension and looks up user names. Insert and Update
' send the object's fields back, stamp the current user and time, and then write an audit row;
' Delete does the same for removal. Every audit helper keys its row on this object's SysRef, so it
' must be set first.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Drawing
Imports RalnoTor
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Marked Serializable, so its fields, including DocumentsList and both byte arrays, are written
''' out when an instance is serialized.
''' </summary>
<Serializable()> Public Class BRIVOBEXDocuments
    Inherits BRIVOBEXBaseClass
    ''' <summary>
    ''' Stays -1 until Load, LoadVars or Insert assigns it; Update and every audit method send this
    ''' value as the record key.
    ''' </summary>
    Private _SysRef As Integer = -1
    ''' <summary>
    ''' Key of the record this document is attached to; together with FK_TableRef it is what
    ''' FindFor_FK searches on.
    ''' </summary>
    Private _FK_SysRef As Integer = -1
    Private _FK_TableRef As String = -1
    Private _DateCreated As Date
    Private _DateModified As Date
    Private _Summary As String = ""
    ''' <summary>
    ''' Stored file content held in the database row; LoadVars sets it to Nothing when the column is
    ''' null.
    ''' </summary>
    Private _Blob As Byte() = Nothing
    ''' <summary>
    ''' When this is non-empty, LoadVars picks the "...Path.png" icon variant; when it is empty, it
    ''' picks the plain icon.
    ''' </summary>
    Private _PathToFile As String = ""
    Private _FileExtension As String = ""
    ''' <summary>
    ''' Icon bytes read from the Resources folder by LoadVars; Insert and Update never send this
    ''' field to the database.
    ''' </summary>
    Private _FileTypeImage As Byte() = Nothing

    ''' <summary>
    ''' -1 stands for a null user column; LoadVars then leaves the matching user name empty.
    ''' </summary>
    Private _CreatedUser_SysRef As Integer = -1
    Private _CreatedUserName As String = ""
    Private _ModifiedUser_SysRef As Integer = -1
    Private _ModifiedUserName As String = ""


    ''' <summary>
    ''' The e-mail and print fields have no public properties. They are filled only by LoadVars and
    ''' written back unchanged by Insert and Update. The 1/1/1900 default is the same value LoadVars
    ''' uses for a null date column.
    ''' </summary>
    Private _EMail_Sent As Boolean = False
    Private _EMail_SentDate As Date = #1/1/1900#
    Private _EMail_SentBy As String = ""
    Private _EMail_SentTo As String = ""

    Private _Printed As Boolean = False
    Private _Printed_Date As Date = #1/1/1900#
    Private _Printed_By As String = ""

    ''' <summary>
    ''' Filled by FindFor_FK with one new instance per row. It is never cleared, so a second call on
    ''' the same object appends the results again after the earlier ones.
    ''' </summary>
    Public DocumentsList As New List(Of BRIVOBEXDocuments)

    ''' <summary>
    ''' Becomes True only at the end of LoadVars, so a failed or empty Load leaves it False.
    ''' </summary>
    Private _Loaded As Boolean = False

#Region "External Property Procedures"

    Property SysRef() As Integer
        Get
            Return _SysRef
        End Get
        Set(ByVal Value As Integer)
            _SysRef = Value
        End Set
    End Property
    Property FK_SysRef() As Integer
        Get
            Return _FK_SysRef
        End Get
        Set(ByVal Value As Integer)
            _FK_SysRef = Value
        End Set
    End Property
    ''' <summary>
    ''' Name of the owning table; LoadVars turns a null column into an empty string.
    ''' </summary>
    Property FK_TableRef() As String
        Get
            Return _FK_TableRef
        End Get
        Set(ByVal value As String)
            _FK_TableRef = value
        End Set
    End Property
    Property DateCreated() As Date
        Get
            Return _DateCreated
        End Get
        Set(ByVal Value As Date)
            _DateCreated = Value
        End Set
    End Property
    Property DateModified() As Date
        Get
            Return _DateModified
        End Get
        Set(ByVal Value As Date)
            _DateModified = Value
        End Set
    End Property
    Property Summary() As String
        Get
            Return _Summary
        End Get
        Set(ByVal Value As String)
            _Summary = Value
        End Set
    End Property
    Property Blob() As [Byte]()
        Get
            Return _Blob
        End Get
        Set(ByVal Value As [Byte]())
            _Blob = Value
        End Set
    End Property
    Property PathToFile() As String
        Get
            Return _PathToFile
        End Get
        Set(ByVal Value As String)
            _PathToFile = Value
        End Set
    End Property
    Property FileExtension() As String
        Get
            Return _FileExtension
        End Get
        Set(ByVal Value As String)
            _FileExtension = Value
        End Set
    End Property
    Property FileTypeImage() As Byte()
        Get
            Return _FileTypeImage
        End Get
        Set(ByVal Value As Byte())
            _FileTypeImage = Value
        End Set
    End Property

    Property CreatedUser_SysRef() As Integer
        Get
            Return _CreatedUser_SysRef
        End Get
        Set(ByVal Value As Integer)
            _CreatedUser_SysRef = Value
        End Set
    End Property
    Property CreatedUserName() As String
        Get
            Return _CreatedUserName
        End Get
        Set(ByVal Value As String)
            _CreatedUserName = Value
        End Set
    End Property
    Property ModifiedUser_SysRef() As Integer
        Get
            Return _ModifiedUser_SysRef
        End Get
        Set(ByVal Value As Integer)
            _ModifiedUser_SysRef = Value
        End Set
    End Property
    Property ModifiedUserName() As String
        Get
            Return _ModifiedUserName
        End Get
        Set(ByVal Value As String)
            _ModifiedUserName = Value
        End Set
    End Property
    Property Loaded() As Boolean
        Get
            Return _Loaded
        End Get
        Set(ByVal Value As Boolean)
            _Loaded = Value
        End Set
    End Property


#End Region


#Region "Load Functions"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads the record at once. The Boolean result of Load is discarded, so a missing row or a
    ''' database error only shows as Loaded staying False and the fields keeping their defaults.
    ''' </summary>
    Public Sub New(ByVal inSysRef As Integer, Optional ByVal inDeleted As Boolean = False)
        Load(inSysRef, inDeleted)
    End Sub
    ''' <summary>
    ''' Fills DocumentsList with the attached records and discards the returned table. This
    ''' instance's own fields stay at their defaults.
    ''' </summary>
    Public Sub New(ByVal inFK_TableRef As String, ByVal inFK_SysRef As Integer, Optional ByVal inDeleted As Boolean = False)
        FindFor_FK(inFK_TableRef, inFK_SysRef, inDeleted)
    End Sub

    ''' <summary>
    ''' Returns the first result table when it has rows. Otherwise it returns the empty DataTable
    ''' created at the start, which is also what a logged error yields, since errors are not
    ''' rethrown here. inDeleted switches to the procedure for deleted records.
    ''' </summary>
    Public Function FindFor_FK(ByVal inFK_TableRef As String, ByVal inFK_SysRef As Integer, Optional ByVal inDeleted As Boolean = False) As DataTable
        FindFor_FK = New DataTable
        Try
            Dim tmpDataset As DataSet
            ' A new Database object is created on every call; nothing is kept between methods.
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = ""
            If inDeleted = True Then
                tmpSQLCount = "sp_Documents_FindDeletedFor_FK"
            Else
                tmpSQLCount = "sp_Documents_FindFor_FK"
            End If
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "FK_SysRef", DbType.Int32, inFK_SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "FK_TableRef", DbType.String, inFK_TableRef)
            tmpDataset = SCLdbExecuteDataset(SCLdbQueryType.Reader, tmpDatabase, tmpDBCommand, Nothing)

            If tmpDataset.Tables.Count > 0 Then
                If tmpDataset.Tables(0).Rows.Count > 0 Then
                    ' Each row becomes a separate instance, so every entry in DocumentsList
                    ' carries its own icon and user names. If LoadVars throws on a row, the rows
                    ' before it stay in the list and the catch returns the empty table.
                    For Each tmpDataRow As DataRow In tmpDataset.Tables(0).Rows
                        Dim tmpBRIVOBEXDocuments As New BRIVOBEXDocuments
                        tmpBRIVOBEXDocuments.LoadVars(tmpDataRow)
                        DocumentsList.Add(tmpBRIVOBEXDocuments)

                        ' Only clears the local variable; the instance is still held by
                        ' DocumentsList.
                        tmpBRIVOBEXDocuments = Nothing
                    Next
                    Return tmpDataset.Tables(0)
                End If
            End If
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: FindFor_FK", "")
        End Try
    End Function

    ''' <summary>
    ''' Returns True once a row is loaded. When no row comes back, the function ends without a
    ''' Return and yields the Boolean default, False. On error it logs and returns False.
    ''' </summary>
    Public Function Load(ByVal inSysRef As Integer, Optional ByVal inDeleted As Boolean = False) As Boolean
        Try
            Dim tmpDataset As DataSet
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = ""
            If inDeleted = True Then
                tmpSQLCount = "sp_Documents_LoadDeleted"
            Else
                tmpSQLCount = "sp_Documents_Load"
            End If
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "SysRef", DbType.Int32, inSysRef)
            tmpDataset = SCLdbExecuteDataset(SCLdbQueryType.Reader, tmpDatabase, tmpDBCommand, Nothing)
            If tmpDataset.Tables.Count > 0 Then
                If tmpDataset.Tables(0).Rows.Count > 0 Then
                    ' If the procedure returns several rows, only the first is used.
                    Dim tmpDataRow As DataRow = tmpDataset.Tables(0).Rows(0)
                    LoadVars(tmpDataRow)
                    Return True
                End If
            End If
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: load", "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies one row into the properties and turns each null column into a fixed value: -1 for
    ''' keys, "" for text, 1/1/1900 for dates, False for flags and Nothing for Blob. Every column
    ''' named here must exist in the row, or the indexer throws and the exception reaches the
    ''' caller's catch.
    ''' </summary>
    Public Sub LoadVars(ByVal tmpRow As DataRow)
        SysRef = tmpRow("Sysref")
        ' IIf evaluates both branches before choosing, so the column is read either way. The
        ' Object result is converted implicitly to the Integer property.
        FK_SysRef = IIf(tmpRow("FK_SysRef") Is DBNull.Value, -1, tmpRow("FK_SysRef"))
        FK_TableRef = IIf(tmpRow("FK_TableRef") Is DBNull.Value, "", tmpRow("FK_TableRef"))
        DateCreated = IIf(tmpRow("DateCreated") Is DBNull.Value, #1/1/1900#, tmpRow("DateCreated"))
        DateModified = IIf(tmpRow("DateModified") Is DBNull.Value, #1/1/1900#, tmpRow("DateModified"))
        Summary = IIf(tmpRow("Summary") Is DBNull.Value, "", tmpRow("Summary"))
        Blob = IIf(tmpRow("Blob") Is DBNull.Value, Nothing, tmpRow("Blob"))
        PathToFile = IIf(tmpRow("PathToFile") Is DBNull.Value, "", tmpRow("PathToFile"))
        FileExtension = IIf(tmpRow("FileExtension") Is DBNull.Value, "", tmpRow("FileExtension"))
        'now find the file type image
        Dim tmpExtension As String = ""
        ' PathToFile must already be set above, because every case tests it. Trim and ToUpper make
        ' the match ignore case and spaces. For example, " .pdf" with PathToFile "" gives
        ' "Pdf.png", and with a path set gives "PdfPath.png". An extension not listed, such as
        ' ".txt", leaves tmpExtension empty.
        Select Case FileExtension.Trim.ToUpper
            Case ".MSG"
                tmpExtension = IIf(PathToFile = "", "Mail.png", "MailPath.png")
            Case ".HTM"
                tmpExtension = IIf(PathToFile = "", "Html.png", "HtmlPath.png")
            Case ".HTML"
                tmpExtension = IIf(PathToFile = "", "Html.png", "HtmlPath.png")
            Case ".PDF"
                tmpExtension = IIf(PathToFile = "", "Pdf.png", "PdfPath.png")
            Case ".DOC"
                tmpExtension = IIf(PathToFile = "", "Word.png", "WordPath.png")
            Case ".DOCX"
                tmpExtension = IIf(PathToFile = "", "Word07.png", "Word07Path.png")
            Case ".XLS"
                tmpExtension = IIf(PathToFile = "", "Excel.png", "ExcelPath.png")
            Case ".XLSX"
                tmpExtension = IIf(PathToFile = "", "Excel07.png", "Excel07Path.png")
            Case ".BMP"
                tmpExtension = IIf(PathToFile = "", "Image.png", "ImagePath.png")
            Case ".JPG"
                tmpExtension = IIf(PathToFile = "", "Image.png", "ImagePath.png")
            Case ".GIF"
                tmpExtension = IIf(PathToFile = "", "Image.png", "ImagePath.png")
            Case ".PNG"
                tmpExtension = IIf(PathToFile = "", "Image.png", "ImagePath.png")
        End Select
        ' With no matching extension, FileTypeImage keeps its prior value, which is Nothing on a
        ' fresh instance. A missing icon file makes ReadAllBytes throw, which skips the rest of
        ' LoadVars and leaves Loaded False.
        If tmpExtension <> "" Then
            FileTypeImage = System.IO.File.ReadAllBytes(Application.StartupPath & "\Resources\" & tmpExtension)
        End If
        CreatedUser_SysRef = IIf(tmpRow("CreatedUser_SysRef") Is DBNull.Value, -1, tmpRow("CreatedUser_SysRef"))
        ' Because IIf evaluates both branches, GetUserName is called even when the column is null,
        ' with -1 as the key; in that case its result is discarded in favour of "".
        CreatedUserName = IIf(tmpRow("CreatedUser_SysRef") Is DBNull.Value, "", RalnoTor.User.GetUserName(CreatedUser_SysRef, DateTime.MinValue))
        ModifiedUser_SysRef = IIf(tmpRow("ModifiedUser_SysRef") Is DBNull.Value, -1, tmpRow("ModifiedUser_SysRef"))
        ModifiedUserName = IIf(tmpRow("ModifiedUser_SysRef") Is DBNull.Value, "", RalnoTor.User.GetUserName(ModifiedUser_SysRef, DateTime.MinValue))
        _EMail_Sent = IIf(tmpRow("EMail_Sent") Is DBNull.Value, False, tmpRow("EMail_Sent"))
        _EMail_SentDate = IIf(tmpRow("EMail_SentDate") Is DBNull.Value, #1/1/1900#, tmpRow("EMail_SentDate"))
        _EMail_SentBy = IIf(tmpRow("EMail_SentBy") Is DBNull.Value, "", tmpRow("EMail_SentBy"))
        _EMail_SentTo = IIf(tmpRow("EMail_SentTo") Is DBNull.Value, "", tmpRow("EMail_SentTo"))
        _Printed = IIf(tmpRow("Printed") Is DBNull.Value, False, tmpRow("Printed"))
        _Printed_Date = IIf(tmpRow("Printed_Date") Is DBNull.Value, #1/1/1900#, tmpRow("Printed_Date"))
        _Printed_By = IIf(tmpRow("Printed_By") Is DBNull.Value, "", tmpRow("Printed_By"))
        ' Set last, so it is True only when every column above was read without error.
        Loaded = True
    End Sub

#End Region
#Region "Save Functions"

    ''' <summary>
    ''' Writes a new row and returns its key. DateCreated and DateModified are sent as the current
    ''' time, and both user columns as the logged-in user, whatever those properties hold. The
    ''' properties themselves are not updated, so they keep their old values until the record is
    ''' reloaded. Errors are logged and rethrown.
    ''' </summary>
    Public Function Insert() As Integer
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Insert"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)

            tmpDatabase.AddInParameter(tmpDBCommand, "FK_SysRef", DbType.Int32, FK_SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "FK_TableRef", DbType.String, FK_TableRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "DateCreated", DbType.DateTime, DateTime.Now)
            tmpDatabase.AddInParameter(tmpDBCommand, "DateModified", DbType.DateTime, DateTime.Now)
            tmpDatabase.AddInParameter(tmpDBCommand, "Summary", DbType.String, _Summary)
            tmpDatabase.AddInParameter(tmpDBCommand, "Blob", DbType.Binary, _Blob)
            tmpDatabase.AddInParameter(tmpDBCommand, "PathToFile", DbType.String, _PathToFile)
            tmpDatabase.AddInParameter(tmpDBCommand, "CreatedUser_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "ModifiedUser_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "FileExtension", DbType.String, _FileExtension)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_Sent", DbType.Boolean, _EMail_Sent)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_SentDate", DbType.DateTime, _EMail_SentDate)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_SentBy", DbType.String, _EMail_SentBy)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_SentTo", DbType.String, _EMail_SentTo)
            tmpDatabase.AddInParameter(tmpDBCommand, "Printed", DbType.Boolean, _Printed)
            tmpDatabase.AddInParameter(tmpDBCommand, "Printed_Date", DbType.DateTime, _Printed_Date)
            tmpDatabase.AddInParameter(tmpDBCommand, "Printed_By", DbType.String, _Printed_By)
            ' Declares the Sysref output parameter; the key stored in SysRef comes from the
            ' helper's scalar result, not from this parameter.
            tmpDatabase.AddOutParameter(tmpDBCommand, "Sysref", DbType.Int32, 32)

            ' SysRef must be assigned before InsertCreatedAudit, which sends it as
            ' Documents_SysRef. If the audit call throws, the new row has already been written,
            ' but the exception still reaches the caller.
            SysRef = SCLdbExecuteScalar(SCLdbQueryType.Scalar, tmpDatabase, tmpDBCommand)
            Call InsertCreatedAudit()
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Insert", "")
            Throw ex
        End Try
        Return SysRef
    End Function

    ''' <summary>
    ''' Rewrites every column of the row at SysRef. The creation date and creator are sent from the
    ''' loaded values, while the modified time and user are stamped now. An object that was never
    ''' loaded therefore sends -1 as the key and its default Date as the creation date. Returns
    ''' SysRef unchanged.
    ''' </summary>
    Public Function Update() As Integer
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Update"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)

            tmpDatabase.AddInParameter(tmpDBCommand, "Sysref", DbType.Int32, SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "FK_SysRef", DbType.Int32, FK_SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "FK_TableRef", DbType.String, FK_TableRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "DateCreated", DbType.DateTime, _DateCreated)
            tmpDatabase.AddInParameter(tmpDBCommand, "DateModified", DbType.DateTime, DateTime.Now)
            tmpDatabase.AddInParameter(tmpDBCommand, "Summary", DbType.String, _Summary)
            tmpDatabase.AddInParameter(tmpDBCommand, "Blob", DbType.Binary, _Blob)
            tmpDatabase.AddInParameter(tmpDBCommand, "PathToFile", DbType.String, _PathToFile)
            tmpDatabase.AddInParameter(tmpDBCommand, "CreatedUser_SysRef", DbType.Int32, _CreatedUser_SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "ModifiedUser_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "FileExtension", DbType.String, _FileExtension)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_Sent", DbType.Boolean, _EMail_Sent)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_SentDate", DbType.DateTime, _EMail_SentDate)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_SentBy", DbType.String, _EMail_SentBy)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_SentTo", DbType.String, _EMail_SentTo)
            tmpDatabase.AddInParameter(tmpDBCommand, "Printed", DbType.Boolean, _Printed)
            tmpDatabase.AddInParameter(tmpDBCommand, "Printed_Date", DbType.DateTime, _Printed_Date)
            tmpDatabase.AddInParameter(tmpDBCommand, "Printed_By", DbType.String, _Printed_By)
            Call SCLdbExecuteNonQuery(SCLdbQueryType.NonQuery, tmpDatabase, tmpDBCommand)
            ' Runs only after the update procedure succeeds, because any exception above jumps
            ' straight to the catch.
            Call InsertModifiedAudit()
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Update", "")
            Throw ex
        End Try
        Return SysRef
    End Function

    ''' <summary>
    ''' Passes inSysRef, the current user and the time to the delete procedure. InsertDeletedAudit,
    ''' however, records this object's SysRef, so the two must match for the audit row to point at
    ''' the deleted record. Errors, including a failed audit, are logged here and not rethrown.
    ''' </summary>
    Public Sub Delete(ByVal inSysRef As Integer)
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Delete"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "SysRef", DbType.Int32, inSysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "Date", DbType.DateTime, DateTime.Now)
            ' Runs through the dataset helper with the Reader type; any rows it returns are
            ' discarded.
            Call SCLdbExecuteDataset(SCLdbQueryType.Reader, tmpDatabase, tmpDBCommand, Nothing)
            Call InsertDeletedAudit()
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Delete", "")
        End Try
    End Sub



#End Region

#Region "Image and Blob"
    ''' <summary>
    ''' Reads a whole file into a byte array suitable for Blob. FileShare.ReadWrite lets it open a
    ''' file that another process holds open for writing. On any error, such as a missing path, it
    ''' logs the error and returns Nothing.
    ''' </summary>
    Public Function ConvertToBinary(ByVal inFilePath As String) As Byte()
        Dim tmpByteArray() As Byte = Nothing
        Try
            Using fs As New FileStream(inFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' ReDim takes the upper bound, hence Length - 1. A 10-byte file gives indices 0 to
                ' 9, and an empty file gives ReDim (-1), an empty array. CInt throws for files
                ' larger than Integer.MaxValue bytes, and the catch turns that into Nothing.
                ReDim tmpByteArray(CInt(fs.Length) - 1)
                fs.Read(tmpByteArray, 0, CInt(fs.Length))
                fs.Close()
            End Using
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Notes: ConvertImagetoBinary", "")
        End Try
        Return tmpByteArray
    End Function

    ''' <summary>
    ''' Returns a stream positioned at the start of the given bytes, for code that reads the content
    ''' back out of Blob.
    ''' </summary>
    Public Function ConvertFromBinary(ByVal inBinaryImage As Byte()) As Stream
        Dim ms As New MemoryStream
        Try
            ' The stream wraps the given array, and writing that array into it leaves the bytes as
            ' they were; Position is then set back to 0 for the reader. On Nothing input the error
            ' is logged and the empty stream made above is returned.
            ms = New MemoryStream(inBinaryImage, True)
            ms.Write(inBinaryImage, 0, inBinaryImage.Length)
            ms.Flush()
            ms.Position = 0
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Notes: ConvertBinarytoImage", "")
        End Try
        Return ms
    End Function
#End Region

#Region "Insert Audit"

    ''' <summary>
    ''' Writes the created audit row for SysRef and the current user. It returns the helper's scalar
    ''' result rather than the output parameter. Errors are logged and rethrown, which is how Insert
    ''' sees them.
    ''' </summary>
    Public Function InsertCreatedAudit() As Integer
        Dim tmpSysRef As Integer = -1
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Audit_Created_Insert"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "Documents_SysRef", DbType.Int32, SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "Users_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddOutParameter(tmpDBCommand, "Sysref", DbType.Int32, 32)
            tmpSysRef = SCLdbExecuteScalar(SCLdbQueryType.Scalar, tmpDatabase, tmpDBCommand)
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Insert Created Audit", "")
            Throw ex
        End Try
        Return tmpSysRef
    End Function
    ''' <summary>
    ''' Records a modification by the current user against SysRef; Update calls it. The returned key
    ''' is read from the output parameter after the call, and errors are logged and rethrown.
    ''' </summary>
    Public Function InsertModifiedAudit() As Integer
        Dim tmpSysRef As Integer = -1
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Audit_Modified_Insert"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "Documents_SysRef", DbType.Int32, SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "Users_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddOutParameter(tmpDBCommand, "Sysref", DbType.Int32, 32)
            SCLdbExecuteScalar(SCLdbQueryType.Scalar, tmpDatabase, tmpDBCommand)
            tmpSysRef = tmpDatabase.GetParameterValue(tmpDBCommand, "SysRef")
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Insert Modified Audit", "")
            Throw ex
        End Try
        Return tmpSysRef
    End Function
    ''' <summary>
    ''' Not called anywhere in this class, so a viewed audit row is written only when a caller
    ''' invokes it directly.
    ''' </summary>
    Public Function InsertViewedAudit() As Integer
        Dim tmpSysRef As Integer = -1
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Audit_Viewed_Insert"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "Documents_SysRef", DbType.Int32, SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "Users_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddOutParameter(tmpDBCommand, "Sysref", DbType.Int32, 32)
            SCLdbExecuteScalar(SCLdbQueryType.Scalar, tmpDatabase, tmpDBCommand)
            tmpSysRef = tmpDatabase.GetParameterValue(tmpDBCommand, "SysRef")
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Insert Viewed Audit", "")
            Throw ex
        End Try
        Return tmpSysRef
    End Function
    ''' <summary>
    ''' inSentBy and inSentTo go only to the audit row. This object's e-mail fields are not changed,
    ''' so a later Update writes back whatever they held before.
    ''' </summary>
    Public Function InsertEMailedAudit(ByVal inSentBy As String, ByVal inSentTo As String) As Integer
        Dim tmpSysRef As Integer = -1
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Audit_EMailed_Insert"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "Documents_SysRef", DbType.Int32, SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "Users_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_SentBy", DbType.String, inSentBy)
            tmpDatabase.AddInParameter(tmpDBCommand, "EMail_SentTo", DbType.String, inSentTo)
            tmpDatabase.AddOutParameter(tmpDBCommand, "Sysref", DbType.Int32, 32)
            SCLdbExecuteScalar(SCLdbQueryType.Scalar, tmpDatabase, tmpDBCommand)
            tmpSysRef = tmpDatabase.GetParameterValue(tmpDBCommand, "SysRef")
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Insert EMailed Audit", "")
            Throw ex
        End Try
        Return tmpSysRef
    End Function
    ''' <summary>
    ''' Like the viewed audit, this is called only from outside this class; the object's printed
    ''' flag, date and user are left untouched.
    ''' </summary>
    Public Function InsertPrintedAudit() As Integer
        Dim tmpSysRef As Integer = -1
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Audit_Printed_Insert"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "Documents_SysRef", DbType.Int32, SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "Users_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddOutParameter(tmpDBCommand, "Sysref", DbType.Int32, 32)
            SCLdbExecuteScalar(SCLdbQueryType.Scalar, tmpDatabase, tmpDBCommand)
            tmpSysRef = tmpDatabase.GetParameterValue(tmpDBCommand, "SysRef")
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Insert Printed Audit", "")
            Throw ex
        End Try
        Return tmpSysRef
    End Function
    ''' <summary>
    ''' Called by Delete after the delete procedure runs. It keys on this object's SysRef, not on
    ''' the value passed to Delete.
    ''' </summary>
    Public Function InsertDeletedAudit() As Integer
        Dim tmpSysRef As Integer = -1
        Try
            Dim tmpDatabase As Database = DatabaseFactory.CreateDatabase(BRIVOBEXImage.Value)
            Dim tmpSQLCount As String = "sp_Documents_Audit_Deleted_Insert"
            Dim tmpDBCommand As DbCommand = tmpDatabase.GetStoredProcCommand(tmpSQLCount)
            tmpDatabase.AddInParameter(tmpDBCommand, "Documents_SysRef", DbType.Int32, SysRef)
            tmpDatabase.AddInParameter(tmpDBCommand, "Users_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            tmpDatabase.AddOutParameter(tmpDBCommand, "Sysref", DbType.Int32, 32)
            SCLdbExecuteScalar(SCLdbQueryType.Scalar, tmpDatabase, tmpDBCommand)
            tmpSysRef = tmpDatabase.GetParameterValue(tmpDBCommand, "SysRef")
        Catch ex As Exception
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "Documents: Insert Deleted Audit", "")
            Throw ex
        End Try
        Return tmpSysRef
    End Function

#End Region

End Class
