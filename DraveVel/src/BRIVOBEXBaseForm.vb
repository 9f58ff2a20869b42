' Base Windows Forms window that other forms inherit to get a shared record-editing mode, a status
' strip, tray behaviour and a tools menu. ChangeControlMode walks a control tree by runtime type
' name and applies each control's per-mode enabled and visible flags. Along the way
' UpdateChangesTable records each field's value on entering Edit or Create, and again on Saving,
' in the keyed dtElements table. The Shown, Activated and KeyDown handlers tie the child toolbar
' named ToolStrip to role rights and keyboard shortcuts, matching items by their Text. FormClosing
' chooses between hiding to the tray, logging off, prompting about unsaved edits or closing.
Imports System.Data.Common
Imports System.Reflection
Imports RalnoTor

''' <summary>
''' The constructor and handlers reference StatusStrip1, lblFormStatus, StatusProgressBar,
''' lblVersion, NotifyIcon1, ToolTip and the tools and tray menu items directly, so every derived
''' form carries them. The form's mode lives in objStatus and is changed through ChangeObjectStatus,
''' either directly or from ChangeControlMode.
''' </summary>
Public Class BRIVOBEXBaseForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Current mode of the form, written in this class only by ChangeObjectStatus. FormClosing
    ''' reads it, so Edit or Create here means pending edits that trigger the discard prompt.
    ''' </summary>
    Public objStatus As ObjectStatus
    Private WithEvents ErrorLogger As New RalnoTor.ErrorLogger()
    ''' <summary>
    ''' Change log keyed by control Name. ItemChanged is the primary key, so Rows.Find can locate an
    ''' existing row and a second row for the same name cannot be added. The columns have the
    ''' default String type and hold the value seen on entering Edit or Create (ChangedFrom) and the
    ''' value seen on Saving (ChangedTo).
    ''' </summary>
    Public dtElements As New System.Data.DataTable
    Private dcCol1 As System.Data.DataColumn = New System.Data.DataColumn("ItemChanged")
    Private dcCol2 As System.Data.DataColumn = New System.Data.DataColumn("ChangedFrom")
    Private dcCol3 As System.Data.DataColumn = New System.Data.DataColumn("ChangedTo")
    ''' <summary>
    ''' One-element array because DataTable.PrimaryKey takes an array of columns. It is filled in
    ''' the constructor only after the columns have been added to the table.
    ''' </summary>
    Private dtKeyCol(0) As System.Data.DataColumn
    Public mObjClone As Object
    Public frmNode As New System.Windows.Forms.TreeNode

    ''' <summary>
    ''' Raised by ChangeControlMode with the mode being applied, before any child control is
    ''' changed, so handlers still see the old control states.
    ''' </summary>
    Public Event ObjectStatusChanged(ByVal Mode As ObjectStatus)
    ''' <summary>
    ''' Raised at the start of every close attempt. The argument is True exactly when the close will
    ''' be turned into a hide to the tray.
    ''' </summary>
    Public Event BeforeFormClosing(ByVal CloseToTray As Boolean)
    ''' <summary>
    ''' When True, a close hides the form to the notification area instead, unless ActuallyExit has
    ''' been set by the tray menu's Exit item. FormClosing reads the auto-property's backing field
    ''' _CloseToTray directly.
    ''' </summary>
    Property CloseToTray As Boolean = False

    ''' <summary>
    ''' Set only by the tray Exit item and cleared whenever the window is restored. While it is
    ''' False, a user-initiated close still goes to the tray when CloseToTray is set.
    ''' </summary>
    Private ActuallyExit As Boolean = False

    Property AppSettings As System.Configuration.ApplicationSettingsBase = Nothing

    ''' <summary>
    ''' Running counter appended to the names of the ? markers that ShowToolTips creates, so each
    ''' marker on this form instance gets a distinct name. HideToolTips finds markers by the shared
    ''' name prefix, not by the number.
    ''' </summary>
    Private _tooltip_label_num As Integer = 0
    ''' <summary>
    ''' Path chosen in the Shown handler from three candidate files. It stays empty until then, and
    ''' the menu item that starts it is enabled only if the chosen file exists.
    ''' </summary>
    Private _TeamViewer_FilePath As String = ""

    ''' <summary>
    ''' Reads and writes StatusStrip1.Visible. In Windows Forms the Visible getter reports whether
    ''' the strip is actually displayed, so it returns False before the form is shown, even after it
    ''' has been set to True.
    ''' </summary>
    Public Property DisplayStatusStrip As Boolean
        Get
            Return StatusStrip1.Visible
        End Get
        Set(ByVal value As Boolean)
            StatusStrip1.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent must run first because the following lines touch the controls it
    ''' creates. The back colour is copied from RalnoTor.LoggedUser.SystemBackColor once, so
    ''' LoggedUser must be usable before any instance is built, including the temporary one that
    ''' ChangeStatus creates.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblFormStatus.Text = ""
        ' The progress bar starts hidden and is never shown again anywhere in this class.
        StatusProgressBar.Visible = False

        ' The columns must be added before the primary key is assigned, because PrimaryKey only
        ' accepts columns that already belong to the table.
        dtElements.Columns.Add(dcCol1)
        dtElements.Columns.Add(dcCol2)
        dtElements.Columns.Add(dcCol3)

        dtKeyCol(0) = dtElements.Columns("ItemChanged")
        dtElements.PrimaryKey = dtKeyCol
        Me.BackColor = RalnoTor.LoggedUser.SystemBackColor
        Me.StatusStrip1.Renderer = New BRIVOBEXToolStripRenderer_Light
        ' Turns off automatic font and DPI scaling for the form. It runs after
        ' InitializeComponent, so it replaces whatever mode that call assigned.
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.None
    End Sub

    ''' <summary>
    ''' Stores the mode and sets the status label text. An ObjectStatus value without a Case here
    ''' still updates objStatus but keeps the previous label text. The method raises no event and
    ''' leaves child controls alone; ChangeControlMode does both of those things and then calls this
    ''' method.
    ''' </summary>
    Public Sub ChangeObjectStatus(inMode As ObjectStatus)
        Me.objStatus = inMode
        Select Case inMode
            Case ObjectStatus.Blank
                lblFormStatus.Text = ""
            Case ObjectStatus.Browse
                lblFormStatus.Text = "Browse Mode"
            Case ObjectStatus.Create
                lblFormStatus.Text = "Create Mode"
            Case ObjectStatus.Disabled
                lblFormStatus.Text = "Disabled!"
            Case ObjectStatus.Edit
                lblFormStatus.Text = "Edit Mode"
            Case ObjectStatus.Saving
                lblFormStatus.Text = "Saving..."
        End Select
    End Sub
    ''' <summary>
    ''' Decides from substrings of a button's Name whether it should be enabled in a mode, reading
    ''' Name late-bound. The first matching branch wins, so order matters: btnSaveNew matches Save
    ''' and is enabled only in Create or Edit, and it never reaches the New branch. Names that match
    ''' nothing are enabled outside Create and Edit, and Help is enabled in every mode.
    ''' </summary>
    Private Function CheckButtonEnabled(ByVal tmpObj As Object, ByVal inMode As ObjectStatus) As Boolean

        CheckButtonEnabled = False
        ' Contains is case-sensitive, so a name such as btnsave does not match Save and falls
        ' through to the final Else.
        If tmpObj.Name.Contains("Search") Then
            CheckButtonEnabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)
        ElseIf tmpObj.Name.Contains("Find") Then
            CheckButtonEnabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Submit") Then
            CheckButtonEnabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Save") Then
            CheckButtonEnabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Cancel") Then
            CheckButtonEnabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Undo") Then
            CheckButtonEnabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("New") Then
            CheckButtonEnabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Edit") Then
            ' Edit, Delete, Print and Preview names are enabled only in Browse, so they are off in
            ' Blank, Disabled and Saving as well as while editing.
            CheckButtonEnabled = (inMode = ObjectStatus.Browse)

        ElseIf tmpObj.Name.Contains("Delete") Then
            CheckButtonEnabled = (inMode = ObjectStatus.Browse)

        ElseIf tmpObj.Name.Contains("Print") Then
            CheckButtonEnabled = (inMode = ObjectStatus.Browse)

        ElseIf tmpObj.Name.Contains("Preview") Then
            CheckButtonEnabled = (inMode = ObjectStatus.Browse)
        ElseIf tmpObj.Name.Contains("Reporting") Then
            CheckButtonEnabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)
        ElseIf tmpObj.Name.Contains("Insert") Then
            CheckButtonEnabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)
        ElseIf tmpObj.Name.Contains("Remove") Then
            CheckButtonEnabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)
        ElseIf tmpObj.Name.Contains("Help") Then
            CheckButtonEnabled = True
        Else
            CheckButtonEnabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)
        End If
    End Function
    ''' <summary>
    ''' Shared entry point for callers that hold no form instance. It builds a temporary
    ''' BRIVOBEXBaseForm, runs ChangeControlMode through it and then disposes it. The controls under
    ''' ContainingObject are changed, but that instance's event, status label and dtElements rows
    ''' are thrown away, and no open form's objStatus is updated. Each call runs the full form
    ''' constructor.
    ''' </summary>
    Public Shared Sub ChangeStatus(ByVal ContainingObject As Object, ByVal inMode As ObjectStatus, Optional ByVal inChangeFormStatus As Boolean = True)
        Dim b As New BRIVOBEXBaseForm
        Dim _tmpObj As Object

        _tmpObj = ContainingObject

        b.ChangeControlMode(_tmpObj, inMode, inChangeFormStatus)
        _tmpObj = Nothing
        ' Disposing the temporary form leaves ContainingObject intact, because ChangeControlMode
        ' only sets properties on it and never adds it to the temporary form.
        b.Dispose()
        b = Nothing
    End Sub

    ''' <summary>
    ''' Applies a mode to a container and, recursively, to its children. It dispatches on each
    ''' child's exact runtime type name, so a subclass of TextBox or Panel with its own class name
    ''' misses those Cases and goes to Case Else. inChangeFormStatus is passed down unchanged, so
    ''' when it is True each recursion into a GroupBox, Panel, TabPage or similar container raises
    ''' ObjectStatusChanged and calls ChangeObjectStatus again. Recursive calls are virtual, so they
    ''' go through any override.
    ''' </summary>
    Public Overridable Sub ChangeControlMode(ByVal ContainingObject As Object,
           ByVal inMode As ObjectStatus, Optional ByVal inChangeFormStatus As Boolean = True)

        ' The event is raised when the caller asks for a form status update, or when the container
        ' is the form itself, detected by an equal Name. Or evaluates both sides, so
        ' ContainingObject must expose a late-bound Name even when the flag is True.
        If ContainingObject IsNot Nothing AndAlso (ContainingObject.Name = Me.Name Or inChangeFormStatus = True) Then
            RaiseEvent ObjectStatusChanged(inMode)
        End If

        ' With the flag False, the form's own mode changes only when the form itself is passed in.
        ' Updating a sub-panel this way leaves objStatus and the status label alone.
        If inChangeFormStatus = True Then
            ChangeObjectStatus(inMode)
        Else
            If ContainingObject IsNot Nothing AndAlso ContainingObject.Name = Me.Name Then
                ChangeObjectStatus(inMode)
            End If
        End If



        If ContainingObject IsNot Nothing Then
            ' BaseType.Name matches only types whose immediate base is BRIVOBEXBaseControl. A class
            ' derived one level further down is not matched here.
            If ContainingObject.GetType.BaseType.Name = "BRIVOBEXBaseControl" Then
                Dim tmpBRIVOBEXBaseControl As BRIVOBEXBaseControl = ContainingObject
                tmpBRIVOBEXBaseControl.SetStatusTo(inMode)
            End If

            ' Children are read late-bound through Controls, so ContainingObject must be a Control
            ' or expose a compatible Controls collection.
            If ContainingObject IsNot Nothing Then
                Dim tmpObj As Object
                For Each tmpObj In ContainingObject.Controls
                    Select Case tmpObj.GetType.Name
                        Case "TextBox"
                            ' ReadOnly is True in every mode other than Create and Edit, so a
                            ' plain TextBox is also locked in Saving, Browse, Blank and Disabled.
                            CType(tmpObj, TextBox).ReadOnly = Not (inMode = ObjectStatus.Create) And Not (inMode = ObjectStatus.Edit)
                            ' Entering Edit or Create stores the current text as ChangedFrom, and
                            ' Saving stores it as ChangedTo. Example: a TextBox named txtQty
                            ' holding 10 when Edit starts gives the row (txtQty, 10, empty). If it
                            ' holds 12 at Saving, the row becomes (txtQty, 10, 12).
                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.text)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.text)
                            End If

                        Case "BRIVOBEXTextBox"
                            Dim tmpControl As BRIVOBEXTextBox = CType(tmpObj, BRIVOBEXTextBox)
                            ' Each mode reads the control's own flag for that mode, and an _Ignore
                            ' flag leaves ReadOnly or Visible untouched. There is no Saving Case,
                            ' so in Saving these controls keep their current ReadOnly and Visible,
                            ' and only their value is recorded below.
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank

                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing

                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating

                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled

                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.text)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.text)
                            End If

                        ' Follows the same per-mode flag and change-table rules as
                        ' BRIVOBEXTextBox, applied to the rich-text variant.
                        Case "BRIVOBEXRichTextBox"
                            Dim tmpControl As BRIVOBEXRichTextBox = CType(tmpObj, BRIVOBEXRichTextBox)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank
                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing
                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating
                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled
                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.text)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.text)
                            End If

                        ' Follows the same per-mode flag handling and Text recording as the other
                        ' BRIVOBEX text controls.
                        Case "BRIVOBEXMaskedTextBox"
                            Dim tmpControl As BRIVOBEXMaskedTextBox = CType(tmpObj, BRIVOBEXMaskedTextBox)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank

                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing

                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating

                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled

                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.text)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.text)
                            End If

                        Case "BRIVOBEXNumBox"
                            Dim tmpControl As BRIVOBEXNumBox = CType(tmpObj, BRIVOBEXNumBox)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    ' Number controls expose brivobexReadOnly instead of ReadOnly,
                                    ' so the per-mode enabled flags are written there, inverted.
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank

                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing

                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating

                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled

                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                ' Number boxes record brivobexText rather than Text.
                                UpdateChangesTable(tmpObj.name, tmpObj.brivobexText)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.brivobexText)
                            End If

                        ' Handled like BRIVOBEXNumBox: brivobexReadOnly takes the inverted enabled
                        ' flags, and brivobexText goes into the change table.
                        Case "BRIVOBEXNumberBox"
                            Dim tmpControl As BRIVOBEXNumberBox = CType(tmpObj, BRIVOBEXNumberBox)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank

                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing

                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating

                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled

                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.brivobexReadOnly = Not tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.brivobexText)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.brivobexText)
                            End If

                        ' A plain RichTextBox follows the plain TextBox rule: it is writable only
                        ' in Create and Edit, and its Text is recorded on entering those modes and
                        ' on Saving.
                        Case "RichTextBox"
                            CType(tmpObj, RichTextBox).ReadOnly = Not (inMode = ObjectStatus.Create) And Not (inMode = ObjectStatus.Edit)
                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.text)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.text)
                            End If

                        ' The children of this control are switched directly. A child whose type
                        ' name is RichTextBoxPrintCtrl is cast to RichTextBox, and every other
                        ' child is cast to ToolStrip, so each child must be one of these two
                        ' kinds. Nothing is written to the change table for this control.
                        Case "RTFComponent"
                            Dim tmpObj1 As Object

                            ' Saving, Browse, Blank and Disabled all take this branch, which makes
                            ' the editor read-only and disables its strips.
                            If inMode <> ObjectStatus.Edit And inMode <> ObjectStatus.Create Then

                                If tmpObj.HasChildren Then
                                    For Each tmpObj1 In tmpObj.Controls
                                        If tmpObj1.GetType.Name = "RichTextBoxPrintCtrl" Then
                                            CType(tmpObj1, RichTextBox).ReadOnly = True
                                        Else
                                            CType(tmpObj1, ToolStrip).Enabled = False
                                        End If
                                    Next
                                End If
                            Else

                                If tmpObj.HasChildren Then
                                    For Each tmpObj1 In tmpObj.Controls
                                        If tmpObj1.GetType.Name = "RichTextBoxPrintCtrl" Then
                                            CType(tmpObj1, RichTextBox).ReadOnly = False
                                        Else
                                            CType(tmpObj1, ToolStrip).Enabled = True
                                        End If
                                    Next
                                End If
                            End If
                        ' Labels get no mode handling and are not recursed into.
                        Case "Label", "BRIVOBEXLabel" 'Ignore the Labels!

                        ' A GroupBox gets no flags of its own. Its children are processed with the
                        ' same mode and the same inChangeFormStatus.
                        Case "GroupBox"
                            ChangeControlMode(tmpObj, inMode, inChangeFormStatus)
                        Case "ToolStrip"
                            ' The strip itself is always enabled. Only items whose full type name
                            ' is DraveVel.BRIVOBEXToolStripButton follow the per-mode flags, and
                            ' other items keep their state.
                            tmpObj.Enabled = True
                            Dim tmpObj1 As Object
                            For Each tmpObj1 In CType(tmpObj, ToolStrip).Items
                                ' The check compares the full type name including namespace, so a
                                ' subclass or a same-named class in another namespace is skipped
                                ' and keeps its state.
                                If tmpObj1.GetType.ToString = "DraveVel.BRIVOBEXToolStripButton" Then
                                    Dim tmpToolStripButton As BRIVOBEXToolStripButton = CType(tmpObj1, BRIVOBEXToolStripButton)
                                    Select Case inMode
                                        Case ObjectStatus.Blank
                                            If Not tmpToolStripButton.EnabledIn_Ignore Then tmpToolStripButton.Enabled = tmpToolStripButton.EnabledInBlank
                                            If Not tmpToolStripButton.VisibleIn_Ignore Then tmpToolStripButton.Visible = tmpToolStripButton.VisibleInBlank

                                        Case ObjectStatus.Browse
                                            If Not tmpToolStripButton.EnabledIn_Ignore Then tmpToolStripButton.Enabled = tmpToolStripButton.EnabledInBrowsing
                                            If Not tmpToolStripButton.VisibleIn_Ignore Then tmpToolStripButton.Visible = tmpToolStripButton.VisibleInBrowsing

                                        Case ObjectStatus.Create
                                            If Not tmpToolStripButton.EnabledIn_Ignore Then tmpToolStripButton.Enabled = tmpToolStripButton.EnabledInCreating
                                            If Not tmpToolStripButton.VisibleIn_Ignore Then tmpToolStripButton.Visible = tmpToolStripButton.VisibleInCreating

                                        Case ObjectStatus.Disabled
                                            If Not tmpToolStripButton.EnabledIn_Ignore Then tmpToolStripButton.Enabled = tmpToolStripButton.EnabledInDisabled
                                            If Not tmpToolStripButton.VisibleIn_Ignore Then tmpToolStripButton.Visible = tmpToolStripButton.VisibleInDisabled

                                        Case ObjectStatus.Edit
                                            If Not tmpToolStripButton.EnabledIn_Ignore Then tmpToolStripButton.Enabled = tmpToolStripButton.EnabledInEditing
                                            If Not tmpToolStripButton.VisibleIn_Ignore Then tmpToolStripButton.Visible = tmpToolStripButton.VisibleInEditing
                                    End Select
                                    tmpToolStripButton = Nothing
                                End If
                            Next
                        ' Menu strips and status strips keep their state in every mode.
                        Case "MenuStrip", "StatusStrip"

                        ' Every TabPage is recursed into, whether selected or not. The plain
                        ' TabControl itself gets no enabled or visible change.
                        Case "TabControl"
                            Dim tmpPage As TabPage
                            For Each tmpPage In CType(tmpObj, TabControl).TabPages
                                ChangeControlMode(tmpPage, inMode, inChangeFormStatus)
                            Next

                        ' The tab control first takes its own flags and is then passed back into
                        ' ChangeControlMode. That call's loop sees its TabPages, whose type name
                        ' TabPage goes to Case Else: a page is recursed into when it has children,
                        ' and otherwise it is enabled only in Create and Edit.
                        Case "BRIVOBEXTabControl"
                            Dim tmpControl As BRIVOBEXTabControl = CType(tmpObj, BRIVOBEXTabControl)

                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank
                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing
                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating
                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled
                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            ChangeControlMode(tmpObj, inMode, inChangeFormStatus)
                            tmpControl = Nothing

                        Case "Panel"
                            ChangeControlMode(tmpObj, inMode, inChangeFormStatus)

                        ' Grids ignore the _Ignore flags and always take the mode's Enabled,
                        ' Visible, AllowUpdate and AllowDelete values. AllowAddNew becomes
                        ' TemplateOnTop only when the mode flag is DefaultableBoolean.True, and
                        ' both False and Default give No. UpdateRowCount runs after each mode's
                        ' settings, while in Saving the grid is left as it is.
                        Case "BRIVOBEXBaseGrid"
                            Dim tmpControl As BRIVOBEXBaseGrid = CType(tmpObj, BRIVOBEXBaseGrid)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    tmpControl.Enabled = tmpControl.EnabledInBlank
                                    tmpControl.Visible = tmpControl.VisibleInBlank
                                    tmpControl.Grid.DisplayLayout.Override.AllowUpdate = tmpControl.AllowUpdateInBlank
                                    tmpControl.Grid.DisplayLayout.Override.AllowDelete = tmpControl.AllowDeleteInBlank
                                    If tmpControl.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.True Then
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnTop
                                    Else
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                    End If
                                    tmpControl.UpdateRowCount()
                                Case ObjectStatus.Browse
                                    tmpControl.Enabled = tmpControl.EnabledInBrowsing
                                    tmpControl.Visible = tmpControl.VisibleInBrowsing
                                    tmpControl.Grid.DisplayLayout.Override.AllowUpdate = tmpControl.AllowUpdateInBrowsing
                                    tmpControl.Grid.DisplayLayout.Override.AllowDelete = tmpControl.AllowDeleteInBrowsing
                                    If tmpControl.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.True Then
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnTop
                                    Else
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                    End If
                                    tmpControl.UpdateRowCount()
                                Case ObjectStatus.Create
                                    tmpControl.Enabled = tmpControl.EnabledInCreating
                                    tmpControl.Visible = tmpControl.VisibleInCreating
                                    tmpControl.Grid.DisplayLayout.Override.AllowUpdate = tmpControl.AllowUpdateInCreating
                                    tmpControl.Grid.DisplayLayout.Override.AllowDelete = tmpControl.AllowDeleteInCreating
                                    If tmpControl.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.True Then
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnTop
                                    Else
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                    End If
                                    tmpControl.UpdateRowCount()
                                Case ObjectStatus.Disabled
                                    tmpControl.Enabled = tmpControl.EnabledInDisabled
                                    tmpControl.Visible = tmpControl.VisibleInDisabled
                                    tmpControl.Grid.DisplayLayout.Override.AllowUpdate = tmpControl.AllowUpdateInDisabled
                                    tmpControl.Grid.DisplayLayout.Override.AllowDelete = tmpControl.AllowDeleteInDisabled
                                    If tmpControl.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.True Then
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnTop
                                    Else
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                    End If
                                    tmpControl.UpdateRowCount()
                                Case ObjectStatus.Edit
                                    tmpControl.Enabled = tmpControl.EnabledInEditing
                                    tmpControl.Visible = tmpControl.VisibleInEditing
                                    tmpControl.Grid.DisplayLayout.Override.AllowUpdate = tmpControl.AllowUpdateInEditing
                                    tmpControl.Grid.DisplayLayout.Override.AllowDelete = tmpControl.AllowDeleteInEditing
                                    If tmpControl.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.True Then
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnTop
                                    Else
                                        tmpControl.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                    End If
                                    tmpControl.UpdateRowCount()
                            End Select
                            tmpControl = Nothing
                        ' Controls with these two type names are skipped in every mode.
                        Case "DragEffectWnd", "DropGuideWnd"

                        ' Only BRIVOBEXButton takes per-mode flags, and here the flags set Enabled
                        ' directly rather than a read-only property.
                        Case "BRIVOBEXButton"
                            Dim tmpControl As BRIVOBEXButton = CType(tmpObj, BRIVOBEXButton)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank
                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing
                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating
                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled
                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing
                        ' Plain Buttons are deliberately left alone. Only BRIVOBEXButton follows
                        ' the mode flags.
                        Case "Button"

                        ' The MDI client area is forced enabled and visible in every mode, so
                        ' switching an MDI parent's mode never hides or disables the area that
                        ' hosts child forms.
                        Case "MdiClient"
                            tmpObj.enabled = True
                            tmpObj.visible = True


                        ' A plain ComboBox is disabled outside Create and Edit, Saving included,
                        ' and its SelectedValue is recorded. A Nothing SelectedValue compares
                        ' equal to an empty string in UpdateChangesTable, so it is not written.
                        Case "ComboBox"
                            tmpObj.Enabled = (inMode = ObjectStatus.Create) Or (inMode = ObjectStatus.Edit)
                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.SelectedValue)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.SelectedValue)
                            End If

                        ' The flags are written to RdOnly, inverted, and Enabled is not changed
                        ' here. SelectedValue is recorded just as for a plain ComboBox.
                        Case "BRIVOBEXComboBox"
                            Dim tmpControl As BRIVOBEXComboBox = CType(tmpObj, BRIVOBEXComboBox)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank
                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing
                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating
                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled
                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.SelectedValue)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.SelectedValue)
                            End If
                        ' A ListBox follows the plain ComboBox rule: it is enabled only in Create
                        ' and Edit, and its SelectedValue is recorded.
                        Case "ListBox"
                            tmpObj.Enabled = (inMode = ObjectStatus.Create) Or (inMode = ObjectStatus.Edit)
                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.SelectedValue)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.SelectedValue)
                            End If
                        ' Value is a Date. Passing it to the String parameter converts it with the
                        ' current culture, so ChangedFrom and ChangedTo hold culture-formatted
                        ' date text.
                        Case "DateTimePicker"
                            tmpObj.Enabled = (inMode = ObjectStatus.Create) Or (inMode = ObjectStatus.Edit)
                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.value)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.value)
                            End If
                        ' Checked is converted to the text True or False. Those strings are never
                        ' empty, so a value is always written for radio buttons.
                        Case "BRIVOBEXRadioButton"
                            Dim tmpControl As BRIVOBEXRadioButton = CType(tmpObj, BRIVOBEXRadioButton)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank
                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing
                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating
                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled
                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.Enabled = tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.checked)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.checked)
                            End If
                        ' Check boxes use RdOnly like BRIVOBEXComboBox and record Checked as the
                        ' text True or False.
                        Case "BRIVOBEXCheckBox"

                            Dim tmpControl As BRIVOBEXCheckBox = CType(tmpObj, BRIVOBEXCheckBox)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank
                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing
                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating
                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled
                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.RdOnly = Not tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.checked)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.checked)
                            End If
                        ' A plain CheckBox is enabled only in Create and Edit and records Checked
                        ' as True or False.
                        Case "CheckBox"
                            tmpObj.Enabled = (inMode = ObjectStatus.Create) Or (inMode = ObjectStatus.Edit)
                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.checked)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.checked)
                            End If
                        ' WebBrowser, TreeView and BRIVOBEXDocumentViewer keep their state in every
                        ' mode.
                        Case "WebBrowser"

                        Case "TreeView"

                        ' Date boxes take ReadOnly from the inverted flags and record
                        ' BRIVOBEXValue, read late-bound, in the change table.
                        Case "BRIVOBEXDateBox"
                            Dim tmpControl As BRIVOBEXDateBox = CType(tmpObj, BRIVOBEXDateBox)
                            Select Case inMode
                                Case ObjectStatus.Blank
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInBlank
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBlank
                                Case ObjectStatus.Browse
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInBrowsing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInBrowsing
                                Case ObjectStatus.Create
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInCreating
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInCreating
                                Case ObjectStatus.Disabled
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInDisabled
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInDisabled
                                Case ObjectStatus.Edit
                                    If Not tmpControl.EnabledIn_Ignore Then tmpControl.ReadOnly = Not tmpControl.EnabledInEditing
                                    If Not tmpControl.VisibleIn_Ignore Then tmpControl.Visible = tmpControl.VisibleInEditing
                            End Select
                            tmpControl = Nothing

                            If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Create Then
                                UpdateChangesTable(tmpObj.name, tmpObj.BRIVOBEXValue)
                            End If
                            If inMode = ObjectStatus.Saving Then
                                UpdateChangesTable(tmpObj.name, "", tmpObj.BRIVOBEXValue)
                            End If
                        Case "BRIVOBEXDocumentViewer"

                        Case Else
                            ' Direct subclasses of BRIVOBEXBaseControl handle their own children
                            ' via ChangeStatus. Any other container is recursed into, and a leaf
                            ' control is enabled only in Create or Edit.
                            If (tmpObj.GetType.BaseType.Name = "BRIVOBEXBaseControl") Then
                                CType(tmpObj, BRIVOBEXBaseControl).ChangeStatus(inMode, True)
                            Else
                                If tmpObj.HasChildren Then
                                    ChangeControlMode(tmpObj, inMode, inChangeFormStatus)
                                Else
                                    ' A leaf control of an unlisted type is enabled only in Create
                                    ' and Edit, so in Saving it is disabled. TabPages without
                                    ' children land here too.
                                    tmpObj.Enabled = (inMode = ObjectStatus.Create) Or (inMode = ObjectStatus.Edit)
                                End If
                            End If

                    End Select
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Upserts one row per control name. Empty strings never overwrite, so a Saving call that
    ''' passes "" as inChangedFrom keeps the value stored when editing began, and an Edit call
    ''' leaves ChangedTo as it was. An updated existing row has its changes accepted at once, while
    ''' a newly added row stays in the Added state.
    ''' </summary>
    Private Sub UpdateChangesTable(ByVal Element As String, Optional ByVal inChangedFrom As String = "", Optional ByVal inChangedTo As String = "")

        Dim dr As DataRow = dtElements.Rows.Find(Element)
        If dr IsNot Nothing Then
            If inChangedFrom <> "" Then
                dr("ChangedFrom") = inChangedFrom
            End If
            If inChangedTo <> "" Then
                ' Changedto differs in case from the column name. DataRow column lookup falls back
                ' to a case-insensitive match, so this still writes the ChangedTo column.
                dr("Changedto") = inChangedTo
            End If
            dr.AcceptChanges()
        Else
            ' A control seen for the first time at Saving gets a row with only ChangedTo filled.
            dr = dtElements.NewRow()
            dr("ItemChanged") = Element


            If inChangedFrom <> "" Then
                dr("ChangedFrom") = inChangedFrom
            End If
            If inChangedTo <> "" Then
                dr("Changedto") = inChangedTo
            End If
            dtElements.Rows.Add(dr)
        End If


    End Sub

    ''' <summary>
    ''' Enables every item of the given ToolStrip. tmpObj must be a ToolStrip and its items
    ''' ToolStripItems, or the casts throw. Both branches set Enabled to True, so the result is the
    ''' same with or without an MDI parent. Because the method is Overridable, a derived form's
    ''' version replaces this one.
    ''' </summary>
    Public Overridable Sub SetPermissions(ByVal tmpObj As Object, ByVal inFormname As String)

        Dim myObj As Object

        For Each myObj In CType(tmpObj, ToolStrip).Items
            If Me.MdiParent Is Nothing Then
                CType(myObj, ToolStripItem).Enabled = True
            Else
                CType(myObj, ToolStripItem).Enabled = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' A close takes one of four paths, checked in order: hide to the tray, register a logoff for
    ''' an MDI container, ask before discarding edits on other forms, or close normally.
    ''' BeforeFormClosing is raised first on every attempt, so its handlers run even when the close
    ''' is later cancelled.
    ''' </summary>
    Private Sub BRIVOBEXBaseForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RaiseEvent BeforeFormClosing(Not ActuallyExit And _CloseToTray)

        If Not ActuallyExit And _CloseToTray Then
            ' Cancelling keeps the form alive; it is minimised and taken off the taskbar, leaving
            ' only the tray icon. The balloon gets a 1000 ms timeout, and its text and title come
            ' from the Load handler.
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False
            NotifyIcon1.Visible = True
            NotifyIcon1.ShowBalloonTip(1000)
            Exit Sub
        End If

        ' An MDI container logs the current user off and then closes without the unsaved-changes
        ' prompt.
        If Me.IsMdiContainer Then
            RalnoTor.LoggedUser.CurrentUser.RegisterLogoff()
        Else
            ' AndAlso short-circuits, so the prompt appears only while the form is in Edit or
            ' Create and only when isLocked reports no lock. When a lock is reported, the form
            ' closes without asking. Any answer other than Yes cancels the close.
            If (Me.objStatus = ObjectStatus.Edit Or Me.objStatus = ObjectStatus.Create) _
             AndAlso Not RalnoTor.BRIVOBEXBaseClass.isLocked() _
             AndAlso Windows.Forms.MessageBox.Show("Are you sure you want to close without saving?",
                         "Discard Changes?",
                         Windows.Forms.MessageBoxButtons.YesNo,
                         Windows.Forms.MessageBoxIcon.Question) <> DialogResult.Yes _
             Then
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs DoShown on every activation, not just the first, so toolbar visibility is checked
    ''' against role rights again each time the form regains focus.
    ''' </summary>
    Private Sub BRIVOBEXBaseForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        DoShown()
    End Sub

    ''' <summary>
    ''' Runs once, when the form first appears. During maintenance it may exit the application. It
    ''' then works out the version text, and it enables the change-log and remote-support menu items
    ''' according to which files exist beside the executable.
    ''' </summary>
    Private Sub BaseForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Only the form named LoginForm is checked, and holding Ctrl and Shift together while it
        ' opens bypasses the lock. And is used on Booleans here, so the lock and both key states
        ' are all evaluated before AndAlso tests the form name.
        If (RalnoTor.BRIVOBEXBaseClass.isLocked And (Not (My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown))) AndAlso Me.Name = "LoginForm" Then
            Call (New BRIVOBEXMessageBox).BRIVOBEXShow("System is undergoing Technical Maintenence!" & vbCrLf &
                                             "Please try again in a few moments.." & vbCrLf & vbCrLf &
                                             "We apologize for any inconvinience caused.",
                                               "maintenence in process",
                                              MessageBoxButtons.OK,
                                              MessageBoxIcon.Exclamation,
                                              10,
                                              MsgBoxResult.Ok)
            ' Application.Exit closes all forms and then returns, so the rest of this handler
            ' still runs.
            Application.Exit()
        End If

        ' With no ProjectDLL set, the executable's own version and product name are used and the
        ' version shows only on MDIBase. Otherwise that assembly is loaded by name to read its
        ' version, which then shows on every form; Assembly.Load throws if the name cannot be
        ' resolved.
        If RalnoTor.Versioning.ProjectDLL = "" Then
            RalnoTor.Versioning.ProjectVersion = Application.ProductVersion
            RalnoTor.Versioning.DisplayVersionInEveryForm = False
            If RalnoTor.Versioning.ProjectDLLDescription = "" Then RalnoTor.Versioning.ProjectDLLDescription = Application.ProductName
        Else
            RalnoTor.Versioning.ProjectVersion = System.Reflection.Assembly.Load(RalnoTor.Versioning.ProjectDLL).GetName().Version.ToString
            RalnoTor.Versioning.DisplayVersionInEveryForm = True
        End If

        ' A network-deployed ClickOnce application overrides either choice with its current
        ' deployment version.
        If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
            RalnoTor.Versioning.ProjectVersion = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString()
        End If

        lblVersion.Text = IIf(RalnoTor.Versioning.ProjectDLLDescription = "", "", RalnoTor.Versioning.ProjectDLLDescription & " : ") + "v" + RalnoTor.Versioning.ProjectVersion

        If RalnoTor.Versioning.DisplayVersionInEveryForm Then
            lblVersion.Visible = (RalnoTor.Versioning.ProjectVersion <> "")
        Else
            ' When the version is not shown everywhere, only the form named MDIBase shows the
            ' label, and only if a version string was found.
            lblVersion.Visible = (RalnoTor.Versioning.ProjectVersion <> "" And Me.Name = "MDIBase")
        End If


        ' ChangeLog.html is preferred, and ChangeLog.txt is checked only when it is absent.
        ' StatusStrip1_DoubleClick repeats the same lookup.
        Dim tmpRichTextBoxFileName As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
        If System.IO.File.Exists(tmpRichTextBoxFileName & "\ChangeLog.html") Then
            tmpRichTextBoxFileName = tmpRichTextBoxFileName & "\ChangeLog.html"
        Else
            tmpRichTextBoxFileName = tmpRichTextBoxFileName & "\ChangeLog.txt"
        End If
        Me.ViewChangeLogToolStripMenuItem.Enabled = System.IO.File.Exists(tmpRichTextBoxFileName)

        ' Three file names under the Extras folder beside the executable are tried in order, and
        ' the first that exists is kept. If none exists, the last candidate stays in
        ' _TeamViewer_FilePath and the menu item is disabled.
        _TeamViewer_FilePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "Extras", "TeamViewerQS.exe")

        If Not System.IO.File.Exists(_TeamViewer_FilePath) Then
            _TeamViewer_FilePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "Extras", "TeamViewerQS-YOUR_CUSTOM_MODULE_ID.exe")
            If Not System.IO.File.Exists(_TeamViewer_FilePath) Then
                _TeamViewer_FilePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "Extras", "TalvoliaTeamViewerQS.exe")
            End If
        End If


        Me.TeamViewerClientToolStripMenuItem.Enabled = System.IO.File.Exists(_TeamViewer_FilePath)
    End Sub
    ''' <summary>
    ''' Shows or hides the New, Edit and Delete toolbar items according to role rights. It skips the
    ''' forms named MDIBase and BaseMaintenance and needs a direct child control named ToolStrip.
    ''' Items are matched by their case-sensitive Text, so a button with a different caption is not
    ''' checked. Any failure is logged rather than shown.
    ''' </summary>
    Private Sub DoShown()
        Try
            If Not ((Me.Name = "MDIBase") Or (Me.Name = "BaseMaintenance")) Then
                If Me.Controls.ContainsKey("ToolStrip") Then
                    For Each tmpToolStripButton As Object In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                        Select Case tmpToolStripButton.text
                            Case "New"
                                Try
                                    ' VisibleIn_Ignore is read late-bound. For an item type that
                                    ' lacks it, the read throws and the Catch applies the rights
                                    ' anyway, so such items always follow GetRoleRights. Items
                                    ' whose VisibleIn_Ignore is True keep their current
                                    ' visibility.
                                    If Not (tmpToolStripButton.VisibleIn_Ignore) Then
                                        ' The form's Name is passed as the parent function and the
                                        ' button caption as the function ID. For example, a form
                                        ' named OrderForm asks GetRoleRights("OrderForm", "New",
                                        ' "Create New").
                                        tmpToolStripButton.visible = GetRoleRights(Me.Name, "New", "Create New")
                                    End If
                                Catch ex As Exception
                                    tmpToolStripButton.visible = GetRoleRights(Me.Name, "New", "Create New")
                                End Try
                            Case "Edit"
                                Try
                                    If Not (tmpToolStripButton.VisibleIn_Ignore) Then
                                        tmpToolStripButton.visible = GetRoleRights(Me.Name, "Edit", "Edit / Modify")
                                    End If
                                Catch ex As Exception
                                    tmpToolStripButton.visible = GetRoleRights(Me.Name, "Edit", "Edit / Modify")
                                End Try
                            Case "Delete"
                                Try
                                    If Not (tmpToolStripButton.VisibleIn_Ignore) Then
                                        tmpToolStripButton.visible = GetRoleRights(Me.Name, "Delete", "Delete")
                                    End If
                                Catch ex As Exception
                                    tmpToolStripButton.visible = GetRoleRights(Me.Name, "Delete", "Delete")
                                End Try
                        End Select
                    Next
                End If
            End If
        Catch ex As Exception
            ' Every failure in the loop is logged with the same context text, whichever item
            ' caused it, and the remaining items are not processed.
            Call New RalnoTor.ErrorLogger().ErrorLog(ex, "BRIVOBEXBaseForm GetRoleRights", True)
        End Try
    End Sub

    ''' <summary>
    ''' Shared rights check. Any other user is checked against their own rights when inPerUser is
    ''' True, and against their role's rights otherwise. inDefaultHasRights is handed to the callee
    ''' unchanged, since this method applies no default of its own. LoggedUser.CurrentUser must be
    ''' set.
    ''' </summary>
    Public Shared Function GetRoleRights(ByVal inParentFunction As String, ByVal inFunctionID As String, Optional ByVal inFunctionDescript As String = Nothing, Optional inPerUser As Boolean = False, Optional inDefaultHasRights As Boolean = False) As Boolean
        ' The user name "BRIVOBEX" returns True before any user or role rights are looked up.
        If LoggedUser.CurrentUser.UserName = "BRIVOBEX" Then
            Return True
        Else
            If inPerUser Then
                Return LoggedUser.CurrentUser.GetUserRights(inParentFunction, inFunctionID, inFunctionDescript, inDefaultHasRights)
            Else
                Return LoggedUser.CurrentUser.Role.GetUserRoleRights(inParentFunction, inFunctionID, inFunctionDescript, inDefaultHasRights)
            End If
        End If
    End Function

    ''' <summary>
    ''' Keyboard shortcuts. On an ordinary form that has a child control named ToolStrip, a key
    ''' clicks the first enabled toolbar item with the matching Text: F4 New, F5 Edit, F8 Delete,
    ''' and Ctrl with Z, S, F or P for Undo, Save, Find and Print.
    ''' </summary>
    Public Sub BRIVOBEXKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim toolbarSaveClicked As Boolean = False
        If Not IsMdiContainer Then
            If Me.Controls.ContainsKey("ToolStrip") Then
                Select Case e.KeyCode
                    Case Keys.F4
                        For Each tmpObj As Object In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If tmpObj.Text = "New" And tmpObj.enabled Then
                                tmpObj.PerformClick()
                                Exit For
                            End If
                        Next
                    Case Keys.F5
                        For Each tmpObj As Object In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If tmpObj.Text = "Edit" And tmpObj.enabled Then
                                tmpObj.PerformClick()
                                Exit For
                            End If
                        Next
                    ' Keys And Boolean works because True converts to -1 and False to 0. With Ctrl
                    ' down, Keys.Z And True is Keys.Z, so this Case matches Z. With Ctrl up the
                    ' expression is Keys.None, so Z alone does not match.
                    Case (Keys.Z And (My.Computer.Keyboard.CtrlKeyDown))
                        'Undo
                        For Each tmpObj As Object In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If tmpObj.Text = "Undo" And tmpObj.enabled Then
                                tmpObj.PerformClick()
                                Exit For
                            End If
                        Next
                    ' A toolbar Save click sets toolbarSaveClicked, so the button fallback below
                    ' does not run a second save.
                    Case (Keys.S And (My.Computer.Keyboard.CtrlKeyDown))
                        'Save
                        For Each tmpObj As Object In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If tmpObj.Text = "Save" And tmpObj.enabled Then
                                tmpObj.PerformClick()
                                toolbarSaveClicked = True
                                Exit For
                            End If
                        Next
                    Case Keys.F8
                        For Each tmpObj As Object In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If tmpObj.Text = "Delete" And tmpObj.enabled Then
                                tmpObj.PerformClick()
                                Exit For
                            End If
                        Next
                    Case (Keys.F And (My.Computer.Keyboard.CtrlKeyDown))
                        'Find
                        For Each tmpObj As Object In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If tmpObj.Text = "Find" And tmpObj.enabled Then
                                tmpObj.PerformClick()
                                Exit For
                            End If
                        Next
                    Case (Keys.P And (My.Computer.Keyboard.CtrlKeyDown))
                        'Print
                        For Each tmpObj As Object In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If tmpObj.Text = "Print" And tmpObj.enabled Then
                                tmpObj.PerformClick()
                                Exit For
                            End If
                        Next

                End Select
            End If
            ' This uses the same Boolean And trick, so it is true only for S pressed with Ctrl
            ' down. It runs after the toolbar Select above so that toolbarSaveClicked can tell whether a toolbar
            ' Save was already clicked.
            If e.KeyCode = (Keys.S And (My.Computer.Keyboard.CtrlKeyDown)) Then
                'Save
                If Not toolbarSaveClicked Then
                    ' Only direct children of the form are searched. Every Button or BRIVOBEXButton
                    ' whose Name contains "Save" is clicked, not just the first, because there is
                    ' no Exit For here.
                    For Each tmpObj As Object In Me.Controls
                        ' The match is on the exact type name, so subclasses of Button are not
                        ' clicked by this fallback.
                        Select Case tmpObj.GetType.name
                            Case "Button"
                                If (CType(tmpObj, Button).Name.Contains("Save")) Then
                                    tmpObj.PerformClick()
                                End If
                            Case "BRIVOBEXButton"
                                If (CType(tmpObj, BRIVOBEXButton).Name.Contains("Save")) Then
                                    tmpObj.PerformClick()
                                End If
                        End Select
                    Next
                End If
            End If
            ' These extra shortcuts use the same Boolean And to require all the listed modifiers,
            ' but they do not exclude extra ones: Ctrl+Shift+B also fires while Alt is held.
            Select Case e.KeyCode
                ' Ctrl+Alt+Shift+End starts sol.exe from the system folder, and only if that file
                ' exists there.
                Case Keys.End And (My.Computer.Keyboard.AltKeyDown) And (My.Computer.Keyboard.CtrlKeyDown) And (My.Computer.Keyboard.ShiftKeyDown)
                    Dim p As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
                    If (System.IO.File.Exists(p & "\sol.exe")) Then
                        Process.Start(p & "\sol.exe")
                    End If
                Case Keys.D And (My.Computer.Keyboard.AltKeyDown) And (My.Computer.Keyboard.CtrlKeyDown) And (My.Computer.Keyboard.ShiftKeyDown)
                    LaunchDolly()
                Case Keys.B And (My.Computer.Keyboard.CtrlKeyDown) And (My.Computer.Keyboard.ShiftKeyDown)
                    ' Each press opens a new non-modal window, with no check for one that is
                    ' already open.
                    Dim tmpForm As New BRIVOBEXWebBrowser("", True)
                    tmpForm.Show()
                Case (Keys.Q And (My.Computer.Keyboard.CtrlKeyDown) And (My.Computer.Keyboard.ShiftKeyDown))
                    Dim tmpForm As New SCLSQLQuery()
                    tmpForm.Show()
            End Select
        ElseIf MdiChildren.Length = 0 Then
            ' An MDI parent reacts to the same four shortcuts only while it has no open child
            ' forms. The toolbar shortcuts never apply to it.
            Select Case e.KeyCode
                Case Keys.End And (My.Computer.Keyboard.AltKeyDown) And (My.Computer.Keyboard.CtrlKeyDown) And (My.Computer.Keyboard.ShiftKeyDown)
                    Dim p As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
                    If (System.IO.File.Exists(p & "\sol.exe")) Then
                        Process.Start(p & "\sol.exe")
                    End If
                Case Keys.D And (My.Computer.Keyboard.AltKeyDown) And (My.Computer.Keyboard.CtrlKeyDown) And (My.Computer.Keyboard.ShiftKeyDown)
                    LaunchDolly()
                Case Keys.B And (My.Computer.Keyboard.CtrlKeyDown) And (My.Computer.Keyboard.ShiftKeyDown)
                    Dim tmpForm As New BRIVOBEXWebBrowser("", True)
                    tmpForm.Show()
                Case (Keys.Q And (My.Computer.Keyboard.CtrlKeyDown) And (My.Computer.Keyboard.ShiftKeyDown))
                    Dim tmpForm As New SCLSQLQuery
                    tmpForm.Show()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Opens the change-log window only if one of the two change-log files exists. The window is a
    ''' sibling under the same MDI parent, or a top-level window when this form has no parent.
    ''' </summary>
    Private Sub StatusStrip1_DoubleClick(sender As Object, e As System.EventArgs) Handles StatusStrip1.DoubleClick
        Dim tmpRichTextBoxFileName As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
        If System.IO.File.Exists(tmpRichTextBoxFileName & "\ChangeLog.html") Then
            tmpRichTextBoxFileName = tmpRichTextBoxFileName & "\ChangeLog.html"
        Else
            tmpRichTextBoxFileName = tmpRichTextBoxFileName & "\ChangeLog.txt"
        End If

        If System.IO.File.Exists(tmpRichTextBoxFileName) Then
            Dim _form As New Form_VersionChangeLog
            _form.MdiParent = Me.MdiParent
            _form.Show()
        End If
    End Sub

    Public Sub LaunchDolly()

    End Sub

    ''' <summary>
    ''' Releases a COM wrapper through Marshal.ReleaseComObject and swallows any exception, such as
    ''' the one thrown for a non-COM object. Setting o to Nothing clears only this method's ByVal
    ''' copy, so the caller's variable still refers to the object.
    ''' </summary>
    Public Sub ReleaseObject(ByVal o As Object)
        Try
            Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

