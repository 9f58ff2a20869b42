' Sets up a change-tracking table and a status label for a form, exposes designer-visible display
' options, and decides which buttons are enabled in each edit mode. Most display setters store
' their value and then call UpdateMaterialStuff. ChangeObjectStatus records the mode in objStatus
' and shows matching text. CheckButtonEnabled picks an enabled state from words in a control's
' name. The shared ChangeStatus reaches ChangeControlMode through a temporary form, so callers
' need no form instance.
Imports System.Configuration
Imports System.Deployment
Imports System.Deployment.Application
Imports System.ComponentModel
Imports RalnoTor 'Place RalnoTor Assembly in your dropdown list

Partial Public Class BRIVOBEXBaseForm_Material
    Inherits Form

    ''' <summary>
    ''' Holds one row per changed item, keyed on ItemChanged. Adding a second row whose ItemChanged
    ''' matches an existing row raises a constraint exception instead of making a duplicate.
    ''' </summary>
    Public dtElements As New DataTable
    Dim dcCol1 As DataColumn = New DataColumn("ItemChanged")
    Dim dcCol2 As DataColumn = New DataColumn("ChangedFrom")
    Dim dcCol3 As DataColumn = New DataColumn("ChangedTo")
    ''' <summary>
    ''' A one-element array because DataTable.PrimaryKey takes an array of columns, even for a
    ''' single key column.
    ''' </summary>
    Dim dtKeyCol(0) As DataColumn
    Public frmNode As New TreeNode 'Reporting Tree TreeNode
    ''' <summary>
    ''' Declared WithEvents so that methods of this class can handle the logger's events through
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents ErrorLogger As New RalnoTor.ErrorLogger

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        lblFormStatus.Text = "" 'Starting form status
        StatusProgressBar.Visible = False

        dtElements.Columns.Add(dcCol1)
        dtElements.Columns.Add(dcCol2)
        dtElements.Columns.Add(dcCol3)
        ' The columns must be added first: before that, Columns("ItemChanged") returns Nothing,
        ' and a key holding Nothing cannot be set.
        dtKeyCol(0) = dtElements.Columns("ItemChanged")
        dtElements.PrimaryKey = dtKeyCol

        BackColor = RalnoTor.LoggedUser.SystemBackColor

        ' With AutoScaleMode None, the form is not rescaled for the system font or DPI, so layouts
        ' keep their designed pixel sizes.
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.None

    End Sub


#Region "Properties"

    Private _tooltip_label_num As Integer = 0
    Private _TeamViewer_FilePath As String = ""
    Private _CloseToTray As Boolean = False
    Private _DisplayStatusStrip As Boolean = True
    Private _DisplayToolsButton As Boolean = True
    Private _DisplayMinimize As Boolean = True
    Private _DisplayMaximize As Boolean = True
    Private _DisplayClose As Boolean = True
    Private _HeaderColor As Color = Color.FromArgb(40, 90, 130)
    Private ActuallyExit As Boolean = False

    <CategoryAttribute("BRIVOBEX Variables")> Public Property CloseToTray() As Boolean
        Get
            Return _CloseToTray
        End Get
        Set(ByVal value As Boolean)
            _CloseToTray = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other properties, this one has no category attribute and does not call
    ''' UpdateMaterialStuff. It only stores the value in _AppSettings.
    ''' </summary>
    Public Property AppSettings() As ApplicationSettingsBase
        Get
            Return _AppSettings
        End Get
        Set(ByVal value As ApplicationSettingsBase)
            _AppSettings = value
        End Set
    End Property

    <CategoryAttribute("BRIVOBEX Variables")> Public Property DisplayStatusStrip() As Boolean
        Get
            Return _DisplayStatusStrip
        End Get
        Set(ByVal value As Boolean)
            _DisplayStatusStrip = value
            ' The field is assigned before UpdateMaterialStuff runs, so that call already sees the
            ' new value. Every assignment triggers the call, including the ones made while the
            ' designer loads the form.
            UpdateMaterialStuff()
        End Set
    End Property

    <CategoryAttribute("BRIVOBEX Variables")> Public Property DisplayToolsButton() As Boolean
        Get
            Return _DisplayToolsButton
        End Get
        Set(ByVal value As Boolean)
            _DisplayToolsButton = value
            UpdateMaterialStuff()
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes picFormIcon directly, with no backing field and no UpdateMaterialStuff
    ''' call.
    ''' </summary>
    <CategoryAttribute("BRIVOBEX Variables")> Public Property FormIcon() As Image
        Get
            Return picFormIcon.Image
        End Get
        Set(ByVal value As Image)
            picFormIcon.Image = value
        End Set
    End Property

    <CategoryAttribute("BRIVOBEX Variables")> Public Property DisplayMinimize() As Boolean
        Get
            Return _DisplayMinimize
        End Get
        Set(ByVal value As Boolean)
            _DisplayMinimize = value
            UpdateMaterialStuff()
        End Set
    End Property

    <CategoryAttribute("BRIVOBEX Variables")> Public Property DisplayMaximize() As Boolean
        Get
            Return _DisplayMaximize
        End Get
        Set(ByVal value As Boolean)
            _DisplayMaximize = value
            UpdateMaterialStuff()
        End Set
    End Property

    <CategoryAttribute("BRIVOBEX Variables")> Public Property DisplayClose() As Boolean
        Get
            Return _DisplayClose
        End Get
        Set(ByVal value As Boolean)
            _DisplayClose = value
            UpdateMaterialStuff()
        End Set
    End Property

    <CategoryAttribute("BRIVOBEX Variables")> Public Property HeaderColor() As Color
        Get
            Return _HeaderColor
        End Get
        Set(ByVal value As Color)
            _HeaderColor = value
            UpdateMaterialStuff()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' objStatus is updated even when the mode has no Case below. In that case lblFormStatus keeps
    ''' its previous text.
    ''' </summary>
    Public Sub ChangeObjectStatus(inMode As ObjectStatus)

        objStatus = inMode
        Select Case inMode
            Case ObjectStatus.None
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

