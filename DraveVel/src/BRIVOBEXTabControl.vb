''' <summary>
''' Tab control with the per-mode Enabled and Visible flags the base forms read in ChangeControlMode.
''' It is enabled and visible in every mode unless a flag says otherwise. The flags are only stored
''' here; setting one does not change Enabled or Visible by itself.
''' </summary>
Public Class BRIVOBEXTabControl
    Inherits Infragistics.Win.UltraWinTabControl.UltraTabControl

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    <System.ComponentModel.Category("Status Variables")>
    Public Property EnabledIn_Ignore As Boolean = False
    <System.ComponentModel.Category("Status Variables")>
    Public Property EnabledInBlank As Boolean = True
    <System.ComponentModel.Category("Status Variables")>
    Public Property EnabledInBrowsing As Boolean = True
    <System.ComponentModel.Category("Status Variables")>
    Public Property EnabledInCreating As Boolean = True
    <System.ComponentModel.Category("Status Variables")>
    Public Property EnabledInDisabled As Boolean = True
    <System.ComponentModel.Category("Status Variables")>
    Public Property EnabledInEditing As Boolean = True

    <System.ComponentModel.Category("Status Variables")>
    Public Property VisibleIn_Ignore As Boolean = False
    <System.ComponentModel.Category("Status Variables")>
    Public Property VisibleInBlank As Boolean = True
    <System.ComponentModel.Category("Status Variables")>
    Public Property VisibleInBrowsing As Boolean = True
    <System.ComponentModel.Category("Status Variables")>
    Public Property VisibleInCreating As Boolean = True
    <System.ComponentModel.Category("Status Variables")>
    Public Property VisibleInDisabled As Boolean = True
    <System.ComponentModel.Category("Status Variables")>
    Public Property VisibleInEditing As Boolean = True

End Class
