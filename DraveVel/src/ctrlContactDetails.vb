''' <summary>
''' A user control that lists the contact details belonging to one parent record, identified by
''' FK_SysRef and FK_TableRef, and lets the user add, edit or delete them. mLoad builds a
''' ContactDetails object for the current keys, and InitGrdContactDetails binds the grid to its
''' ContactDetailsList. Set the keys before loading, either through the properties followed by
''' mLoad, or in one call with RefreshContactDetails. The New, Edit, double-click and Delete paths
''' each end by calling mLoad, so the grid is rebuilt from a fresh object after every change.
''' </summary>
Public Class ctrlContactDetails
    ''' <summary>
    ''' Replaced on every mLoad. The grid is bound to its ContactDetailsList, and btnDelete deletes
    ''' through it, so it must be non-null whenever the grid or the buttons are used.
    ''' </summary>
    Private objContactDetails As New ContactDetails

    Private mSysref As Integer
    Private mFK_SysRef As Integer
    Private mFK_TableRef As String

#Region " Properties "
    ''' <summary>
    ''' Setting this does not reload the grid. A value of -1 makes mLoad build an empty
    ''' ContactDetails rather than loading by key.
    ''' </summary>
    Public Property FK_SysRef() As System.Int32
        Get
            Return mFK_SysRef
        End Get
        Set(ByVal Value As System.Int32)
            mFK_SysRef = Value
        End Set
    End Property

    Public Property FK_TableRef() As System.String
        Get
            Return mFK_TableRef
        End Get
        Set(ByVal Value As System.String)
            mFK_TableRef = Value
        End Set
    End Property
#End Region

#Region " Load Datasource "
    Public Sub mLoad()
        Try
            objContactDetails = Nothing
            ' A parent key of -1 means there is no parent, so no lookup is made. HasComments is
            ' worked out only on the keyed path; the empty object keeps its own default.
            If mFK_SysRef <> -1 Then
                objContactDetails = New ContactDetails(mFK_SysRef, mFK_TableRef)
                objContactDetails.HasComments = objContactDetails.CheckIfHasComments()
            Else
                objContactDetails = New ContactDetails
            End If
            ' With no rows the grid is unbound, so rows from a previous parent do not stay on
            ' screen.
            If objContactDetails.ContactDetailsList.Count > 0 Then
                'REM Set Grid Datasource 
                InitGrdContactDetails()
            Else
                grdContactDetails.DataSource = Nothing
            End If

        Catch ex As Exception
            ' Replaces the object if construction failed, so InitGrdContactDetails and the delete
            ' handler still have an object to use after an error.
            If objContactDetails Is Nothing Then objContactDetails = New ContactDetails
            Dim objError As New RalnoTor.ErrorLogger
            objError.ErrorLog(ex, "Subagent: Load", "")
        End Try
    End Sub

