' Notes stores one note that is linked to a row in another table through FK_SysRef and
' FK_TableRef, and it can also act as a container whose NotesList gathers the notes for that link.
' The Find methods and Load run stored procedures on the "BRIVOBEXImage" database through
' SCLdbExecuteDataset, then hand each returned row to LoadVars, which fills the fields, looks up
' the user's full name and picks an icon by note type. Insert, Update and Delete send the fields
' back, always stamping the currently logged user rather than the User property. Every database
' and file method logs exceptions with ErrorLogger and swallows them, so callers see default or
' earlier values instead of an error.
Imports RalnoTor

<Serializable()> _
Public Class Notes
    Inherits BRIVOBEXBaseClass
    ''' <summary>
    ''' A value of -1 means the note has not been loaded or inserted yet; Insert replaces it with
    ''' the key the database returns, and Update uses it to pick the row.
    ''' </summary>
    Private mSysRef As Integer = -1
    Private mBlob As Byte()
    Private mBlobText As String = ""
    Private mSummary As String
    Private mNotesRef As String
    Private mFK_SysRef As Integer
    Private mFK_TableRef As String
    Private mUser_SysRef As Integer
    Private mUserName As String
    ''' <summary>
    ''' Exposed as NoteDate and filled from the ValidFrom column in LoadVars.
    ''' </summary>
    Private mValidFrom As Date 'date the user input the Date instance note was inputed (in case of backdating)
    ''' <summary>
    ''' The Find methods add to this list and never clear it, so calling them twice on the same
    ''' instance gives duplicate entries.
    ''' </summary>
    Private mNotesList As New List(Of Notes)
    ''' <summary>
    ''' Set to True only as the final step of LoadVars, so it stays False if any column read before
    ''' it fails.
    ''' </summary>
    Private mLoaded As Boolean

    Public Property SysRef() As Integer
        Get
            Return mSysRef
        End Get
        Set(ByVal Value As Integer)
            mSysRef = Value
        End Set
    End Property

    Public Property Summary() As String
        Get
            Return mSummary
        End Get
        Set(ByVal Value As String)
            mSummary = Value
        End Set
    End Property

    Public Property NotesRef() As String
        Get
            Return mNotesRef
        End Get
        Set(ByVal Value As String)
            mNotesRef = Value
        End Set
    End Property

    Public Property Blob() As Byte()
        Get
            Return mBlob
        End Get
        Set(ByVal Value As Byte())
            mBlob = Value
        End Set
    End Property

    Public Property BlobText() As String
        Get
            Return mBlobText
        End Get
        Set(ByVal Value As String)
            mBlobText = Value
        End Set
    End Property

    Public Property FK_SysRef() As Integer
        Get
            Return mFK_SysRef
        End Get
        Set(ByVal Value As Integer)
            mFK_SysRef = Value
        End Set
    End Property

    Public Property FK_tableRef() As String
        Get
            Return mFK_TableRef
        End Get
        Set(ByVal Value As String)
            mFK_TableRef = Value
        End Set
    End Property


    Public Property NoteDate() As Date
        Get
            Return mValidFrom
        End Get
        Set(ByVal Value As Date)
            mValidFrom = Value
        End Set
    End Property

    Public Property User() As Integer
        Get
            Return mUser_SysRef
        End Get
        Set(ByVal Value As Integer)
            mUser_SysRef = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property


    Public Property NotesList() As List(Of Notes)
        Get
            Return mNotesList
        End Get
        Set(ByVal Value As List(Of Notes))
            mNotesList = Value
        End Set
    End Property

    Public Property Loaded() As Boolean
        Get
            Return mLoaded
        End Get
        Set(ByVal Value As Boolean)
            mLoaded = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the icon bytes LoadVars reads from the Resources folder; stays Nothing when NotesRef
    ''' matches no known type or the icon file is missing.
    ''' </summary>
    Public Property FileTypeImage As Byte() = Nothing

    ''' <summary>
    ''' Sets the "nothing loaded" defaults: -1 for both keys and empty strings for the text fields;
    ''' UserName and NoteDate keep their type defaults.
    ''' </summary>
    Public Sub New()
        mSysRef = -1
        mSummary = ""
        mFK_SysRef = -1
        mFK_TableRef = ""
        mNotesRef = ""
        mBlob = Nothing
        mBlobText = ""
        mLoaded = False
    End Sub

    ''' <summary>
    ''' Fills NotesList with the notes for the given link and does not load this instance's own
    ''' fields, so SysRef stays -1 and Summary stays Nothing here, because the parameterless
    ''' constructor is not called.
    ''' </summary>
    Public Sub New(ByVal inFkSysref As Integer, ByVal inFKTableRef As String, Optional ByVal inLoadHistory As Boolean = False)

        If inLoadHistory = True Then
            Me.FindHistorybyFkRef(inFkSysref, inFKTableRef)
        Else
            Me.FindbyFkRef(inFkSysref, inFKTableRef)
        End If

    End Sub
    ''' <summary>
    ''' inValidDate is not used; each returned row becomes a new Notes object in NotesList, and an
    ''' empty result leaves the list unchanged.
    ''' </summary>
    Public Sub FindbyFkRef(ByVal inFkSysref As Integer, ByVal inFKTableRef As String, Optional ByVal inValidDate As Date = Nothing)
        'returns ALL notes for a given FKsysref and table name
        Try
            Dim vDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim vCmd As System.Data.Common.DbCommand
            Dim vSQL As String
            Dim vDs As System.Data.DataSet
            Dim vDr As System.Data.DataRow

            vDb = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase("BRIVOBEXImage")
            vSQL = "sp_Notes_Load_forFK"
            vCmd = vDb.GetStoredProcCommand(vSQL)
            vDb.AddInParameter(vCmd, "FK_SysRef", DbType.Int32, inFkSysref)
            vDb.AddInParameter(vCmd, "FK_TableRef", DbType.String, inFKTableRef)
            vCmd.CommandTimeout = 240
            vDs = Me.SCLdbExecuteDataset(BRIVOBEXDbQueryType.Select_None_Parameterized, vDb, vCmd, Nothing)
            If vDs.Tables.Count > 0 Then
                If vDs.Tables(0).Rows.Count > 0 Then
                    For Each vDr In vDs.Tables(0).Rows
                        Dim vNote As New Notes
                        ' The Date.Now argument has no effect, because LoadVars does not read its
                        ' date parameter.
                        vNote.LoadVars(vDr, Date.Now)
                        mNotesList.Add(vNote)
                        ' This only releases the local variable; the list still holds the note.
                        vNote = Nothing
                    Next
                End If
            End If
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: FindbyFkRef", "")
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as FindbyFkRef, but calls the history procedure, so NotesList gets
    ''' whatever history rows it returns for the link.
    ''' </summary>
    Public Sub FindHistorybyFkRef(ByVal inFkSysref As Integer, ByVal inFKTableRef As String, Optional ByVal inValidDate As Date = Nothing)
        'returns ALL notes for a given FKsysref and table name
        Try
            Dim vDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim vCmd As System.Data.Common.DbCommand
            Dim vSQL As String
            Dim vDs As System.Data.DataSet
            Dim vDr As System.Data.DataRow

            vDb = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase("BRIVOBEXImage")
            vSQL = "sp_Notes_Load_HistoryforFK"
            vCmd = vDb.GetStoredProcCommand(vSQL)
            vDb.AddInParameter(vCmd, "FK_SysRef", DbType.Int32, inFkSysref)
            vDb.AddInParameter(vCmd, "FK_TableRef", DbType.String, inFKTableRef)
            vCmd.CommandTimeout = 240
            vDs = Me.SCLdbExecuteDataset(BRIVOBEXDbQueryType.Select_None_Parameterized, vDb, vCmd, Nothing)
            If vDs.Tables.Count > 0 Then
                If vDs.Tables(0).Rows.Count > 0 Then
                    For Each vDr In vDs.Tables(0).Rows
                        Dim vNote As New Notes
                        vNote.LoadVars(vDr, Date.Now)
                        mNotesList.Add(vNote)
                        vNote = Nothing
                    Next
                End If
            End If
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: FindbyFkRef", "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same procedure as FindbyFkRef, but copies only the first returned row into this
    ''' instance; if there are no rows, the instance keeps its current values.
    ''' </summary>
    Public Sub FindSinglebyFkRef(ByVal inFkSysref As Integer, ByVal inFKTableRef As String, Optional ByVal inValidDate As Date = Nothing)
        'returns a SINGLE note for a given FKsysref and table name
        Try
            Dim vDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim vCmd As System.Data.Common.DbCommand
            Dim vSQL As String
            Dim vDs As System.Data.DataSet
            Dim vDr As System.Data.DataRow

            vDb = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase("BRIVOBEXImage")
            vSQL = "sp_Notes_Load_forFK"
            vCmd = vDb.GetStoredProcCommand(vSQL)
            vDb.AddInParameter(vCmd, "FK_SysRef", DbType.Int32, inFkSysref)
            vDb.AddInParameter(vCmd, "FK_TableRef", DbType.String, inFKTableRef)
            vCmd.CommandTimeout = 240
            vDs = Me.SCLdbExecuteDataset(BRIVOBEXDbQueryType.Select_None_Parameterized, vDb, vCmd, Nothing)
            If vDs.Tables.Count > 0 Then
                If vDs.Tables(0).Rows.Count > 0 Then
                    vDr = vDs.Tables(0).Rows(0)
                    Me.LoadVars(vDr, inValidDate)
                End If
            End If
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: FindSinglebyFkRef", "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a row was found and loaded. With no row the function falls through
    ''' and returns the Boolean default, False, which is also what an exception gives.
    ''' </summary>
    Public Function Load(ByVal inSysRef As Integer, Optional ByVal inValidDate As Date = Nothing) As Boolean
        Try
            Dim vDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim vCmd As System.Data.Common.DbCommand
            Dim vSQL As String
            Dim vDs As System.Data.DataSet
            Dim vDr As System.Data.DataRow

            vDb = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase("BRIVOBEXImage")
            vSQL = "sp_Notes_Load"
            vCmd = vDb.GetStoredProcCommand(vSQL)
            vDb.AddInParameter(vCmd, "SysRef", DbType.Int32, inSysRef)
            ' An omitted Date parameter holds Date's default value, so this comparison is True
            ' when the caller passes no date, and the procedure then gets DBNull instead of a
            ' date.
            If inValidDate = Nothing Then
                vDb.AddInParameter(vCmd, "ValidDate", DbType.DateTime, System.DBNull.Value)
            Else
                vDb.AddInParameter(vCmd, "ValidDate", DbType.DateTime, inValidDate)
            End If
            vCmd.CommandTimeout = 240
            vDs = Me.SCLdbExecuteDataset(BRIVOBEXDbQueryType.Select_None_Parameterized, vDb, vCmd, Nothing)
            If vDs.Tables.Count > 0 Then
                If vDs.Tables(0).Rows.Count > 0 Then
                    vDr = vDs.Tables(0).Rows(0)
                    Me.LoadVars(vDr, inValidDate)
                    Return True

                End If
            End If
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: load", "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies one result row into the properties; of the text columns, only BlobText is checked for
    ''' DBNull, which becomes "". The inValidDate parameter is not read.
    ''' </summary>
    Public Sub LoadVars(ByVal tmpRow As DataRow, Optional ByVal inValidDate As Date = Nothing)
        Me.SysRef = tmpRow.Item("Sysref")
        Me.Summary = tmpRow.Item("Summary")
        Me.NotesRef = tmpRow.Item("NotesRef")
        Me.Blob = CType(tmpRow.Item("Blob"), Byte())
        Me.BlobText = IIf(tmpRow.Item("BlobText") Is System.DBNull.Value, "", tmpRow.Item("BlobText"))
        Me.FK_SysRef = tmpRow.Item("FK_Sysref")
        Me.FK_tableRef = tmpRow.Item("FK_TableRef")
        Me.User = tmpRow.Item("User_SysRef")
        ' The stored value is only a user key, so the display name is looked up separately for
        ' each loaded note.
        Me.UserName = RalnoTor.User.GetFullName(Me.User, Nothing)
        Me.NoteDate = tmpRow.Item("ValidFrom")

        Dim strType As String = ""
        ' The note type is trimmed and upper-cased before matching, so " pdf " becomes "PDF" and
        ' selects Pdf.png; any other value leaves strType empty and skips the icon load.
        Select Case Me.NotesRef.Trim.ToUpper
            Case "TEXT"
                strType = "text.gif"
            Case "IMAGE"
                strType = "image.png"
            Case "PATH"
                strType = "path.gif"
            Case "PDF"
                strType = "Pdf.png"
        End Select
        If strType <> "" Then
            ' The icon path is built from the application's startup folder plus "\Resources\"; if
            ' the file is missing, FileTypeImage keeps its earlier value.
            If System.IO.File.Exists(Windows.Forms.Application.StartupPath & "\Resources\" & strType) Then
                Me.FileTypeImage = System.IO.File.ReadAllBytes(Windows.Forms.Application.StartupPath & "\Resources\" & strType)
            End If
        End If


        Me.Loaded = True

    End Sub
    ''' <summary>
    ''' Returns the new key on success. If anything throws, it returns the SysRef held before the
    ''' call, which is -1 for a note that was never saved.
    ''' </summary>
    Public Function Insert() As Integer
        Try
            Dim vDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim vCmd As System.Data.Common.DbCommand
            Dim vSQL As String

            vDb = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase("BRIVOBEXImage")
            vSQL = "sp_Notes_Insert"
            vCmd = vDb.GetStoredProcCommand(vSQL)
            vDb.AddInParameter(vCmd, "Summary", DbType.String, Me.Summary)
            vDb.AddInParameter(vCmd, "NotesRef", DbType.String, Me.NotesRef)
            vDb.AddInParameter(vCmd, "Blob", DbType.Binary, Me.Blob)
            vDb.AddInParameter(vCmd, "BlobText", DbType.String, Me.BlobText)
            vDb.AddInParameter(vCmd, "FK_Sysref", DbType.Int32, Me.FK_SysRef)
            vDb.AddInParameter(vCmd, "FK_TableRef", DbType.String, Me.FK_tableRef)
            ' The author is always the current logged-in user; the User property set on this
            ' object is not sent.
            vDb.AddInParameter(vCmd, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            ' The procedure returns the new key through this output parameter, not through the
            ' scalar result.
            vDb.AddOutParameter(vCmd, "Sysref", DbType.Int32, 32)
            vCmd.CommandTimeout = 240
            Me.SCLdbExecuteScalar(BRIVOBEXDbQueryType.Insert_Parameterized, vDb, vCmd)
            ' Storing the returned key means a later Update on this same object targets the row
            ' just inserted.
            mSysRef = vDb.GetParameterValue(vCmd, "SysRef")
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: Insert", "")
        End Try
        Return Me.SysRef
    End Function
    ''' <summary>
    ''' Saves all editable fields to the row whose key is mSysRef and returns that key unchanged,
    ''' whether the save worked or failed.
    ''' </summary>
    Public Function Update() As Integer
        Try
            Dim vDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim vCmd As System.Data.Common.DbCommand
            Dim vSQL As String

            vDb = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase("BRIVOBEXImage")
            vSQL = "sp_Notes_Update"
            vCmd = vDb.GetStoredProcCommand(vSQL)
            vDb.AddInParameter(vCmd, "Sysref", DbType.Int32, mSysRef)
            vDb.AddInParameter(vCmd, "Summary", DbType.String, Me.Summary)
            vDb.AddInParameter(vCmd, "NotesRef", DbType.String, Me.NotesRef)
            vDb.AddInParameter(vCmd, "Blob", DbType.Binary, Me.Blob)
            vDb.AddInParameter(vCmd, "BlobText", DbType.String, Me.BlobText)
            vDb.AddInParameter(vCmd, "FK_Sysref", DbType.Int32, Me.FK_SysRef)
            vDb.AddInParameter(vCmd, "FK_TableRef", DbType.String, Me.FK_tableRef)
            vDb.AddInParameter(vCmd, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            vCmd.CommandTimeout = 240
            Me.SCLdbExecuteNonQuery(BRIVOBEXDbQueryType.Update_Parameterized, vDb, vCmd)
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: Update", "")
        End Try
        Return Me.SysRef
    End Function
    ''' <summary>
    ''' Deletes the row whose key is passed in, not this instance's SysRef, and passes the current
    ''' user to the procedure; the dataset the call returns is discarded.
    ''' </summary>
    Public Sub Delete(ByVal inSysRef As Integer)
        Try
            Dim vDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim vCmd As System.Data.Common.DbCommand
            Dim vSQL As String

            vDb = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase("BRIVOBEXImage")
            vSQL = "sp_Notes_Delete"
            vCmd = vDb.GetStoredProcCommand(vSQL)
            vDb.AddInParameter(vCmd, "SysRef", DbType.Int32, inSysRef)
            vDb.AddInParameter(vCmd, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            vCmd.CommandTimeout = 240
            Me.SCLdbExecuteDataset(BRIVOBEXDbQueryType.Select_None_Parameterized, vDb, vCmd, Nothing)
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: Delete", "")
        End Try

    End Sub
    ''' <summary>
    ''' Reads the whole file into a byte array sized from the stream length. For example, a
    ''' 1,024-byte file gives ReDim upper bound 1023, which is 1,024 elements. Returns Nothing if
    ''' opening or reading fails.
    ''' </summary>
    Public Function ConvertImagetoBinary(ByVal inFilePath As String) As Byte()
        Dim vBinaryImage As Byte() = Nothing
        Try
            Dim vStream As System.IO.FileStream
            ' FileShare.ReadWrite lets the file be read even while another process has it open for
            ' writing.
            vStream = New System.IO.FileStream(inFilePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            ReDim vBinaryImage(CInt(vStream.Length) - 1)
            vStream.Read(vBinaryImage, 0, CInt(vStream.Length))
            vStream.Close()
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: ConvertImagetoBinary", "")
        End Try
        Return vBinaryImage
    End Function

    ''' <summary>
    ''' Wraps the bytes in a writable MemoryStream over that same array, writes the bytes onto
    ''' themselves and rewinds to position 0, so the caller reads the content from the start. If
    ''' anything throws, for example when the input is Nothing, the empty stream created on the next
    ''' line is returned instead.
    ''' </summary>
    Public Function ConvertBinarytoImage(ByVal inBinaryImage As Byte()) As IO.Stream
        Dim vStrem As New System.IO.MemoryStream
        Try
            vStrem = New System.IO.MemoryStream(inBinaryImage, True)
            vStrem.Write(inBinaryImage, 0, inBinaryImage.Length)
            vStrem.Flush()
            vStrem.Position = 0
        Catch ex As Exception
            Dim vErrors As New ErrorLogger
            vErrors.ErrorLog(ex, "Notes: ConvertBinarytoImage", "")
        End Try
        Return vStrem
    End Function


End Class
