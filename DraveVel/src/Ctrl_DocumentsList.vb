' Lists the documents attached to one record, keyed by a table reference and a record number, in a
' grid, and lets the user open, add or delete them. mLoad stores the key, sets the button states
' from the deleted-view flag and role rights, then calls InitGrdDocumentsList.
' InitGrdDocumentsList rebuilds the document collection and the grid layout. Double-clicking a row
' or pressing Add opens a Form_WordEditor in the host form's MDI parent, passing this control. The
' key fields and _ShowingDeleted are shared by every handler, so mLoad must run before any of them
' acts on the right record.
#Region "Imports"
Imports Infragistics.Win.UltraWinGrid
Imports RalnoTor
#End Region

Public Class Ctrl_DocumentsList
#Region "Properties"
#End Region

#Region "Global Variables"
    ''' <summary>
    ''' Replaced on every grid reload; it holds the list the grid is bound to.
    ''' </summary>
    Dim objDocuments As New BRIVOBEXDocuments
    ''' <summary>
    ''' Together with _FK_SysRef, keeps its default until mLoad runs; the handlers pass both to the
    ''' editor as they stand.
    ''' </summary>
    Dim _FK_TableRef As String = ""
    Dim _FK_SysRef As Integer = -1
    ''' <summary>
    ''' Set only by the parameterised constructor; it controls read-only buttons, the column
    ''' captions and the status used when opening a document.
    ''' </summary>
    Dim _ShowingDeleted As Boolean = False
#End Region

#Region "New/Load"

    ''' <summary>
    ''' The designer constructor does not call mLoad, so the caller must call mLoad before the grid
    ''' shows any documents.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Sub New(ByVal inFK_TableRef As String, ByVal inFK_SysRef As Integer, Optional ByVal inDeleted As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _ShowingDeleted = inDeleted
        ' _ShowingDeleted is assigned first because mLoad reads it for both the buttons and the
        ' grid.
        mLoad(inFK_TableRef, inFK_SysRef)

    End Sub

    Sub mLoad(ByVal inFK_TableRef As String, ByVal inFK_SysRef As Integer)

        _FK_TableRef = inFK_TableRef
        _FK_SysRef = inFK_SysRef

        ' In deleted view, Add and Delete are both disabled; otherwise only Delete follows the
        ' role right, and Add keeps its designer state.
        If _ShowingDeleted = True Then
            btnDelete.Enabled = False
            btnAddFile.Enabled = False
        Else
            btnDelete.Enabled = BRIVOBEXBaseForm.GetRoleRights("Root", "BRIVOBEXDocumentDelete", "Delete Documents", True, False)
        End If
        InitGrdDocumentsList()

    End Sub
#End Region

#Region "Methods"
#End Region

#Region "Functions"
    Sub InitGrdDocumentsList()

        ' Unbinding first means old rows do not remain when the new list is empty.
        grdDocuments.DataSource = Nothing
        objDocuments = New BRIVOBEXDocuments(_FK_TableRef, _FK_SysRef, _ShowingDeleted)

        ' With an empty list the grid stays unbound, and only the selection and resize settings
        ' below apply.
        If objDocuments.DocumentsList.Count > 0 Then

            grdDocuments.DataSource = objDocuments.DocumentsList

            With grdDocuments.Grid
                ' Every column in every band is hidden, and every band after band 0 is hidden too;
                ' band 0's chosen columns are then unhidden. For example, with bands 0 and 1, band
                ' 1 disappears entirely.
                For band As Integer = 0 To .DisplayLayout.Bands.Count - 1
                    For col As Integer = 0 To .DisplayLayout.Bands(band).Columns.Count - 1
                        .DisplayLayout.Bands(band).Columns(col).Hidden = True
                    Next
                    If band > 0 Then .DisplayLayout.Bands(band).Hidden = True
                Next
            End With

            If grdDocuments.Grid.DisplayLayout.Bands.Count > 0 Then

                With grdDocuments.Grid.DisplayLayout.Bands(0)
                    .Columns("FileTypeImage").Hidden = False
                    .Columns("FileTypeImage").Header.Caption = ""
                    .Columns("FileTypeImage").Style = ColumnStyle.Image
                    .Columns("FileTypeImage").Header.VisiblePosition = 0
                    .Columns("FileTypeImage").MinWidth = 20
                    .Columns("FileTypeImage").MaxWidth = 20

                    .Columns("FileExtension").Hidden = False
                    .Columns("FileExtension").Header.Caption = "Type"
                    .Columns("FileExtension").Header.VisiblePosition = 1

                    .Columns("Summary").Hidden = False
                    .Columns("Summary").Header.Caption = "Summary"
                    .Columns("Summary").Header.VisiblePosition = 2

                    .Columns("DateCreated").Hidden = False
                    .Columns("DateCreated").Header.Caption = "Created"
                    ' "G" shows the general date with long time.
                    .Columns("DateCreated").Format = "G"
                    .Columns("DateCreated").Header.VisiblePosition = 3

                    .Columns("CreatedUserName").Hidden = False
                    .Columns("CreatedUserName").Header.Caption = "Created By"
                    .Columns("CreatedUserName").Header.VisiblePosition = 4

                    ' The same modified date and user columns are relabelled Deleted and Deleted
                    ' By when viewing deleted documents.
                    If _ShowingDeleted Then
                        .Columns("DateModified").Hidden = False
                        .Columns("DateModified").Header.Caption = "Deleted"
                        .Columns("DateModified").Format = "G"
                        .Columns("DateModified").Header.VisiblePosition = 5

                        .Columns("ModifiedUserName").Hidden = False
                        .Columns("ModifiedUserName").Header.Caption = "Deleted By"
                        .Columns("ModifiedUserName").Header.VisiblePosition = 6
                    Else

                        .Columns("DateModified").Hidden = False
                        .Columns("DateModified").Header.Caption = "Modified"
                        .Columns("DateModified").Format = "G"
                        .Columns("DateModified").Header.VisiblePosition = 5

                        .Columns("ModifiedUserName").Hidden = False
                        .Columns("ModifiedUserName").Header.Caption = "Modified By"
                        .Columns("ModifiedUserName").Header.VisiblePosition = 6
                    End If


                End With
            End If

        End If

        ' Clicking selects the whole row, so the ActiveRow read in the delete handler is the
        ' clicked row.
        grdDocuments.Grid.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
        grdDocuments.Grid.DisplayLayout.Override.SelectTypeCell = SelectType.Default

        grdDocuments.PerformColumnAutoResize(PerformAutoSizeType.VisibleRows, False)

    End Sub

#End Region

#Region "Subs"
    Private Sub grdDocuments_BRIVOBEXGridDoubleClick(ByVal GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal GridCell As Infragistics.Win.UltraWinGrid.UltraGridCell, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdDocuments.BRIVOBEXGridDoubleClick
        If Not GridRow Is Nothing Then

            Dim intsysref As Integer = CInt(GridRow.Cells("Sysref").Value)
            ' Runs the editor in deleted mode when this control is in that view.
            Dim frm As New Form_WordEditor(_FK_TableRef, _FK_SysRef, -1, False, "", Me, _ShowingDeleted)

            If _ShowingDeleted Then
                frm.OpenDoc(intsysref, ObjectStatus.Deleted, _ShowingDeleted)
            Else
                frm.OpenDoc(intsysref, ObjectStatus.EditingOrBrowsing, _ShowingDeleted)
            End If

            ' Requires this control to sit on a form, or ParentForm is Nothing and this line
            ' throws.
            frm.MdiParent = Me.ParentForm.MdiParent
            frm.Show()
        End If
    End Sub

    Private Sub btnAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFile.Click
        ' Opens the editor with no document and the deleted flag fixed at False.
        Dim frm As New Form_WordEditor(_FK_TableRef, _FK_SysRef, -1, False, "", Me, False)
        frm.MdiParent = Me.ParentForm.MdiParent
        frm.Show()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If Not grdDocuments.Grid.ActiveRow Is Nothing Then
            Dim objDocument As BRIVOBEXDocuments
            Dim DocumentSysref As Integer = CInt(grdDocuments.Grid.ActiveRow.Cells("Sysref").Value)

            ' Loads the single document by its Sysref so its summary can appear in the
            ' confirmation text.
            objDocument = New BRIVOBEXDocuments(DocumentSysref, False)

            If MessageBox.Show("Are you sure you want to delete this Document?" & Chr(13) & Chr(10) & objDocument.Summary.Trim, "Delete Document?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                objDocument.Delete(DocumentSysref)
                ' Reloads the list so the grid reflects the deletion.
                InitGrdDocumentsList()
            End If
        End If

    End Sub
#End Region


End Class
