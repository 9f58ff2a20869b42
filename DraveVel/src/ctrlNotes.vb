' A user control that lists, in a grid, the notes attached to one record given by a numeric key
' and a table name, and opens note forms to view, edit or add them. RefreshNotes, or setting the
' key properties and then calling mLoad, builds a fresh Notes object. InitGrdNotes then binds its
' NotesList and shows a fixed set of columns. mLoad also appends a note count to the parent form's
' title, keeping the first title it saw in origFormText so repeated loads don't stack suffixes.
' isShowingHistory records the mode of the last load so that refresh and viewing keep it.
Imports RalnoTor
Imports Infragistics.Win

Public Class ctrlNotes
  Private objNotes As New Notes
  Private mSysref As Integer
  Private mFK_SysRef As Integer
  Private mFK_TableRef As String
  ''' <summary>
  ''' Defaults to an empty string because the NoteType getter calls Trim, which would throw on
  ''' Nothing.
  ''' </summary>
  Private mNoteType As String = ""
  ''' <summary>
  ''' Parent form title without the note-count suffix; captured on the first load that finds notes
  ''' and reused after that.
  ''' </summary>
  Private origFormText As String

  Public isShowingHistory As Boolean = False

  Private mAdditionalPrintingInfo As String = ""

  Public Property FK_SysRef() As Integer
    Get
      Return mFK_SysRef
    End Get
    Set(ByVal value As Integer)
      mFK_SysRef = value
    End Set
  End Property
  Public Property FK_TableRef() As String
    Get
      Return mFK_TableRef
    End Get
    Set(ByVal value As String)
      mFK_TableRef = value
    End Set
  End Property
  Public Property NoteType() As String
    Get
      Return mNoteType.Trim
    End Get
    Set(ByVal value As String)
      ' Stored trimmed and upper-cased, so " memo " becomes "MEMO"; btnNew_Click passes this value
      ' to each new note form.
      mNoteType = value.Trim.ToUpper
    End Set
  End Property

  Public Property AdditionalPrintingInfo() As String
    Get
      Return mAdditionalPrintingInfo
    End Get
    Set(ByVal value As String)
      mAdditionalPrintingInfo = value
    End Set
  End Property

  Public Sub ChangeStatus(ByVal inMode As ObjectStatus)
    Try
      ' The cast fails when the control is not hosted on an BRIVOBEXBaseForm; the exception is
      ' swallowed, so the call then does nothing.
      CType(ParentForm, BRIVOBEXBaseForm).ChangeControlMode(Me, inMode, False)
    Catch ex As Exception

    End Try

  End Sub

  Public Sub mLoad(Optional ByVal inShowHistory As Boolean = False)

    Try

      ' objNotes is always replaced, so a key of zero or less leaves a parameterless Notes rather
      ' than the previous record's notes.
      objNotes = New Notes
      If mFK_SysRef > 0 Then
        objNotes = New Notes(mFK_SysRef, mFK_TableRef, inShowHistory)
      End If
      Me.isShowingHistory = inShowHistory
      Dim isOK As Boolean = True
      ' A binding failure only clears isOK, which stops the title update below; the rest of the
      ' load still runs.
      Try
        If objNotes.NotesList.Count > 0 Then
          InitGrdNotes()
        Else
          grdNotes.DataSource = Nothing
        End If

      Catch ex As Exception
        isOK = False

      End Try
      ' The title changes only when binding succeeded, SysRef is not negative and at least one
      ' note exists.
      If isOK AndAlso (objNotes.SysRef > -1 And objNotes.NotesList.Count > 0) Then

        'down below original code for alerting about notes


        origFormText = IIf(origFormText = "", ParentForm.Text.Trim(), origFormText)
        If objNotes.NotesList.Count = 1 Then
          ' The first letter of the table name stays as given and the rest is lower-cased:
          ' "CLIENT" with one note gives "This Client has a Note", and with three notes the next
          ' branch gives "This Client has 3 Notes".
          Me.ParentForm.Text = origFormText & "                                      This " & Mid(Me.mFK_TableRef, 1, 1) & Mid(Me.mFK_TableRef, 2).ToLower & " has a Note"
        Else
          Me.ParentForm.Text = origFormText & "                                      This " & Mid(Me.mFK_TableRef, 1, 1) & Mid(Me.mFK_TableRef, 2).ToLower & " has " & objNotes.NotesList.Count.ToString & " Notes"
        End If
      End If

    Catch ex As Exception
      Dim objErrorHandler As New ErrorLogger
      objErrorHandler.ErrorLog(ex, "Notes: Load", "")
    End Try
  End Sub

  ''' <summary>
  ''' Call to update the list of Notes based on FK References
  ''' </summary>

  Public Sub UpdateUI()


    ' Rebinds the current objNotes without reloading from the key.
    InitGrdNotes()
  End Sub

  Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click


    If Not grdNotes.Grid.ActiveRow Is Nothing Then

      Dim noteSysRef As Integer = CType(grdNotes.Grid.ActiveRow.Cells("Sysref").Value, Integer)
      Try


        If MessageBox.Show("Are you sure you want to delete the '" & grdNotes.Grid.ActiveRow.Cells("Notesref").Value.ToString.Trim & "' entry?" & vbCr & vbCr & grdNotes.Grid.ActiveRow.Cells("Summary").Value.ToString.Trim, "Confirm record Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          objNotes.Delete(noteSysRef)
          ' After a successful delete the reload uses the default, non-history mode; the failure
          ' path keeps the current mode.
          mLoad()
        End If
      Catch ex As Exception
        Dim objErrorHandler As New ErrorLogger
        objErrorHandler.ErrorLog(ex, "Notes: Delete", "")
        MessageBox.Show("The note could not be deleted." & vbCr & vbCr & ex.Message, "Delete Note", MessageBoxButtons.OK, MessageBoxIcon.Error)
        mLoad(Me.isShowingHistory)
      End Try
    End If

  End Sub

  Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
    ViewEdit(ObjectStatus.OS_EDITING)

  End Sub

  Private Sub ViewEdit(ByVal inOpenStatus As ObjectStatus)

    If Not grdNotes.Grid.ActiveRow Is Nothing Then
      Dim objNewFrmNotes As frmNotes

      Dim noteSysRef As Integer = CType(grdNotes.Grid.ActiveRow.Cells("Sysref").Value, Integer)
      If isShowingHistory Then
        ' In history mode the row's NoteDate plus one second is passed on, so 10:15:00 becomes
        ' 10:15:01; otherwise Nothing is passed.
        Dim noteDate As Date = CDate(grdNotes.Grid.ActiveRow.Cells("NoteDate").Value)
        objNewFrmNotes = New frmNotes(noteSysRef, inOpenStatus, noteDate.AddSeconds(1), Me, AdditionalPrintingInfo)
      Else
        objNewFrmNotes = New frmNotes(noteSysRef, inOpenStatus, Nothing, Me, AdditionalPrintingInfo)
      End If

      ' Errors from setting MdiParent or showing the form are swallowed, so with no parent form
      ' the note form does not open and no message appears.
      Try
        objNewFrmNotes.MdiParent = Me.ParentForm.MdiParent
        objNewFrmNotes.Show()
      Catch ex As Exception

      End Try

    End If
  End Sub
  Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

    ' A new note takes the current key, table, stored note type and printing info, with an empty
    ' string as its third argument.
    Dim objNewFrmNotes As New frmNotes(mFK_SysRef, mFK_TableRef, "", mNoteType, Me, mAdditionalPrintingInfo)
    Try
      objNewFrmNotes.MdiParent = Me.ParentForm.MdiParent
      objNewFrmNotes.Show()
    Catch ex As Exception

    End Try

  End Sub
  ''' <summary>
  ''' Sets both keys before mLoad, which reads them to build the Notes object.
  ''' </summary>
  Public Sub RefreshNotes(ByVal inFKSysRef As Integer, ByVal inTableRef As String, Optional ByVal inShowHistory As Boolean = False)
    mFK_SysRef = inFKSysRef
    mFK_TableRef = inTableRef
    mLoad(inShowHistory)
  End Sub

  Private Sub txtAddress_ReadOnlyChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

  End Sub

  Public Sub InitGrdNotes()

    grdNotes.DataSource = Nothing
    ' When NotesList is Nothing the grid stays empty, but the row-select and autosize settings
    ' below still apply.
    If Not objNotes.NotesList Is Nothing Then
      grdNotes.DataSource = objNotes.NotesList
      With grdNotes.Grid
        Dim intBandIndex As Integer
        Dim intColumnIndex As Integer
        ' Hides every column in every band and hides all child bands. Band 0 then shows only the
        ' five named columns, placed at positions 0 to 4. Those names must match the bound items'
        ' properties.
        For intBandIndex = 0 To (.DisplayLayout.Bands.Count - 1)


          For intColumnIndex = 0 To (.DisplayLayout.Bands(intBandIndex).Columns.Count - 1)
            .DisplayLayout.Bands(intBandIndex).Columns(intColumnIndex).Hidden = True
          Next

          If intBandIndex > 0 Then
            .DisplayLayout.Bands(intBandIndex).Hidden = True
          End If
        Next

      End With
      If grdNotes.Grid.DisplayLayout.Bands.Count > 0 Then
        With grdNotes.Grid.DisplayLayout.Bands(0)
          If .Columns.Count > 0 Then
            .Columns("FileTypeImage").Hidden = False
            .Columns("FileTypeImage").Header.Caption = ""
            .Columns("FileTypeImage").Style = UltraWinGrid.ColumnStyle.Image
            .Columns("FileTypeImage").Header.VisiblePosition = 0
            .Columns("FileTypeImage").MinWidth = 20
            .Columns("FileTypeImage").MaxWidth = 20

            .Columns("NotesRef").Hidden = False
            .Columns("NotesRef").Header.Caption = "Type"
            .Columns("NotesRef").Header.VisiblePosition = 1
            .Columns("NotesRef").Width = 20


            .Columns("Summary").Hidden = False
            .Columns("Summary").Header.Caption = "Summary"
            .Columns("Summary").Header.VisiblePosition = 2

            .Columns("NoteDate").Hidden = False
            .Columns("NoteDate").Header.Caption = "Date Modified"
            .Columns("NoteDate").Format = "G"
            .Columns("NoteDate").Header.VisiblePosition = 3
            .Columns("NoteDate").Width = 30

            .Columns("UserName").Hidden = False
            .Columns("UserName").Header.Caption = "User"
            .Columns("UserName").Header.VisiblePosition = 4
            .Columns("UserName").Width = 15

          End If
        End With
      End If


    End If
    ' A click selects the whole row, so ActiveRow gives Delete and Edit a complete note.
    grdNotes.Grid.DisplayLayout.Override.CellClickAction = UltraWinGrid.CellClickAction.RowSelect

    grdNotes.Grid.DisplayLayout.Override.SelectTypeCell = UltraWinGrid.SelectType.Default
    grdNotes.PerformColumnAutoResize(UltraWinGrid.PerformAutoSizeType.VisibleRows, False)
  End Sub

  Private Sub grdNotes_BRIVOBEXGridDoubleClick(ByVal GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal GridCell As Infragistics.Win.UltraWinGrid.UltraGridCell, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdNotes.BRIVOBEXGridDoubleClick
    ' Double-click follows the Edit button: it opens the note for editing when that button is
    ' enabled and for browsing when it is not.
    If btnEdit.Enabled Then
      ViewEdit(ObjectStatus.OS_EDITING)

    Else
      ViewEdit(ObjectStatus.OS_BROWSING)

    End If
  End Sub

  Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
    ' Reloads in the current history mode.
    mLoad(Me.isShowingHistory)

  End Sub
End Class
