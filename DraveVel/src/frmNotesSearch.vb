' Lets a user search note history rows valid at the current server time by text in the note body,
' the summary or both, optionally narrowed to one note type, and lists the matches in a grid. The
' constructor fills both combos; the type combo holds either every distinct stored type with "All"
' first, or only the type passed in. Search builds a SQL string from the two combos and the filter
' box, loads rows through GetList2, wraps each row in a Notes object and shows six chosen columns.
' Double-clicking either opens the note text in a viewer, or opens a frmNotes detail window or a
' new instance of the form type given to the constructor.
Imports RalnoTor.BRIVOBEXBaseClass
Public Class frmNotesSearch
    ''' <summary>
    ''' An empty value makes the type combo offer every stored type plus "All"; any other value
    ''' locks the combo to that single type.
    ''' </summary>
    Private _NoteType As String = "" 'Notes Type like CLIENT, CUSTOMFIELDS etc
    ''' <summary>
    ''' Only this form's type is used: a double-click builds a new instance of the same type rather
    ''' than showing this object.
    ''' </summary>
    Private _DoubleClick_OpenForm As Form = Nothing
    Public Sub New(Optional ByVal inNoteType As String = "", Optional ByVal inDoubleClick_OpenForm As Form = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _NoteType = inNoteType
        _DoubleClick_OpenForm = inDoubleClick_OpenForm
        Call initNoteTypeCombo()
        Call initFilterTypeCombo()
    End Sub
    Private Sub initNoteTypeCombo()
        Dim dt As New DataTable
        ' "All" is inserted at index 0 so that SelectedIndex = 0 picks it by default; btnSearch
        ' skips the type clause when the selected value upper-cases to "ALL".
        If _NoteType = "" Then 'Initiate All Note Type
            Dim sql As String = "Select distinct FK_TableRef From Notes Order by FK_TableRef"
            dt = RalnoTor.BRIVOBEXBaseClass.GetList2(sql)
            Dim dr As DataRow = dt.NewRow()
            dr("FK_TableRef") = "All"
            dt.Rows.InsertAt(dr, 0)         'always keep 'All' at 0th index
        Else 'Initiate Note of Specific Type
            ' The hand-built table reuses the column name FK_TableRef, so the same DisplayMember
            ' and ValueMember settings serve both branches.
            dt.Columns.Add("FK_TableRef", GetType(System.String))
            Dim dr As DataRow = dt.NewRow()
            dr("FK_TableRef") = _NoteType
            dt.Rows.Add(dr)
        End If
        Me.cmbNoteType.DataSource = dt
        Me.cmbNoteType.DisplayMember = "FK_TableRef"
        Me.cmbNoteType.ValueMember = "FK_TableRef"
        Me.cmbNoteType.SelectedIndex = 0
    End Sub
    Private Sub initFilterTypeCombo()
        Dim dt As New DataTable
        dt.Columns.Add("Type", GetType(System.String))
        Dim dr As DataRow = dt.NewRow()
        dr("Type") = "Note"
        dt.Rows.Add(dr)
        dr = dt.NewRow()
        dr("Type") = "Summary"
        dt.Rows.Add(dr)
        dr = dt.NewRow()
        ' This row's value is neither NOTE nor SUMMARY, so btnSearch handles it in Case Else and
        ' searches both columns.
        dr("Type") = "Note && Summary"
        dt.Rows.Add(dr)
        Me.cmbFilterType.DataSource = dt
        Me.cmbFilterType.DisplayMember = "Type"
        Me.cmbFilterType.ValueMember = "Type"
        Me.cmbFilterType.SelectedIndex = 0
    End Sub
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        Dim strSQL As String = ""
        'retrieve data from history for current system date
        strSQL = "Select * From Notes_History Where getdate() BETWEEN ValidFrom AND ValidTo "
        Select Case Me.cmbFilterType.SelectedValue.ToString.Trim.ToUpper()
            Case "NOTE"
                ' The filter is trimmed and each single quote doubled, so O'Brien is written as
                ' O''Brien inside the literal; an empty filter gives '%%', which matches any
                ' non-null text.
                strSQL &= "and BlobText like '%" & Me.txtFilter.Text.Trim().Replace("'", "''") & "%' "
            Case "SUMMARY"
                strSQL &= "and Summary like '%" & Me.txtFilter.Text.Trim().Replace("'", "''") & "%' "
            Case Else 'Search from both Note and Summary
                strSQL &= "and (BlobText like '%" & Me.txtFilter.Text.Trim().Replace("'", "''") & "%' " & _
                         "  or Summary like '%" & Me.txtFilter.Text.Trim().Replace("'", "''") & "%') "
        End Select
        If Me.cmbNoteType.SelectedValue.ToString.Trim.ToUpper() <> "ALL" Then
            ' Both sides are trimmed, so a stored value padded with spaces still equals the
            ' trimmed combo value.
            strSQL &= "and ltrim(rtrim(FK_TableRef)) = '" & Me.cmbNoteType.SelectedValue.ToString.Trim.Replace("'", "''") & "'"
        End If
        ' The leading space is needed because the type clause above ends without one.
        strSQL &= " Order by FK_TableRef, Summary, BlobText"
        Dim dt As New DataTable
        dt = RalnoTor.BRIVOBEXBaseClass.GetList2(strSQL)
        Dim lst As New List(Of Notes)
        Dim dr As DataRow
        For Each dr In dt.Rows
            Dim m As New Notes
            ' Each row is loaded with the application clock, while the query itself filtered on
            ' the server clock from getdate().
            m.LoadVars(dr, Date.Now)
            lst.Add(m)
            m = Nothing
        Next
        grdNotes.DataSource = Nothing
        ' lst is always created above, so this branch always runs; with no matches the grid simply
        ' shows no rows.
        If Not (lst Is Nothing) Then
            grdNotes.DataSource = lst
            With grdNotes.Grid
                Dim iBand, iCol As Integer
                ' Every column in every band is hidden and child bands are hidden too, then six
                ' columns of band 0 are shown again by name, so those six must exist as members of
                ' Notes or the lookup fails.
                For iBand = 0 To (.DisplayLayout.Bands.Count - 1)
                    For iCol = 0 To (.DisplayLayout.Bands(iBand).Columns.Count - 1)
                        .DisplayLayout.Bands(iBand).Columns(iCol).Hidden = True
                    Next
                    If iBand > 0 Then .DisplayLayout.Bands(iBand).Hidden = True
                Next
            End With
            If grdNotes.Grid.DisplayLayout.Bands.Count > 0 Then
                With grdNotes.Grid.DisplayLayout.Bands(0)
                    If .Columns.Count > 0 Then
                        .Columns("FileTypeImage").Hidden = False
                        .Columns("FileTypeImage").Header.Caption = ""
                        .Columns("FileTypeImage").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
                        .Columns("FileTypeImage").Header.VisiblePosition = 0
                        .Columns("FileTypeImage").MinWidth = 20
                        .Columns("FileTypeImage").MaxWidth = 20
                        .Columns("FileTypeImage").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

                        .Columns("FK_TableRef").Hidden = False
                        .Columns("FK_TableRef").Header.Caption = "Type"
                        .Columns("FK_TableRef").Header.VisiblePosition = 1
                        .Columns("FK_TableRef").MinWidth = 100
                        .Columns("FK_TableRef").MaxWidth = 100
                        .Columns("FK_TableRef").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

                        .Columns("Summary").Hidden = False
                        .Columns("Summary").Header.Caption = "Summary"
                        .Columns("Summary").Header.VisiblePosition = 2
                        .Columns("Summary").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

                        .Columns("BlobText").Hidden = False
                        .Columns("BlobText").Header.Caption = "Note"
                        .Columns("BlobText").Header.VisiblePosition = 3
                        .Columns("BlobText").MinWidth = 100
                        .Columns("BlobText").MaxWidth = 100
                        ' The double-click handler finds this column by its "Note" caption, so
                        ' changing the caption here changes what a double-click does.
                        .Columns("BlobText").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText

                        .Columns("NoteDate").Hidden = False
                        .Columns("NoteDate").Header.Caption = "Date Modified"
                        .Columns("NoteDate").Format = "G"
                        .Columns("NoteDate").Header.VisiblePosition = 4
                        .Columns("NoteDate").MinWidth = 100
                        .Columns("NoteDate").MaxWidth = 100
                        .Columns("NoteDate").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

                        .Columns("UserName").Hidden = False
                        .Columns("UserName").Header.Caption = "User"
                        .Columns("UserName").Header.VisiblePosition = 5
                        .Columns("UserName").MinWidth = 100
                        .Columns("UserName").MaxWidth = 100
                        .Columns("UserName").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
                    End If
                End With
            End If
        End If
        ' The layout-wide override makes a click select the whole row; BlobText keeps its own
        ' column-level edit action set above.
        grdNotes.Grid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        grdNotes.Grid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Default
        ' Column widths are fitted only to rows currently in view; the fixed MinWidth and MaxWidth
        ' values above still bound the result.
        grdNotes.PerformColumnAutoResize(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, False)
    End Sub


    Private Sub grdNotes_BRIVOBEXGridDoubleClick(ByVal GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal GridCell As Infragistics.Win.UltraWinGrid.UltraGridCell, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdNotes.BRIVOBEXGridDoubleClick
        ' The test uses the header caption rather than the column key.
        If GridCell.Column.Header.Caption = "Note" Then
            If GridCell.Value.ToString.Trim() <> "" Then
                Dim noteStringViewer As New BRIVOBEXStringViewer(GridCell.Value.ToString.Trim(), "")
                noteStringViewer.Show()
            End If
        Else  'Open the Source Window
            If _DoubleClick_OpenForm Is Nothing Then 'Normal Note Form
                If Not (GridRow Is Nothing) Then
                    ' Sysref is hidden in the grid but is still a cell of the row, so it can be
                    ' read here.
                    Dim sysRef As Integer = CInt(GridRow.Cells("Sysref").Value)
                    Dim objNotesDetail As New frmNotes(sysRef, RalnoTor.ObjectStatus.Browsing, Nothing, Me, "")
                    ' Any failure while attaching to the MDI parent or showing is swallowed, so
                    ' the window may silently not appear.
                    Try
                        objNotesDetail.MdiParent = Me.MdiParent
                        objNotesDetail.Show()
                    Catch ex As Exception
                        'Do Nothing
                    End Try
                End If
            Else 'UserControl
                Try
                    Dim mType As Type = _DoubleClick_OpenForm.GetType
                    Dim instance As New Object
                    Dim i As Integer = 0
                    Dim args As Object()
                    ' First try the parameterless constructor, then one taking i + 1 arguments
                    ' that are all Nothing. For example, when i = 2, args has three elements. The
                    ' loop stops at the first one that constructs, or after the longest constructor;
                    ' then the late-bound mLoad below fails and says so.
                    Dim maxArgs As Integer = mType.GetConstructors().Max(Function(c) c.GetParameters().Length)
                    While i <= maxArgs
                        ReDim args(i)
                        Try
                            instance = Activator.CreateInstance(mType)
                            Exit While
                        Catch ee As Exception
                        End Try
                        Try
                            instance = Activator.CreateInstance(mType, args)
                            Exit While
                        Catch eee As Exception
                            i += 1
                        End Try
                    End While
                    ' mLoad, MdiParent and Show are resolved at run time, so if no constructor
                    ' succeeded and instance is still a plain Object, these calls raise an error
                    ' that ends in the message box. The row's FK_SysRef is passed, not its Sysref.
                    instance.mLoad(GridRow.Cells("FK_SysRef").Value)
                    instance.MdiParent = Me.MdiParent
                    instance.Show()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Encounterred while opening the Form", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub
End Class