#Region "Change Control Mode"


    ''' <summary>
    ''' The name tests run in order and the first match wins, so substring overlaps matter. Contains
    ''' is case-sensitive, and Name is resolved late, so an object without a Name member fails at
    ''' run time. For example, "btnNewEdit" matches "New" before "Edit", so in Browse mode it is
    ''' disabled. "btnPrintPreview" stops at "Print", which gives the same Browse-only result. In
    ''' Saving or Disabled mode, the Edit, Delete, Print and Preview buttons are off, while Find,
    ''' New and unmatched names are on.
    ''' </summary>
    Private Overloads Function CheckButtonEnabled(tmpObj As Object, inMode As ObjectStatus) As Boolean

        Dim Enabled As Boolean = False

        If tmpObj.Name.Contains("Search") Then
            Enabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Find") Then
            Enabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Submit") Then    'Add button
            Enabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Save") Then    'Save button
            Enabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Cancel") Then
            Enabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Undo") Then    'Cancel form processing (ie return back to default values)
            Enabled = (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("New") Then    'New button
            Enabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Edit") Then    'the Edit button
            Enabled = (inMode = ObjectStatus.Browse)

        ElseIf tmpObj.Name.Contains("Delete") Then    'Delete button
            Enabled = (inMode = ObjectStatus.Browse)

        ElseIf tmpObj.Name.Contains("Print") Then    'Print button
            Enabled = (inMode = ObjectStatus.Browse)

        ElseIf tmpObj.Name.Contains("Preview") Then    'Print preview button
            Enabled = (inMode = ObjectStatus.Browse)

        ElseIf tmpObj.Name.Contains("Reporting") Then
            Enabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Insert") Then    'Insert row in a list
            Enabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Remove") Then    'Remove row in a list of objects
            Enabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        ElseIf tmpObj.Name.Contains("Help") Then    'Help button
            ' Help is the only name that stays enabled in every mode.
            Enabled = True

        Else
            ' Any name not matched above behaves like New and Find: enabled everywhere except
            ' Create and Edit.
            Enabled = Not (inMode = ObjectStatus.Create Or inMode = ObjectStatus.Edit)

        End If

        Return Enabled

    End Function

    ''' <summary>
    ''' This is Shared, so it can be called without a form instance. Each call builds a new
    ''' BRIVOBEXBaseForm only to reach ChangeControlMode.
    ''' </summary>
    Overloads Shared Sub ChangeStatus(ByVal ContainingObject As Object, ByVal inMode As ObjectStatus, Optional ByVal inChangeFormStatus As Boolean = True)

        ' The temporary form is disposed as soon as ChangeControlMode returns. ContainingObject,
        ' inMode and inChangeFormStatus are passed through unchanged.
        Dim tmpForm As New BRIVOBEXBaseForm
        tmpForm.ChangeControlMode(ContainingObject, inMode, inChangeFormStatus)
        tmpForm.Dispose()

    End Sub

#End Region


End Class
