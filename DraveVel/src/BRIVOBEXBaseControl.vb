' Base user control that records an object status and routes status change requests through its
' parent form. The SetStatusto wrappers and ChangeStatus pass a mode to the parent form's
' ChangeControlMode, while SetStatusTo stores the mode in objStatus and raises
' ObjectStatusChanged. It also shows and hides "?" marker labels beside child controls that have
' tooltips. ShowToolTips walks the control tree adding markers with a shared name prefix, and
' HideToolTips walks it again removing controls by that prefix, so hiding only finds markers that
' an earlier ShowToolTips call added.
Public Partial Class BRIVOBEXBaseControl
    Inherits UserControl

    ''' <summary>
    ''' Raised only by SetStatusTo, after objStatus has been updated.
    ''' </summary>
    Public Event ObjectStatusChanged(ByVal [Mode] As RalnoTor.ObjectStatus)

    Public objStatus As RalnoTor.ObjectStatus

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.BackColor = RalnoTor.LoggedUser.SystemBackColor
        Me.AutoScaleMode = AutoScaleMode.None

    End Sub

    ''' <summary>
    ''' inChangeFormStatus is passed unchanged to the form, which decides what it does.
    ''' </summary>
    Public Sub ChangeStatus(ByVal inMode As RalnoTor.ObjectStatus, Optional ByVal inChangeFormStatus As Boolean = True)

        Try
            If Me.ParentForm IsNot Nothing Then
                ' Any failure is ignored, including a parent form that is not an BRIVOBEXBaseForm.
                ' objStatus is not set here.
                CType(Me.ParentForm, BRIVOBEXBaseForm).ChangeControlMode(Me, inMode, inChangeFormStatus)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The field is assigned before the event is raised, so handlers that read objStatus see the
    ''' new mode.
    ''' </summary>
    Public Sub SetStatusTo(ByVal inMode As RalnoTor.ObjectStatus)
        Me.objStatus = inMode
        RaiseEvent ObjectStatusChanged(inMode)

    End Sub

    ''' <summary>
    ''' Each overridable wrapper sends a fixed mode through ChangeStatus, so overrides can add work
    ''' around the form call.
    ''' </summary>
    Public Overridable Sub SetStatustoBrowse(Optional ByVal inChangeFormStatus As Boolean = True)
        ChangeStatus(RalnoTor.ObjectStatus.STATUS_BROWSEMODE, inChangeFormStatus)
    End Sub

    Public Overridable Sub SetStatustoBlank(Optional ByVal inChangeFormStatus As Boolean = True)
        ChangeStatus(RalnoTor.ObjectStatus.STATUS_BLANK, inChangeFormStatus)
    End Sub

    Public Overridable Sub SetStatustoCreating(Optional ByVal inChangeFormStatus As Boolean = True)
        ChangeStatus(RalnoTor.ObjectStatus.STATUS_CREATINGMODE, inChangeFormStatus)
    End Sub
    Public Overridable Sub SetStatustoEditing(Optional ByVal inChangeFormStatus As Boolean = True)
        ChangeStatus(RalnoTor.ObjectStatus.STATUS_EDITMODE, inChangeFormStatus)
    End Sub

    Public Overridable Sub SetStatustoDisabled(Optional ByVal inChangeFormStatus As Boolean = True)
        ChangeStatus(RalnoTor.ObjectStatus.STATUS_Disabled, inChangeFormStatus)
    End Sub

    Public Sub ReleaseObject(ByVal o As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)

        Catch ex As Exception

        Finally
            ' o is a ByVal parameter, so this clears only the local copy, not the caller's
            ' variable.
            o = Nothing
        End Try
    End Sub

    Public Sub LaunchDolly()


    End Sub

    ''' <summary>
    ''' Appended to each marker's name and never reset, so every marker made by this instance gets a
    ''' distinct number.
    ''' </summary>
    Private _tooltip_label_num As Integer = 0

    Public Sub HideToolTips(ByVal inParent As Object)
        ' Runs backwards because removing item i shifts later items down. Markers are removed, and
        ' only other controls are searched for nested markers.
        For i As Integer = inParent.Controls.Count - 1 To 0 Step -1
            If inParent.Controls(i).Name.StartsWith("lbl_ShowToolTips_AUTO_") Then

                Dim marker As Control = inParent.Controls(i)
                Dim markerFont As Font = marker.Font
                inParent.Controls.Remove(marker)
                marker.Dispose()
                ' The font being disposed is the bold font that ShowToolTips created for the
                ' marker.
                markerFont.Dispose()
            Else
                If inParent.Controls(i).HasChildren Then
                    HideToolTips(inParent.Controls(i))
                End If
            End If
        Next
    End Sub

    Public Sub ShowToolTips(ByVal inParent As Object, Optional ByVal inCreateControlsIn As Object = Nothing)

        ' The children are copied first because markers may be added to inParent.Controls while
        ' the loop runs.
        Dim c_list As New List(Of Control)

        For Each c As Control In inParent.Controls
            c_list.Add(c)
        Next

        For Each c As Control In c_list
            ' Labels are skipped, including existing markers, and their children are not visited.
            If c.GetType IsNot GetType(System.Windows.Forms.Label) Then
                If Me.ToolTip.GetToolTip(c) <> "" Then

                    '
                    ' Create "tool tip indicator" label and add
                    ' it to the parent control
                    '
                    Dim tt_lbl As New Label

                    tt_lbl.Text = "?"
                    ' When markers go into another container, the parent's position is added. For
                    ' example, with c.Left 100, Width 50 and inParent.Left 20, Left is
                    ' 100+50+20-14=156, or 136 with no offset.
                    tt_lbl.Top = c.Top + IIf(inCreateControlsIn Is Nothing OrElse inParent.Equals(inCreateControlsIn), 0, inParent.Top)
                    tt_lbl.Left = (c.Left + c.Width) + IIf(inCreateControlsIn Is Nothing OrElse inParent.Equals(inCreateControlsIn), 0, inParent.Left) - 14
                    tt_lbl.Visible = True
                    tt_lbl.AutoSize = True
                    tt_lbl.ForeColor = Color.Blue
                    tt_lbl.Font = New Font(tt_lbl.Font, FontStyle.Bold)

                    tt_lbl.Name = "lbl_ShowToolTips_AUTO_" & _tooltip_label_num

                    If inCreateControlsIn Is Nothing Then
                        inParent.Controls.Add(tt_lbl)
                    Else
                        inCreateControlsIn.Controls.Add(tt_lbl)
                    End If
                    tt_lbl.BringToFront()

                    ' The checks use equality, so a combined anchor such as Top Or Left gives
                    ' None.
                    If c.Anchor = AnchorStyles.Right Then
                        tt_lbl.Anchor = AnchorStyles.Right
                    ElseIf c.Anchor = AnchorStyles.Left Then
                        tt_lbl.Anchor = AnchorStyles.Left
                    ElseIf c.Anchor = AnchorStyles.Top Then
                        tt_lbl.Anchor = AnchorStyles.Top
                    Else
                        tt_lbl.Anchor = AnchorStyles.None
                    End If

                    ToolTip.SetToolTip(tt_lbl, ToolTip.GetToolTip(c))

                    _tooltip_label_num += 1

                End If

                If c.HasChildren Then
                    ' During recursion inParent becomes c, so any offset adds only c's own Top and
                    ' Left.
                    ShowToolTips(c, inCreateControlsIn)
                End If
            End If
        Next

    End Sub

End Class
