Imports System.ComponentModel
''' <summary>
''' Radio button that adds per-state enabled and visible flags and a LostFocus_and_Changed event
''' that fires once when focus leaves after the checked state has changed.
''' </summary>
Public Class BRIVOBEXRadioButton
    Inherits System.Windows.Forms.RadioButton

#Region "Custom Events"
    ''' <summary>
    ''' Raised from the LostFocus handler with that event's sender and arguments, not from
    ''' CheckedChanged, so subscribers get one notification per focus visit rather than one per
    ''' toggle.
    ''' </summary>
    Event LostFocus_and_Changed(ByVal sender As Object, ByVal e As EventArgs) ' allows you to implement an event in the form which can then subsequently be raised
#End Region

#Region "Enabled/Visible Properties"
    ''' <summary>
    ''' Stored only for callers in the designer's "Status Variables" category; the button never
    ''' reads them. Defaults enable it only in Creating and Editing and show it in every state
    ''' except _Ignore.
    ''' </summary>
    Private _EnabledIn_Ignore As Boolean = False
    Private _EnabledInBlank As Boolean = False
    Private _EnabledInBrowsing As Boolean = False
    Private _EnabledInCreating As Boolean = True
    Private _EnabledInDisabled As Boolean = False
    Private _EnabledInEditing As Boolean = True
    Private _VisibleIn_Ignore As Boolean = False
    Private _VisibleInBlank As Boolean = True
    Private _VisibleInBrowsing As Boolean = True
    Private _VisibleInCreating As Boolean = True
    Private _VisibleInDisabled As Boolean = True
    Private _VisibleInEditing As Boolean = True

    <Category("Status Variables")> _
    Public Property EnabledIn_Ignore() As Boolean
        Get
            Return _EnabledIn_Ignore
        End Get
        Set(ByVal Value As Boolean)
            _EnabledIn_Ignore = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property EnabledInBlank() As Boolean
        Get
            Return _EnabledInBlank
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInBlank = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInBrowsing = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property EnabledInCreating() As Boolean
        Get
            Return _EnabledInCreating
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInCreating = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property EnabledInDisabled() As Boolean
        Get
            Return _EnabledInDisabled
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInDisabled = Value
        End Set
    End Property
     <Category("Status Variables")> _
    Public Property EnabledInEditing() As Boolean
        Get
            Return _EnabledInEditing
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInEditing = Value
        End Set
    End Property
     <Category("Status Variables")> _
    Public Property VisibleIn_Ignore() As Boolean
        Get
            Return _VisibleIn_Ignore
        End Get
        Set(ByVal Value As Boolean)
            _VisibleIn_Ignore = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property VisibleInBlank() As Boolean
        Get
            Return _VisibleInBlank
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInBlank = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property VisibleInBrowsing() As Boolean
        Get
            Return _VisibleInBrowsing
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInBrowsing = Value
        End Set
    End Property
      <Category("Status Variables")> _
    Public Property VisibleInCreating() As Boolean
        Get
            Return _VisibleInCreating
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInCreating = Value
        End Set
    End Property
       <Category("Status Variables")> _
    Public Property VisibleInDisabled() As Boolean
        Get
            Return _VisibleInDisabled
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInDisabled = Value
        End Set
    End Property
       <Category("Status Variables")> _
    Public Property VisibleInEditing() As Boolean
        Get
            Return _VisibleInEditing
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInEditing = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Pending-change flag linking the two handlers below; once set it stays set until the next
    ''' LostFocus.
    ''' </summary>
    Private _Changed As Boolean = False

    ''' <summary>
    ''' Set on every checked change, whether made by the user, by code, or by another button in the
    ''' group unchecking this one, and whether the button ends up checked or unchecked.
    ''' </summary>
    Private Sub BRIVOBEXRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CheckedChanged
        _Changed = True
    End Sub

    ''' <summary>
    ''' The flag is cleared before raising, so a handler that moves focus or triggers LostFocus
    ''' again does not fire the event a second time. Example: checked, then unchecked by code, then
    ''' focus leaves gives one event; a later focus loss with no change gives none. A change made
    ''' while the button never had focus stays pending until it next gains and loses focus.
    ''' </summary>
    Private Sub BRIVOBEXRadioButton_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        If _Changed = True Then
            _Changed = False
            RaiseEvent LostFocus_and_Changed(sender, e)
        End If
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'BRIVOBEXRadioButton
        '
        Me.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ResumeLayout(False)

    End Sub
End Class
