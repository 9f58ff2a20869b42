''' <summary>
''' Toolstrip button that stores an Enabled flag and a Visible flag for each of six modes: _Ignore,
''' Blank, Browsing, Creating, Disabled and Editing. Its defaults leave it enabled in every mode
''' except _Ignore and visible in all six. It is more permissive than BRIVOBEXButton and
''' BRIVOBEXDateBox, which start enabled only in Creating and Editing and hidden in _Ignore. Each
''' flag is a plain stored value with no logic, so setting one changes neither Enabled nor Visible
''' by itself. The Category attribute lists every flag under Status Variables in the designer's
''' property grid.
''' </summary>
Public Class BRIVOBEXToolStripButton
    Inherits System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' _Ignore is the only Enabled flag here that starts False; the other five start True.
    ''' </summary>
    <System.ComponentModel.Category("Status Variables")> _
    Public Property EnabledIn_Ignore() As Boolean
        Get
            Return _EnabledIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _EnabledIn_Ignore = value
        End Set
    End Property
    Private _EnabledIn_Ignore As Boolean = False

    <System.ComponentModel.Category("Status Variables")> _
Public Property EnabledInBlank() As Boolean
        Get
            Return _EnabledInBlank
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBlank = value
        End Set
    End Property
    ''' <summary>
    ''' Blank, Browsing and Disabled start enabled here but disabled on BRIVOBEXButton and
    ''' BRIVOBEXDateBox. Swapping one control type for another therefore changes these defaults
    ''' unless they are set explicitly.
    ''' </summary>
    Private _EnabledInBlank As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBrowsing = value
        End Set
    End Property
    Private _EnabledInBrowsing As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property EnabledInCreating() As Boolean
        Get
            Return _EnabledInCreating
        End Get
        Set(ByVal value As Boolean)
            _EnabledInCreating = value
        End Set
    End Property
    Private _EnabledInCreating As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property EnabledInDisabled() As Boolean
        Get
            Return _EnabledInDisabled
        End Get
        Set(ByVal value As Boolean)
            _EnabledInDisabled = value
        End Set
    End Property
    Private _EnabledInDisabled As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property EnabledInEditing() As Boolean
        Get
            Return _EnabledInEditing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInEditing = value
        End Set
    End Property
    Private _EnabledInEditing As Boolean = True

    ''' <summary>
    ''' Visible in _Ignore starts True here, whereas BRIVOBEXButton and BRIVOBEXDateBox start it
    ''' False.
    ''' </summary>
    <System.ComponentModel.Category("Status Variables")> _
Public Property VisibleIn_Ignore() As Boolean
        Get
            Return _VisibleIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _VisibleIn_Ignore = value
        End Set
    End Property
    Private _VisibleIn_Ignore As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property VisibleInBlank() As Boolean
        Get
            Return _VisibleInBlank
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBlank = value
        End Set
    End Property
    Private _VisibleInBlank As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property VisibleInBrowsing() As Boolean
        Get
            Return _VisibleInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBrowsing = value
        End Set
    End Property
    Private _VisibleInBrowsing As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property VisibleInCreating() As Boolean
        Get
            Return _VisibleInCreating
        End Get
        Set(ByVal value As Boolean)
            _VisibleInCreating = value
        End Set
    End Property
    Private _VisibleInCreating As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property VisibleInDisabled() As Boolean
        Get
            Return _VisibleInDisabled
        End Get
        Set(ByVal value As Boolean)
            _VisibleInDisabled = value
        End Set
    End Property
    Private _VisibleInDisabled As Boolean = True

    <System.ComponentModel.Category("Status Variables")> _
Public Property VisibleInEditing() As Boolean
        Get
            Return _VisibleInEditing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInEditing = value
        End Set
    End Property
    Private _VisibleInEditing As Boolean = True

End Class