#Region "Screenshot"

    ''' <summary>
    ''' WithEvents lets m_PrintDocument_PrintPage handle this document's PrintPage event. That
    ''' handler draws m_PrintBitmap, so a capture must exist before printing starts.
    ''' </summary>
    Private WithEvents m_PrintDocument As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' The last captured image, owned by the form. BRIVOBEXPrintForm disposes the previous bitmap
    ''' before storing a new one.
    ''' </summary>
    Private m_PrintBitmap As Bitmap
    ''' <summary>
    ''' Win32 BitBlt from gdi32, which GetFormImage uses to copy pixels from the form's device
    ''' context into the bitmap's.
    ''' </summary>
    Private Declare Auto Function BitBlt Lib "gdi32.dll" Alias "BitBlt" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    ''' <summary>
    ''' GDI raster operation code that copies source pixels to the destination unchanged.
    ''' </summary>
    Private Const SRCCOPY As Int32 = &HCC0020
    ''' <summary>
    ''' Captures the client area and saves it as a JPEG, returning the path, or an empty string when
    ''' the save dialog is cancelled. Without inSaveTemp the user picks the name and .jpg is always
    ''' appended, so choosing shot.jpg writes shot.jpg.jpg. With inSaveTemp the image goes to a
    ''' BRIVOBEXScreenShots folder under My Documents, created if missing, under a timestamp name.
    ''' </summary>
    Public Function BRIVOBEXPrintForm(Optional inSaveTemp As Boolean = False) As String
        Dim p As String
        If m_PrintBitmap IsNot Nothing Then m_PrintBitmap.Dispose()
        m_PrintBitmap = Me.GetFormImage()


        If Not inSaveTemp Then
            Dim SFD As New SaveFileDialog
            If SFD.ShowDialog = DialogResult.OK Then
                m_PrintBitmap.Save(SFD.FileName & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                p = SFD.FileName & ".jpg"
            Else
                p = ""
            End If
        Else
            Dim tmp_path As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ' The forward slashes in this path are accepted by the Windows file APIs alongside the
            ' backslash separators.
            Dim tmpPath As String = "/BRIVOBEXScreenShots/"
            If Not IO.Directory.Exists(tmp_path & tmpPath) Then
                IO.Directory.CreateDirectory(tmp_path & tmpPath)
            End If
            Dim tmpName As String = ""
            Dim tmpfilename As String = "Screenshot_"
            Dim currentTime As DateTime = DateTime.Now
            ' The name takes the form Screenshot_YYYYMMDD_HHMMSS.jpg, with a 24-hour clock and
            ' each part after the year zero-padded to two digits, so month 3 becomes 03 and hour 9
            ' becomes 09. Two captures in the same second get the same name.
            tmpfilename += currentTime.Year.ToString() + currentTime.Month.ToString().PadLeft(2, "0") + currentTime.Day.ToString().PadLeft(2, "0") + "_"
            tmpfilename += currentTime.Hour.ToString().PadLeft(2, "0") + currentTime.Minute.ToString().PadLeft(2, "0") + currentTime.Second.ToString().PadLeft(2, "0") + ".jpg"
            tmpName = tmp_path & tmpPath & tmpfilename
            m_PrintBitmap.Save(tmpName, System.Drawing.Imaging.ImageFormat.Jpeg)
            p = tmpName
        End If

        Return p
    End Function
    ''' <summary>
    ''' Copies the form's client area from its screen device context into a new bitmap of the client
    ''' size, so the image holds whatever is currently painted in that area. The caller owns the
    ''' returned bitmap.
    ''' </summary>
    Private Function GetFormImage() As Bitmap
        Dim memoryGraphics As System.Drawing.Graphics
        Dim mygraphics As System.Drawing.Graphics
        Dim bmp As Bitmap
        mygraphics = CreateGraphics()
        bmp = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, mygraphics)
        memoryGraphics = System.Drawing.Graphics.FromImage(bmp)
        Dim dc1 As IntPtr = memoryGraphics.GetHdc()
        Dim dc2 As IntPtr = mygraphics.GetHdc()
        BitBlt(dc1, 0, 0, Me.ClientSize.Width, Me.ClientSize.Height, dc2, 0, 0, SRCCOPY)
        ' Both HDCs are released before their Graphics objects are disposed, since a Graphics
        ' cannot be used while its HDC is held.
        mygraphics.ReleaseHdc(dc2)
        memoryGraphics.ReleaseHdc(dc1)
        memoryGraphics.Dispose()
        mygraphics.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Centres the bitmap within the page margins using integer division. Example: margin X 100,
    ''' margin width 650 and bitmap width 450 give X = 100 + (200 \ 2) = 200. A bitmap wider than
    ''' the margins gives a smaller X and spills past them. Printing always ends after one page.
    ''' </summary>
    Private Sub m_PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        Dim m_IntX As Integer = e.MarginBounds.X + ((e.MarginBounds.Width - Me.m_PrintBitmap.Width) \ 2)
        Dim m_IntY As Integer = e.MarginBounds.Y + ((e.MarginBounds.Height - Me.m_PrintBitmap.Height) \ 2)
        e.Graphics.DrawImage(Me.m_PrintBitmap, m_IntX, m_IntY)
        e.HasMorePages = False
    End Sub

#End Region

    ''' <summary>
    ''' Clicking the main part of the split button also opens its drop-down, so both parts show the
    ''' tools menu.
    ''' </summary>
    Private Sub tsbTools_ButtonClick(sender As System.Object, e As System.EventArgs) Handles tsbTools.ButtonClick
        Me.tsbTools.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Opens the saved JPEG with the shell's default handler, and does nothing when the dialog was
    ''' cancelled.
    ''' </summary>
    Private Sub ScreenShotToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ScreenShotToolStripMenuItem.Click
        Dim tmpFileName As String = ""
        tmpFileName = BRIVOBEXPrintForm(False)


        If tmpFileName <> "" Then
            System.Diagnostics.Process.Start(tmpFileName)
        End If
    End Sub

    ''' <summary>
    ''' The temp-path capture always returns a path, so an Outlook mail item is always created with
    ''' the screenshot attached. Display(True) shows it modally, blocking until the mail window
    ''' closes.
    ''' </summary>
    Private Sub ScreenShotEmailToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ScreenShotEmailToolStripMenuItem.Click
        Dim tmpFileName As String = ""
        tmpFileName = BRIVOBEXPrintForm(True)


        If tmpFileName <> "" Then
            Dim mailItem As Microsoft.Office.Interop.Outlook.MailItem = BRIVOBEXOutlookAutomation.GetOutlookApp().CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            mailItem.Attachments.Add(tmpFileName)
            mailItem.Display(True)
        End If
    End Sub
    ''' <summary>
    ''' Starts the file chosen in the Shown handler. The menu item is enabled only when that file
    ''' existed at that time.
    ''' </summary>
    Private Sub TeamViewerClientToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TeamViewerClientToolStripMenuItem.Click
        System.Diagnostics.Process.Start(_TeamViewer_FilePath)
    End Sub

    ''' <summary>
    ''' Loads the 100 newest ErrorLog rows, ordered by datetime, and shows them in a maximised grid
    ''' window under the same MDI parent. The grid's DateTime column gets the general date/time
    ''' format G, so the query result must contain that column.
    ''' </summary>
    Private Sub ViewErrorLogToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewErrorLogToolStripMenuItem.Click
        Dim tmpDataTable As New DataTable
        Dim sql As String = "Select top 100 * From ErrorLog order by datetime desc"
        Dim trans As DbTransaction = Nothing
        tmpDataTable = RalnoTor.BRIVOBEXBaseClass.GetList2(sql, trans, Nothing, False, 60, "", "SQL", Nothing, "ConnectionString")

        Dim tmpForm As New BRIVOBEXFrmViewTable("Error Log", tmpDataTable, Nothing, False, FormWindowState.Maximized, True, True, True)
        tmpForm.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("DateTime").Format = "G"
        tmpForm.MdiParent = Me.MdiParent
        tmpForm.Show()
    End Sub

    ''' <summary>
    ''' Logs inError as a new exception, using inDetail as context, which defaults to the caption.
    ''' It then shows the same text in an error message box whether or not logging succeeded, and
    ''' returns the logger's Boolean result boxed as Object.
    ''' </summary>
    Public Shared Function GenerateError(inError As String, inCaption As String, Optional inDetail As String = "") As Object
        If inDetail = "" Then inDetail = inCaption

        Dim tmpValue As Boolean = New RalnoTor.ErrorLogger().ErrorLog(New System.Exception(inError), inDetail, False)

        Call MessageBox.Show(inError, inCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Return tmpValue
    End Function


    ''' <summary>
    ''' Opens the change-log window without checking for the files; the Shown handler enables this
    ''' item only when one of them was found.
    ''' </summary>
    Private Sub ViewChangeLogToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewChangeLogToolStripMenuItem.Click
        Dim _form As New Form_VersionChangeLog
        _form.MdiParent = Me.MdiParent
        _form.Show()
    End Sub

#Region "ShowToolTips"
    ''' <summary>
    ''' Removes the ? markers that ShowToolTips created, from inParent and from every nested
    ''' container. Markers placed in a separate container through inCreateControlsIn are found only
    ''' when that container lies inside inParent.
    ''' </summary>
    Public Sub HideToolTips(ByVal inParent As Object)
        ' The loop runs backwards so that removing a control does not shift the indexes still to
        ' be visited.
        For X As Integer = inParent.Controls.Count - 1 To 0 Step -1
            If inParent.Controls(X).Name.StartsWith("lbl_ShowToolTips_AUTO_") Then
                Dim marker As Control = inParent.Controls(X)
                Dim markerFont As Font = marker.Font
                inParent.Controls.Remove(marker)
                marker.Dispose()
                ' ShowToolTips gave each marker its own new bold Font, so that font is disposed
                ' together with the marker.
                markerFont.Dispose()
            ElseIf inParent.Controls(X).HasChildren Then
                HideToolTips(inParent.Controls(X))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds a blue bold ? label at the top-right corner of each control with tooltip text, copying
    ''' that tooltip, and recurses into containers. Labels, earlier markers included, get no marker
    ''' and are not recursed into. Calling the method twice therefore gives each control a second
    ''' marker.
    ''' </summary>
    Public Sub ShowToolTips(inParent As Object, Optional inCreateControlsIn As Object = Nothing)
        ' The children are copied into a list first, because markers may be added to
        ' inParent.Controls while it is being walked, and a live enumeration of that collection
        ' would fail.
        Dim ctlList As New List(Of Control)
        For Each ctl As Control In inParent.Controls
            ctlList.Add(ctl)
        Next
        For Each c As Control In ctlList
            ' GetType Is GetType(Label) matches only the plain Label type, so subclasses of Label
            ' are not excluded.
            If Not (c.GetType Is GetType(Label)) Then
                If ToolTip.GetToolTip(c) <> "" Then
                    Dim lblHelper As New Label
                    lblHelper.Text = "?"
                    ' When the markers go into another container, the parent's Top and Left are
                    ' added to convert to that container's coordinates, but only the immediate
                    ' parent's offset is used. Example: a control at Left 10 with Width 100,
                    ' inside a panel at Left 50, gives a marker at Left 10 + 100 + 50 - 14 = 146.
                    lblHelper.Top = c.Top + IIf(inCreateControlsIn Is Nothing OrElse inParent.Equals(inCreateControlsIn), 0, inParent.Top)
                    lblHelper.Left = c.Left + c.Width + IIf(inCreateControlsIn Is Nothing OrElse inParent.Equals(inCreateControlsIn), 0, inParent.Left) - 14
                    lblHelper.Visible = True
                    lblHelper.AutoSize = True
                    lblHelper.ForeColor = System.Drawing.Color.Blue
                    lblHelper.Font = New Font(lblHelper.Font, FontStyle.Bold)
                    lblHelper.Name = "lbl_ShowToolTips_AUTO_" & Me._tooltip_label_num
                    If inCreateControlsIn Is Nothing Then
                        inParent.Controls.Add(lblHelper)
                    Else
                        inCreateControlsIn.Controls.Add(lblHelper)
                    End If
                    lblHelper.BringToFront()
                    ' Only exact single-edge anchors are copied. The default Top and Left pair, or
                    ' any other combination, leaves the marker with no anchor.
                    If c.Anchor = AnchorStyles.Right Then
                        lblHelper.Anchor = AnchorStyles.Right
                    ElseIf c.Anchor = AnchorStyles.Left Then
                        lblHelper.Anchor = AnchorStyles.Left
                    ElseIf c.Anchor = (AnchorStyles.Top) Then
                        lblHelper.Anchor = AnchorStyles.Top
                    Else
                        lblHelper.Anchor = AnchorStyles.None
                    End If
                    ToolTip.SetToolTip(lblHelper, ToolTip.GetToolTip(c))
                    Me._tooltip_label_num += 1
                End If

                If c.HasChildren Then
                    ShowToolTips(c, inCreateControlsIn)
                End If
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' The balloon text is fixed, and its title takes the form's caption as it is at load time;
    ''' later caption changes are not copied.
    ''' </summary>
    Private Sub BRIVOBEXBaseForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        NotifyIcon1.BalloonTipText = "Application Minimized."
        NotifyIcon1.BalloonTipTitle = Text

    End Sub

    ''' <summary>
    ''' A right-click on the tray icon shows the tray context menu at the cursor position.
    ''' </summary>
    Private Sub NotifyIcon1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        If e.Button = MouseButtons.Right Then
            Me.ContextMenuStrip_NotifyIcon.Show(Control.MousePosition.X, Control.MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Restores the window from the tray and clears ActuallyExit, so the next close goes back to
    ''' the tray if CloseToTray is set.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.ShowInTaskbar = True
        NotifyIcon1.Visible = False
        Me.WindowState = FormWindowState.Normal
        ActuallyExit = False
    End Sub

    ''' <summary>
    ''' Performs the same restore as double-clicking the icon, from the tray menu's Open item.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Me.ShowInTaskbar = True
        NotifyIcon1.Visible = False
        Me.WindowState = FormWindowState.Normal
        ActuallyExit = False
    End Sub

    ''' <summary>
    ''' ActuallyExit must be set before Close so that FormClosing skips the tray path. If the
    ''' unsaved-changes prompt then cancels the close, ActuallyExit stays True until the window is
    ''' restored from the tray.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ActuallyExit = True
        Me.Close()
    End Sub
End Class
