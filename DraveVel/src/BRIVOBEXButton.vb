''' <summary>
''' Flat button with the same per-mode Enabled and Visible flags as BRIVOBEXToolStripButton, but with
''' different defaults. It is enabled only in Creating and Editing, and visible in every mode except
''' _Ignore. The flags are only stored here; setting one does not change Enabled or Visible by
''' itself.
''' </summary>
Public Class BRIVOBEXButton
    Inherits System.Windows.Forms.Button

    ''' <summary>
    ''' First of six Enabled flags, one per mode: _Ignore, Blank, Browsing, Creating, Disabled and
    ''' Editing. The Category attribute lists them under Status Variables in the designer's property
    ''' grid. Each is a plain field with no side effect, so the control's own Enabled property does
    ''' not change when one is set.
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
    Private _EnabledInBlank As Boolean = False

    <System.ComponentModel.Category("Status Variables")> _
    Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBrowsing = value
        End Set
    End Property
    Private _EnabledInBrowsing As Boolean = False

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
    Private _EnabledInDisabled As Boolean = False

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
    ''' The six Visible flags follow the same pattern. Here VisibleIn_Ignore starts False, while on
    ''' BRIVOBEXToolStripButton it starts True.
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
    Private _VisibleIn_Ignore As Boolean = False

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

    ''' <summary>
    ''' When True, OnClick turns the button off while its Click handlers run. It defaults to False.
    ''' Unlike the mode flags it has no Category attribute, so the property grid shows it in its
    ''' default Misc group.
    ''' </summary>
    Public Property DisableDuringClick() As Boolean
        Get
            Return _DisableDuringClick
        End Get
        Set(ByVal value As Boolean)
            _DisableDuringClick = value
        End Set
    End Property
    Private _DisableDuringClick As Boolean = False

    ''' <summary>
    ''' Keeps one space between the image and the text. With ImageBeforeText, setting "Save" stores
    ''' " Save", while " Save" is stored as it is. With TextBeforeImage, "Save" becomes "Save ". Any
    ''' other relation, or Nothing, passes through unchanged. The padding is applied only when Text
    ''' is set, so a later change of TextImageRelation leaves the existing text as it was. The
    ''' getter returns the padded string.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing AndAlso TextImageRelation = TextImageRelation.ImageBeforeText Then
                If value.StartsWith(" ") Then
                    MyBase.Text = value
                Else
                    MyBase.Text = " " & value
                End If
            ElseIf value IsNot Nothing AndAlso TextImageRelation = TextImageRelation.TextBeforeImage Then
                If value.EndsWith(" ") Then
                    MyBase.Text = value
                Else
                    MyBase.Text = value & " "
                End If
            Else
                MyBase.Text = value
            End If
        End Set
    End Property
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' The button is disabled first, and DoEvents then pumps pending messages, so the disabled
        ' look is drawn before the handlers start.
        If _DisableDuringClick Then Me.Enabled = False : Application.DoEvents()
        ' The Finally block re-enables the button even when a Click handler throws. This holds
        ' only while DisableDuringClick is still True when the handler returns, because the flag
        ' is read again there.
        Try
            MyBase.OnClick(e)
        Finally
            If _DisableDuringClick Then Me.Enabled = True : Application.DoEvents()
        End Try
    End Sub
End Class