#End Region

    Public Sub UpdateUI()
        InitGrdContactDetails()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        'REM Delete ContactDetails Record
        If Not grdContactDetails.Grid.ActiveRow Is Nothing Then
            Dim lintSysref As Integer

            ' Sysref is one of the columns InitGrdContactDetails hides, but it stays on the row
            ' and identifies the record.
            lintSysref = CInt(grdContactDetails.Grid.ActiveRow.Cells("Sysref").Value)

            Try

                ' The prompt quotes the trimmed Description and Value cells. For example,
                ' Description "Email" and Value "x" give "Are you sure you want to delete 'Email -
                ' x'?".
                If MessageBox.Show("Are you sure you want to delete '" & grdContactDetails.Grid.ActiveRow.Cells("Description").Value.ToString().Trim() & " - " & grdContactDetails.Grid.ActiveRow.Cells("Value").Value.ToString().Trim() & "'?", "Confirm record Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Me.objContactDetails.Delete(lintSysref)
                    Me.mLoad()
                End If

            Catch ex As Exception
                Dim objError As New RalnoTor.ErrorLogger
                objError.ErrorLog(ex, "ContactDetails: Delete", "")
                MessageBox.Show("The record could not be deleted." & vbCrLf & ex.Message, "Delete", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Reloads after a failed delete too, so the grid shows what is actually stored.
                Me.mLoad()
            End Try

        End If

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If Me.grdContactDetails.Grid.ActiveRow IsNot Nothing Then

            Dim lintSysref As Integer
            lintSysref = CInt(grdContactDetails.Grid.ActiveRow.Cells("Sysref").Value)
            ' Opens the dialog in edit mode for the selected record's Sysref.
            Dim lfrmContactDetails As New frmContactDetails(lintSysref, RalnoTor.ObjectStatus.Edit)
            Try
                ' Reloads only when the dialog returns OK; a cancel leaves the grid as it was.
                If lfrmContactDetails.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.mLoad()
                End If
            Catch ex As Exception

            Finally
                lfrmContactDetails.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The dialog receives the parent keys instead of a record Sysref, so the new record is
    ''' attached to the parent currently shown.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        'REM Add a blank record

        Dim lfrmContactDetails As New frmContactDetails(Me.mFK_SysRef, Me.mFK_TableRef)

        Try
            If lfrmContactDetails.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.mLoad()
            End If

        Catch ex As Exception

        Finally
            lfrmContactDetails.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Sets both parent keys and then loads, so the grid never shows data for a half-updated key
    ''' pair.
    ''' </summary>
    Public Sub RefreshContactDetails(ByVal inFKSysRef As Integer, ByVal inTableRef As String)
        Me.mFK_SysRef = inFKSysRef
        Me.mFK_TableRef = inTableRef
        Me.mLoad()
    End Sub

    ''' <summary>
    ''' Rebinds the grid and hides every column in every band, along with all child bands. It then
    ''' reveals Description, Comments and Value in band 0, at visible positions 0, 1 and 2. When
    ''' Comments stays hidden, Value still shows directly after Description.
    ''' </summary>
    Public Sub InitGrdContactDetails()
        Dim lintBandCount As Integer
        Dim lintColCount As Integer

        'REM Load Datasource
        grdContactDetails.DataSource = Nothing
        ' With a null list the grid stays unbound, but the click and sizing settings below are
        ' still applied.
        If Not objContactDetails.ContactDetailsList Is Nothing Then
            grdContactDetails.DataSource = Me.objContactDetails.ContactDetailsList

            With grdContactDetails.Grid
                'REM Hide All Columns
                For lintBandCount = 0 To .DisplayLayout.Bands.Count - 1
                    For lintColCount = 0 To .DisplayLayout.Bands(lintBandCount).Columns.Count - 1
                        .DisplayLayout.Bands(lintBandCount).Columns(lintColCount).Hidden = True
                    Next

                    'REM Hide Other Bands
                    If lintBandCount > 0 Then .DisplayLayout.Bands(lintBandCount).Hidden = True

                Next
            End With

            If grdContactDetails.Grid.DisplayLayout.Bands.Count > 0 And grdContactDetails.Grid.DisplayLayout.Bands(0).Columns.Count > 0 Then
                With grdContactDetails.Grid.DisplayLayout.Bands(0)
                    If .Columns.Count > 0 Then
                        .Columns("Description").Hidden = False
                        .Columns("Description").Header.Caption = "Description"
                        .Columns("Description").Header.VisiblePosition = 0
                        .Columns("Description").Width = 50

                        ' Comments is shown only when the loaded object reports that it has
                        ' comments.
                        If objContactDetails.HasComments Then
                            .Columns("Comments").Hidden = False
                            .Columns("Comments").Header.Caption = "Comments"
                            .Columns("Comments").Header.VisiblePosition = 1
                            .Columns("Comments").Width = 50
                        End If

                        .Columns("Value").Hidden = False
                        .Columns("Value").Header.Caption = "Value"
                        .Columns("Value").Header.VisiblePosition = 2
                    End If
                End With
            End If

        End If

        ' Clicking any cell selects the whole row, which makes it the ActiveRow that the Edit and
        ' Delete buttons read.
        grdContactDetails.Grid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        grdContactDetails.Grid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Default
        ' Column widths are sized to fit only the rows currently visible.
        grdContactDetails.PerformColumnAutoResize(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, False)
    End Sub

    ''' <summary>
    ''' Edits the row passed in by the event rather than the ActiveRow, then follows the same open,
    ''' reload on OK and dispose steps as btnEdit.
    ''' </summary>
    Private Sub grdContactDetails_BRIVOBEXGridDoubleClick(ByVal GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal GridCell As Infragistics.Win.UltraWinGrid.UltraGridCell, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdContactDetails.BRIVOBEXGridDoubleClick
        If Not GridRow Is Nothing Then
            Try
                'REM Edit Passed Column
                Dim lintSysref As Integer

                If Not GridRow Is Nothing Then
                    lintSysref = CInt(GridRow.Cells("Sysref").Value)

                    Dim lfrmContactDetails As New frmContactDetails(lintSysref, RalnoTor.ObjectStatus.Edit)

                    Try
                        If lfrmContactDetails.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Me.mLoad()
                        End If

                    Catch ex As Exception

                    Finally
                        lfrmContactDetails.Dispose()
                    End Try
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

End Class
