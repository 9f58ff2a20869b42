Imports RalnoTor, System.ComponentModel, System.Drawing, System.Windows.Forms
Imports Infragistics.Win
Partial Class BRIVOBEXBaseForm_Material
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Changes the mode to the passed mode, and all of its sub controls as well
    ''' </summary>
    ''' <param name="ContainingObject">The Object to cycle within</param>
    ''' <param name="inMode">The Mode to set the controls at.</param> 
    Public Overridable Sub ChangeControlMode(ByVal ContainingObject As Object, _
            ByVal inMode As ObjectStatus, _
            Optional ByVal inChangeFormStatus As Boolean = True)
        ' Everything here is late bound, so ContainingObject must expose Name, Controls and
        ' HasChildren at run time, or a MissingMemberException is thrown. Passing Nothing skips
        ' the event, the base-control call and the walk. It still updates the form status when
        ' inChangeFormStatus is True.
        If Not ContainingObject Is Nothing Then
            ' The form is recognised only by an equal Name, so a nested control that shares the
            ' form's name also counts as the form. Recursive calls pass inChangeFormStatus through
            ' unchanged. When it is True, the event is raised and ChangeObjectStatus runs once per
            ' container visited. For example, a form holding two GroupBoxes and a TabControl with
            ' three pages raises the event six times.
            If ContainingObject.Name = Me.Name Or inChangeFormStatus Then
                ' Handlers run synchronously inside this call, before ChangeObjectStatus and
                ' before any child of this container is touched. A handler therefore still sees
                ' this container's children in the state of the previous mode. If no handler is
                ' attached, RaiseEvent does nothing.
                RaiseEvent ObjectStatusChanged(inMode)
            End If
        End If

        ' The same rule applies as for the event: with inChangeFormStatus False, the form status
        ' changes only when ContainingObject is the form itself. Passing False with a panel
        ' re-modes that panel's controls and leaves the form's status as it was.
        If inChangeFormStatus Then
            ' Because this comes after the RaiseEvent, handlers of ObjectStatusChanged always run
            ' before the status change in each container visited. Swapping these two steps would
            ' change the order in which handlers and the form status see the new mode.
            ChangeObjectStatus(inMode)
        Else
            ' This Nothing test guards the late-bound Name read on the next line, which would
            ' otherwise fail on a null reference.
            If Not ContainingObject Is Nothing Then
                ' In a walk started from the form with False, the top call passes this test and
                ' changes the status once. Each nested container call fails it unless its Name
                ' equals the form's, so the whole walk changes the form status a single time.
                If ContainingObject.Name = Me.Name Then
                    ChangeObjectStatus(inMode)
                End If
            End If
        End If

        ' Each block repeats its own Nothing test, so a Nothing argument never reaches the GetType
        ' or Controls calls that follow.
        If Not ContainingObject Is Nothing Then
            ' Only the immediate base type is compared by name, so a class two levels below
            ' BRIVOBEXBaseControl is not caught here. The container itself gets SetStatusTo before
            ' its children are walked. Children of that kind get ChangeStatus in Case Else
            ' instead.
            If ContainingObject.GetType.BaseType.Name = "BRIVOBEXBaseControl" Then
                ' SetStatusTo gets the same mode and runs after the event and ChangeObjectStatus
                ' for this container. It runs before any of the container's children are visited,
                ' so the container's own status is set first.
                CType(ContainingObject, BRIVOBEXBaseControl).SetStatusTo(inMode)
            End If
        End If

        ' An empty Controls collection makes the loop do nothing. An empty container passed in
        ' then gets only the event, form-status and base-control steps, and this call never sets
        ' its own Enabled or Visible.
        If Not ContainingObject Is Nothing Then
            ' Only direct children are listed here. Deeper levels are reached through the
            ' container cases and Case Else, which call back into this method.
            For Each obj As Object In ContainingObject.Controls
                ' Dispatch is on the exact runtime type name without namespace, not on
                ' inheritance. A subclass of TextBox with its own type name falls to Case Else. An
                ' unrelated type that happens to share a listed name is still cast, and the cast
                ' throws InvalidCastException.
                Select Case obj.GetType.Name
                    ' Worked example: in Browse, Not False And Not False gives True, so the box
                    ' becomes read-only. In Edit, Not False And Not True gives False, so it stays
                    ' writable. Not and And act on Booleans here, so no short-circuit is involved.
                    Case "TextBox"
                        ' Plain controls carry no per-mode flags. They are editable only in Add
                        ' and Edit, and read-only in Blank, Browse, Disabled and DelCopy.
                        CType(obj, TextBox).ReadOnly = Not (inMode = ObjectStatus.Add) And Not (inMode = ObjectStatus.Edit)
                        ' Or is the non-short-circuit operator, and both comparisons are always
                        ' evaluated. Blank, Browse and Disabled fail both tests, so nothing is
                        ' recorded for the box in those modes.
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            ' Add and Edit pass the current value as the second argument with an
                            ' empty third; DelCopy swaps the two positions. The same pair of calls
                            ' recurs for every value-holding control.
                            UpdateChangesTable(obj.name, obj.text, "")
                        End If
                        ' DelCopy has no branch in the per-type mode tables below. Flagged
                        ' controls therefore keep their ReadOnly and Visible state in DelCopy and
                        ' only have their value recorded. Plain controls such as this TextBox do
                        ' become read-only.
                        If inMode = ObjectStatus.DelCopy Then
                            ' In DelCopy the text goes into the third argument and the second is
                            ' empty, the reverse of Add and Edit.
                            UpdateChangesTable(obj.name, "", obj.text)
                        End If
                    ' Assigning Object to a BRIVOBEXTextBox local is an implicit narrowing
                    ' conversion. It compiles only with Option Strict Off, as do the late-bound
                    ' obj.name and obj.text reads in this method.
                    Case "BRIVOBEXTextBox"
                        Dim obj_BRIVOBEXTextBox As BRIVOBEXTextBox = obj
                        ' Each branch reads its own pair of flags. Blank, Browsing, Creating,
                        ' Disabled and Editing serve the modes Blank, Browse, Add, Disabled and
                        ' Edit. A mode with no Case leaves both properties as they were.
                        Select Case inMode
                            Case ObjectStatus.Blank
                                ' For the text-like boxes, each EnabledIn flag sets ReadOnly to
                                ' its inverse and never touches Enabled. EnabledIn_Ignore and
                                ' VisibleIn_Ignore each leave their own property as it already
                                ' was.
                                If Not obj_BRIVOBEXTextBox.EnabledIn_Ignore Then obj_BRIVOBEXTextBox.ReadOnly = Not obj_BRIVOBEXTextBox.EnabledInBlank
                                ' Example: with VisibleIn_Ignore False and VisibleInBlank False,
                                ' the box is hidden in Blank. Switching to Browse with
                                ' VisibleInBrowsing True shows it again.
                                If Not obj_BRIVOBEXTextBox.VisibleIn_Ignore Then obj_BRIVOBEXTextBox.Visible = obj_BRIVOBEXTextBox.VisibleInBlank
                            Case ObjectStatus.Browse
                                ' With EnabledIn_Ignore True the box keeps whatever ReadOnly value
                                ' it had before. Its state then depends on the code that last set
                                ' it, not on this mode.
                                If Not obj_BRIVOBEXTextBox.EnabledIn_Ignore Then obj_BRIVOBEXTextBox.ReadOnly = Not obj_BRIVOBEXTextBox.EnabledInBrowsing
                                If Not obj_BRIVOBEXTextBox.VisibleIn_Ignore Then obj_BRIVOBEXTextBox.Visible = obj_BRIVOBEXTextBox.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not obj_BRIVOBEXTextBox.EnabledIn_Ignore Then obj_BRIVOBEXTextBox.ReadOnly = Not obj_BRIVOBEXTextBox.EnabledInCreating
                                ' Visible is set straight from the flag, not inverted.
                                ' VisibleInCreating True shows the box in Add.
                                If Not obj_BRIVOBEXTextBox.VisibleIn_Ignore Then obj_BRIVOBEXTextBox.Visible = obj_BRIVOBEXTextBox.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not obj_BRIVOBEXTextBox.EnabledIn_Ignore Then obj_BRIVOBEXTextBox.ReadOnly = Not obj_BRIVOBEXTextBox.EnabledInDisabled
                                If Not obj_BRIVOBEXTextBox.VisibleIn_Ignore Then obj_BRIVOBEXTextBox.Visible = obj_BRIVOBEXTextBox.VisibleInDisabled
                            ' Example: EnabledInEditing True gives ReadOnly False, so the box is
                            ' writable in Edit.
                            Case ObjectStatus.Edit
                                If Not obj_BRIVOBEXTextBox.EnabledIn_Ignore Then obj_BRIVOBEXTextBox.ReadOnly = Not obj_BRIVOBEXTextBox.EnabledInEditing
                                If Not obj_BRIVOBEXTextBox.VisibleIn_Ignore Then obj_BRIVOBEXTextBox.Visible = obj_BRIVOBEXTextBox.VisibleInEditing
                        End Select
                        ' Clearing the typed local does not affect obj, which still refers to the
                        ' control for the recording calls below.
                        obj_BRIVOBEXTextBox = Nothing
                        ' Recording happens after the flags are applied and does not depend on
                        ' them. A hidden or read-only box in Add or Edit still has its text
                        ' recorded.
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.text, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.text)
                        End If
                    ' Handled exactly like BRIVOBEXTextBox. Only the cast type differs: ReadOnly
                    ' is set from the inverted EnabledIn flags, and Text is recorded.
                    Case "BRIVOBEXRichTextBox"
                        Dim obj_BRIVOBEXRichTextBox As BRIVOBEXRichTextBox = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                If Not obj_BRIVOBEXRichTextBox.EnabledIn_Ignore Then obj_BRIVOBEXRichTextBox.ReadOnly = Not obj_BRIVOBEXRichTextBox.EnabledInBlank
                                If Not obj_BRIVOBEXRichTextBox.VisibleIn_Ignore Then obj_BRIVOBEXRichTextBox.Visible = obj_BRIVOBEXRichTextBox.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not obj_BRIVOBEXRichTextBox.EnabledIn_Ignore Then obj_BRIVOBEXRichTextBox.ReadOnly = Not obj_BRIVOBEXRichTextBox.EnabledInBrowsing
                                If Not obj_BRIVOBEXRichTextBox.VisibleIn_Ignore Then obj_BRIVOBEXRichTextBox.Visible = obj_BRIVOBEXRichTextBox.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not obj_BRIVOBEXRichTextBox.EnabledIn_Ignore Then obj_BRIVOBEXRichTextBox.ReadOnly = Not obj_BRIVOBEXRichTextBox.EnabledInCreating
                                If Not obj_BRIVOBEXRichTextBox.VisibleIn_Ignore Then obj_BRIVOBEXRichTextBox.Visible = obj_BRIVOBEXRichTextBox.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not obj_BRIVOBEXRichTextBox.EnabledIn_Ignore Then obj_BRIVOBEXRichTextBox.ReadOnly = Not obj_BRIVOBEXRichTextBox.EnabledInDisabled
                                If Not obj_BRIVOBEXRichTextBox.VisibleIn_Ignore Then obj_BRIVOBEXRichTextBox.Visible = obj_BRIVOBEXRichTextBox.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not obj_BRIVOBEXRichTextBox.EnabledIn_Ignore Then obj_BRIVOBEXRichTextBox.ReadOnly = Not obj_BRIVOBEXRichTextBox.EnabledInEditing
                                If Not obj_BRIVOBEXRichTextBox.VisibleIn_Ignore Then obj_BRIVOBEXRichTextBox.Visible = obj_BRIVOBEXRichTextBox.VisibleInEditing
                        End Select
                        obj_BRIVOBEXRichTextBox = Nothing
                        ' The value is read late-bound from obj, because the typed local has just
                        ' been set to Nothing.
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.text, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.text)
                        End If
                    ' The masked box follows the same pattern. Its recorded value is whatever its
                    ' Text property returns at this point.
                    Case "BRIVOBEXMaskedTextBox"
                        Dim obj_BRIVOBEXMaskedTextBox As BRIVOBEXMaskedTextBox = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                If Not obj_BRIVOBEXMaskedTextBox.EnabledIn_Ignore Then obj_BRIVOBEXMaskedTextBox.ReadOnly = Not obj_BRIVOBEXMaskedTextBox.EnabledInBlank
                                If Not obj_BRIVOBEXMaskedTextBox.VisibleIn_Ignore Then obj_BRIVOBEXMaskedTextBox.Visible = obj_BRIVOBEXMaskedTextBox.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not obj_BRIVOBEXMaskedTextBox.EnabledIn_Ignore Then obj_BRIVOBEXMaskedTextBox.ReadOnly = Not obj_BRIVOBEXMaskedTextBox.EnabledInBrowsing
                                If Not obj_BRIVOBEXMaskedTextBox.VisibleIn_Ignore Then obj_BRIVOBEXMaskedTextBox.Visible = obj_BRIVOBEXMaskedTextBox.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not obj_BRIVOBEXMaskedTextBox.EnabledIn_Ignore Then obj_BRIVOBEXMaskedTextBox.ReadOnly = Not obj_BRIVOBEXMaskedTextBox.EnabledInCreating
                                If Not obj_BRIVOBEXMaskedTextBox.VisibleIn_Ignore Then obj_BRIVOBEXMaskedTextBox.Visible = obj_BRIVOBEXMaskedTextBox.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not obj_BRIVOBEXMaskedTextBox.EnabledIn_Ignore Then obj_BRIVOBEXMaskedTextBox.ReadOnly = Not obj_BRIVOBEXMaskedTextBox.EnabledInDisabled
                                If Not obj_BRIVOBEXMaskedTextBox.VisibleIn_Ignore Then obj_BRIVOBEXMaskedTextBox.Visible = obj_BRIVOBEXMaskedTextBox.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not obj_BRIVOBEXMaskedTextBox.EnabledIn_Ignore Then obj_BRIVOBEXMaskedTextBox.ReadOnly = Not obj_BRIVOBEXMaskedTextBox.EnabledInEditing
                                If Not obj_BRIVOBEXMaskedTextBox.VisibleIn_Ignore Then obj_BRIVOBEXMaskedTextBox.Visible = obj_BRIVOBEXMaskedTextBox.VisibleInEditing
                        End Select
                        obj_BRIVOBEXMaskedTextBox = Nothing
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.text, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.text)
                        End If
                    ' The lock flag is set through the typed local. The recorded value is read
                    ' late-bound from obj as brivobexText, after that local has been cleared.
                    Case "BRIVOBEXNumBox"
                        Dim obj_BRIVOBEXNumBox As BRIVOBEXNumBox = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                ' This box is locked through brivobexReadOnly rather than ReadOnly,
                                ' and its value is read from brivobexText at the recording step.
                                If Not obj_BRIVOBEXNumBox.EnabledIn_Ignore Then obj_BRIVOBEXNumBox.brivobexReadOnly = Not obj_BRIVOBEXNumBox.EnabledInBlank
                                If Not obj_BRIVOBEXNumBox.VisibleIn_Ignore Then obj_BRIVOBEXNumBox.Visible = obj_BRIVOBEXNumBox.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not obj_BRIVOBEXNumBox.EnabledIn_Ignore Then obj_BRIVOBEXNumBox.brivobexReadOnly = Not obj_BRIVOBEXNumBox.EnabledInBrowsing
                                If Not obj_BRIVOBEXNumBox.VisibleIn_Ignore Then obj_BRIVOBEXNumBox.Visible = obj_BRIVOBEXNumBox.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not obj_BRIVOBEXNumBox.EnabledIn_Ignore Then obj_BRIVOBEXNumBox.brivobexReadOnly = Not obj_BRIVOBEXNumBox.EnabledInCreating
                                If Not obj_BRIVOBEXNumBox.VisibleIn_Ignore Then obj_BRIVOBEXNumBox.Visible = obj_BRIVOBEXNumBox.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not obj_BRIVOBEXNumBox.EnabledIn_Ignore Then obj_BRIVOBEXNumBox.brivobexReadOnly = Not obj_BRIVOBEXNumBox.EnabledInDisabled
                                If Not obj_BRIVOBEXNumBox.VisibleIn_Ignore Then obj_BRIVOBEXNumBox.Visible = obj_BRIVOBEXNumBox.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not obj_BRIVOBEXNumBox.EnabledIn_Ignore Then obj_BRIVOBEXNumBox.brivobexReadOnly = Not obj_BRIVOBEXNumBox.EnabledInEditing
                                If Not obj_BRIVOBEXNumBox.VisibleIn_Ignore Then obj_BRIVOBEXNumBox.Visible = obj_BRIVOBEXNumBox.VisibleInEditing
                        End Select
                        obj_BRIVOBEXNumBox = Nothing
                        ' In Add and Edit the number box records brivobexText as the second
                        ' argument. In DelCopy it records it as the third, matching the other
                        ' value-holding controls.
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.brivobexText, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.brivobexText)
                        End If
                    ' Handled exactly like BRIVOBEXNumBox, with brivobexReadOnly for locking and
                    ' brivobexText for the recorded value.
                    Case "BRIVOBEXNumberBox"
                        Dim obj_BRIVOBEXNumberBox As BRIVOBEXNumberBox = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                If Not obj_BRIVOBEXNumberBox.EnabledIn_Ignore Then obj_BRIVOBEXNumberBox.brivobexReadOnly = Not obj_BRIVOBEXNumberBox.EnabledInBlank
                                If Not obj_BRIVOBEXNumberBox.VisibleIn_Ignore Then obj_BRIVOBEXNumberBox.Visible = obj_BRIVOBEXNumberBox.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not obj_BRIVOBEXNumberBox.EnabledIn_Ignore Then obj_BRIVOBEXNumberBox.brivobexReadOnly = Not obj_BRIVOBEXNumberBox.EnabledInBrowsing
                                If Not obj_BRIVOBEXNumberBox.VisibleIn_Ignore Then obj_BRIVOBEXNumberBox.Visible = obj_BRIVOBEXNumberBox.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not obj_BRIVOBEXNumberBox.EnabledIn_Ignore Then obj_BRIVOBEXNumberBox.brivobexReadOnly = Not obj_BRIVOBEXNumberBox.EnabledInCreating
                                If Not obj_BRIVOBEXNumberBox.VisibleIn_Ignore Then obj_BRIVOBEXNumberBox.Visible = obj_BRIVOBEXNumberBox.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not obj_BRIVOBEXNumberBox.EnabledIn_Ignore Then obj_BRIVOBEXNumberBox.brivobexReadOnly = Not obj_BRIVOBEXNumberBox.EnabledInDisabled
                                If Not obj_BRIVOBEXNumberBox.VisibleIn_Ignore Then obj_BRIVOBEXNumberBox.Visible = obj_BRIVOBEXNumberBox.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not obj_BRIVOBEXNumberBox.EnabledIn_Ignore Then obj_BRIVOBEXNumberBox.brivobexReadOnly = Not obj_BRIVOBEXNumberBox.EnabledInEditing
                                If Not obj_BRIVOBEXNumberBox.VisibleIn_Ignore Then obj_BRIVOBEXNumberBox.Visible = obj_BRIVOBEXNumberBox.VisibleInEditing
                        End Select
                        obj_BRIVOBEXNumberBox = Nothing
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.brivobexText, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.brivobexText)
                        End If
                    ' A plain RichTextBox follows the TextBox rule. It is read-only in every mode
                    ' but Add and Edit, and its Text is recorded in Add, Edit and DelCopy.
                    Case "RichTextBox"
                        CType(obj, RichTextBox).ReadOnly = Not (inMode = ObjectStatus.Add) And Not (inMode = ObjectStatus.Edit)
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.text, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.text)
                        End If
                    ' The component's children are handled only one level deep inside this case.
                    ' ChangeControlMode is not called on it, so a container nested inside the
                    ' component is not reached.
                    Case "RTFComponent"
                        ' The rich-text component has no per-mode flags. Its editor is locked and
                        ' its other children disabled in every mode except Edit and Add, DelCopy
                        ' included. Its content is never passed to UpdateChangesTable.
                        If Not inMode = ObjectStatus.Edit And Not inMode = ObjectStatus.Add Then
                            ' A component with no children is left untouched in every mode,
                            ' because both branches do their work only inside this test.
                            If obj.HasChildren Then
                                For Each subctrl As Object In obj.Controls
                                    ' The editor child is matched by type name and cast to
                                    ' RichTextBox. Every other child is cast to ToolStrip, so a
                                    ' child of any other type throws InvalidCastException.
                                    If subctrl.GetType.Name = "RichTextBoxPrintCtrl" Then
                                        ' Only the editor's ReadOnly is changed here. Its Enabled
                                        ' and Visible keep their values.
                                        CType(subctrl, RichTextBox).ReadOnly = True
                                    Else
                                        ' This disables a whole strip with no regard to per-button
                                        ' flags. The ToolStrip case further down instead forces
                                        ' the strip on and applies each flagged button's own
                                        ' settings.
                                        CType(subctrl, ToolStrip).Enabled = False
                                    End If
                                Next
                            End If
                        Else
                            ' In Edit and Add the same two-way split is reversed: the editor
                            ' becomes writable and every other child is enabled.
                            If obj.HasChildren Then
                                For Each subctrl As Object In obj.Controls
                                    If subctrl.GetType.Name = "RichTextBoxPrintCtrl" Then
                                        CType(subctrl, RichTextBox).ReadOnly = False
                                    Else
                                        CType(subctrl, ToolStrip).Enabled = True
                                    End If
                                Next
                            End If
                        End If
                    ' Empty cases such as this keep the type out of Case Else. There it would be
                    ' disabled outside Add and Edit, or its children would be walked.
                    Case "Label"
                    ' Labels of both kinds keep their Enabled and Visible state in every mode, and
                    ' nothing is recorded for them.
                    Case "BRIVOBEXLabel"
                    ' The GroupBox's own Enabled and Visible are never set; only its children
                    ' change. A plain GroupBox's base type is Control, so the base-control step at
                    ' the start of the nested call does nothing for it.
                    Case "GroupBox"
                        ' The recursion goes through the overridable method, so an override in a
                        ' derived form is also called for each nested GroupBox, Panel and tab
                        ' page.
                        ChangeControlMode(obj, inMode, inChangeFormStatus)
                    ' A MenuStrip or StatusStrip never reaches this case, because dispatch is by
                    ' exact type name and each has its own empty case further down.
                    Case "ToolStrip"
                        ' The strip itself is forced enabled in every mode. Only items whose full
                        ' type name, namespace included, is DraveVel.BRIVOBEXToolStripButton are
                        ' switched; all other items keep their state.
                        obj.Enabled = True
                        ' Only the strip's top-level Items are visited. Items inside drop-downs
                        ' are not reached, so a flagged button in a drop-down keeps its state.
                        For Each tlsBTN As Object In CType(obj, ToolStrip).Items
                            ' GetType.ToString gives the full name with namespace. A class derived
                            ' from BRIVOBEXToolStripButton, or a same-named class in another
                            ' namespace, does not match and keeps its state.
                            If tlsBTN.GetType.ToString = "DraveVel.BRIVOBEXToolStripButton" Then
                                Dim objButton As BRIVOBEXToolStripButton = tlsBTN
                                Select Case inMode
                                    Case ObjectStatus.Blank
                                        ' Strip buttons take Enabled straight from the flag, not
                                        ' through an inverted read-only flag. EnabledInBlank True
                                        ' means the button is enabled in Blank.
                                        If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInBlank
                                        If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInBlank
                                    Case ObjectStatus.Browse
                                        ' With EnabledIn_Ignore True the button keeps the Enabled
                                        ' value it had before this call. Only Visible is driven by
                                        ' the mode, unless VisibleIn_Ignore is also True.
                                        If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInBrowsing
                                        If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInBrowsing
                                    Case ObjectStatus.Add
                                        If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInCreating
                                        If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInCreating
                                    Case ObjectStatus.Disabled
                                        If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInDisabled
                                        If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInDisabled
                                    Case ObjectStatus.Edit
                                        If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInEditing
                                        If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInEditing
                                End Select
                                objButton = Nothing
                            End If
                        Next
                    ' Neither the MenuStrip nor any of its items are changed in any mode.
                    Case "MenuStrip"
                    Case "StatusStrip"
                    ' A plain TabControl's pages are passed straight to this method. A page with
                    ' no controls only runs an empty loop and keeps its own Enabled state.
                    Case "TabControl"
                        ' Each TabPage is walked as its own container; the TabControl's own
                        ' Enabled and Visible are never changed.
                        For Each tb As System.Windows.Forms.TabPage In CType(obj, TabControl).TabPages
                            ' TabPage derives from Panel, not from BRIVOBEXBaseControl, so the
                            ' base-control step in the nested call does nothing for a page.
                            ChangeControlMode(tb, inMode, inChangeFormStatus)
                        Next
                    ' Unlike a plain TabControl, this one is walked through its Controls
                    ' collection. There each page's type name is TabPage, which has no case, so it
                    ' falls to Case Else. A page with children is walked, and an empty page is
                    ' disabled outside Add and Edit. Example: an empty page in Browse ends with
                    ' Enabled False here, but keeps its state under a plain TabControl.
                    Case "BRIVOBEXTabControl"
                        Dim objTabControl As BRIVOBEXTabControl = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                ' The tab control's flags drive Enabled directly, as for buttons,
                                ' rather than a read-only flag.
                                If Not objTabControl.EnabledIn_Ignore Then objTabControl.Enabled = objTabControl.EnabledInBlank
                                If Not objTabControl.VisibleIn_Ignore Then objTabControl.Visible = objTabControl.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not objTabControl.EnabledIn_Ignore Then objTabControl.Enabled = objTabControl.EnabledInBrowsing
                                If Not objTabControl.VisibleIn_Ignore Then objTabControl.Visible = objTabControl.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not objTabControl.EnabledIn_Ignore Then objTabControl.Enabled = objTabControl.EnabledInCreating
                                If Not objTabControl.VisibleIn_Ignore Then objTabControl.Visible = objTabControl.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not objTabControl.EnabledIn_Ignore Then objTabControl.Enabled = objTabControl.EnabledInDisabled
                                If Not objTabControl.VisibleIn_Ignore Then objTabControl.Visible = objTabControl.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not objTabControl.EnabledIn_Ignore Then objTabControl.Enabled = objTabControl.EnabledInEditing
                                If Not objTabControl.VisibleIn_Ignore Then objTabControl.Visible = objTabControl.VisibleInEditing
                        End Select
                        ' After its own flags are applied, the control is walked like a container,
                        ' so its children go through this same Select Case.
                        ChangeControlMode(obj, inMode, inChangeFormStatus)
                        ' Clearing the local after the recursive call has no effect on the
                        ' control, because the walk of its children has already finished.
                        objTabControl = Nothing
                    ' Only the exact type name Panel lands here. A FlowLayoutPanel or
                    ' TableLayoutPanel falls to Case Else instead. That case still walks it when
                    ' it has children, but disables it outside Add and Edit when it is empty.
                    Case "Panel"
                        ChangeControlMode(obj, inMode, inChangeFormStatus)
                    Case "BRIVOBEXBaseGrid"
                        ' Grids ignore the _Ignore flags: Enabled, Visible, AllowUpdate,
                        ' AllowDelete and AllowAddNew are always set from the mode's properties.
                        ' UpdateRowCount runs last in every branch. Grid contents are never
                        ' recorded as changes.
                        Dim objGrid As BRIVOBEXBaseGrid = obj
                        ' In DelCopy, or in any mode without a branch, the grid keeps all five
                        ' settings and UpdateRowCount is not called.
                        Select Case inMode
                            Case ObjectStatus.Blank
                                ' Example: EnabledInBlank False disables the whole grid in Blank,
                                ' even when AllowUpdateInBlank would allow updates.
                                objGrid.Enabled = objGrid.EnabledInBlank
                                objGrid.Visible = objGrid.VisibleInBlank
                                ' The per-mode update and delete values are copied unchanged into
                                ' the layout override. AllowAddNew is converted first because it
                                ' takes a different enum.
                                objGrid.Grid.DisplayLayout.Override.AllowUpdate = objGrid.AllowUpdateInBlank
                                objGrid.Grid.DisplayLayout.Override.AllowDelete = objGrid.AllowDeleteInBlank
                                ' Only DefaultableBoolean.True gives an add row fixed on top; both
                                ' False and Default turn adding off.
                                If objGrid.AllowAddNewInBlank = DefaultableBoolean.True Then
                                    ' AllowAddNew takes an UltraWinGrid enum rather than a
                                    ' DefaultableBoolean. This code only ever sets
                                    ' FixedAddRowOnTop or No.
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
                                Else
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                End If
                                ' UpdateRowCount is called only after all five settings of this
                                ' branch have been assigned.
                                objGrid.UpdateRowCount()
                            Case ObjectStatus.Browse
                                objGrid.Enabled = objGrid.EnabledInBrowsing
                                objGrid.Visible = objGrid.VisibleInBrowsing
                                objGrid.Grid.DisplayLayout.Override.AllowUpdate = objGrid.AllowUpdateInBrowsing
                                objGrid.Grid.DisplayLayout.Override.AllowDelete = objGrid.AllowDeleteInBrowsing
                                If objGrid.AllowAddNewInBrowsing = DefaultableBoolean.True Then
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
                                Else
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                End If
                                ' The same order holds in Browse: visibility and edit rights
                                ' first, then the add-row setting, and UpdateRowCount last.
                                objGrid.UpdateRowCount()
                            Case ObjectStatus.Add
                                objGrid.Enabled = objGrid.EnabledInCreating
                                objGrid.Visible = objGrid.VisibleInCreating
                                objGrid.Grid.DisplayLayout.Override.AllowUpdate = objGrid.AllowUpdateInCreating
                                objGrid.Grid.DisplayLayout.Override.AllowDelete = objGrid.AllowDeleteInCreating
                                If objGrid.AllowAddNewInCreating = DefaultableBoolean.True Then
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
                                Else
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                End If
                                objGrid.UpdateRowCount()
                            Case ObjectStatus.Disabled
                                objGrid.Enabled = objGrid.EnabledInDisabled
                                objGrid.Visible = objGrid.VisibleInDisabled
                                objGrid.Grid.DisplayLayout.Override.AllowUpdate = objGrid.AllowUpdateInDisabled
                                objGrid.Grid.DisplayLayout.Override.AllowDelete = objGrid.AllowDeleteInDisabled
                                If objGrid.AllowAddNewInDisabled = DefaultableBoolean.True Then
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
                                Else
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                End If
                                objGrid.UpdateRowCount()
                            Case ObjectStatus.Edit
                                objGrid.Enabled = objGrid.EnabledInEditing
                                objGrid.Visible = objGrid.VisibleInEditing
                                objGrid.Grid.DisplayLayout.Override.AllowUpdate = objGrid.AllowUpdateInEditing
                                objGrid.Grid.DisplayLayout.Override.AllowDelete = objGrid.AllowDeleteInEditing
                                If objGrid.AllowAddNewInEditing = DefaultableBoolean.True Then
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
                                Else
                                    objGrid.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                                End If
                                objGrid.UpdateRowCount()
                        End Select
                        objGrid = Nothing
                    ' These two window types keep their state, and their children, if any, are not
                    ' walked.
                    Case "DragEffectWnd"
                    Case "DropGuideWnd"
                    ' Flagged buttons take Enabled and Visible from the flags. No value is
                    ' recorded for a button in any mode.
                    Case "BRIVOBEXButton"
                        Dim objButton As BRIVOBEXButton = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInBlank
                                If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInBrowsing
                                If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInCreating
                                If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInDisabled
                                If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not objButton.EnabledIn_Ignore Then objButton.Enabled = objButton.EnabledInEditing
                                If Not objButton.VisibleIn_Ignore Then objButton.Visible = objButton.VisibleInEditing
                        End Select
                        objButton = Nothing
                    ' Plain buttons are left alone, so a Button stays enabled in Browse. An
                    ' unlisted childless control in Case Else would be disabled there.
                    Case "Button"
                    ' Only the MdiClient itself is forced on. The MDI child forms it hosts are not
                    ' walked from here.
                    Case "MdiClient"
                        ' MdiClient is kept enabled and visible in every mode instead of following
                        ' the mode rules.
                        obj.enabled = True
                        obj.visible = True
                    ' Example: in Disabled, False Or False gives False, so the combo is disabled.
                    ' In Add it is enabled.
                    Case "ComboBox"
                        ' Plain combo boxes, list boxes, date pickers and check boxes switch
                        ' Enabled rather than a read-only flag, so outside Add and Edit they are
                        ' disabled. SelectedValue is recorded as is, and it is Nothing when no
                        ' item is selected.
                        obj.Enabled = (inMode = ObjectStatus.Add Or inMode = ObjectStatus.Edit)
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            ' SelectedValue is read late-bound and passed on as an Object, so the
                            ' type recorded is the type the combo holds.
                            UpdateChangesTable(obj.name, obj.SelectedValue, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.SelectedValue)
                        End If
                    ' RdOnly is set to the inverse of the mode flag. EnabledInEditing True gives
                    ' RdOnly False in Edit.
                    Case "BRIVOBEXComboBox"
                        Dim objCombo As BRIVOBEXComboBox = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                ' The combo and check box are locked through RdOnly, while the
                                ' radio button and the flagged buttons use Enabled instead.
                                If Not objCombo.EnabledIn_Ignore Then objCombo.RdOnly = Not objCombo.EnabledInBlank
                                If Not objCombo.VisibleIn_Ignore Then objCombo.Visible = objCombo.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not objCombo.EnabledIn_Ignore Then objCombo.RdOnly = Not objCombo.EnabledInBrowsing
                                If Not objCombo.VisibleIn_Ignore Then objCombo.Visible = objCombo.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not objCombo.EnabledIn_Ignore Then objCombo.RdOnly = Not objCombo.EnabledInCreating
                                If Not objCombo.VisibleIn_Ignore Then objCombo.Visible = objCombo.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not objCombo.EnabledIn_Ignore Then objCombo.RdOnly = Not objCombo.EnabledInDisabled
                                If Not objCombo.VisibleIn_Ignore Then objCombo.Visible = objCombo.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not objCombo.EnabledIn_Ignore Then objCombo.RdOnly = Not objCombo.EnabledInEditing
                                If Not objCombo.VisibleIn_Ignore Then objCombo.Visible = objCombo.VisibleInEditing
                        End Select
                        objCombo = Nothing
                        ' The same SelectedValue recording as the plain ComboBox. It runs after
                        ' the flags and does not depend on them.
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.SelectedValue, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.SelectedValue)
                        End If

                    ' A ListBox follows the plain ComboBox rule: it is enabled only in Add and
                    ' Edit and records SelectedValue.
                    Case "ListBox"
                        obj.Enabled = (inMode = ObjectStatus.Add Or inMode = ObjectStatus.Edit)
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.SelectedValue, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.SelectedValue)
                        End If
                    ' The picker records its Value rather than its text. It is disabled outside
                    ' Add and Edit.
                    Case "DateTimePicker"
                        obj.Enabled = (inMode = ObjectStatus.Add Or inMode = ObjectStatus.Edit)
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.value, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.value)
                        End If
                    ' Radio buttons take Enabled straight from the flags. EnabledInBrowsing False
                    ' disables the radio button in Browse.
                    Case "BRIVOBEXRadioButton"
                        Dim objRadio As BRIVOBEXRadioButton = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                If Not objRadio.EnabledIn_Ignore Then objRadio.Enabled = objRadio.EnabledInBlank
                                If Not objRadio.VisibleIn_Ignore Then objRadio.Visible = objRadio.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not objRadio.EnabledIn_Ignore Then objRadio.Enabled = objRadio.EnabledInBrowsing
                                If Not objRadio.VisibleIn_Ignore Then objRadio.Visible = objRadio.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not objRadio.EnabledIn_Ignore Then objRadio.Enabled = objRadio.EnabledInCreating
                                If Not objRadio.VisibleIn_Ignore Then objRadio.Visible = objRadio.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not objRadio.EnabledIn_Ignore Then objRadio.Enabled = objRadio.EnabledInDisabled
                                If Not objRadio.VisibleIn_Ignore Then objRadio.Visible = objRadio.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not objRadio.EnabledIn_Ignore Then objRadio.Enabled = objRadio.EnabledInEditing
                                If Not objRadio.VisibleIn_Ignore Then objRadio.Visible = objRadio.VisibleInEditing
                        End Select
                        objRadio = Nothing
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            ' Radio and check controls record their Boolean Checked state, not
                            ' text.
                            UpdateChangesTable(obj.name, obj.checked, "")
                        End If
                        ' In DelCopy the Checked state goes into the third argument, as text does
                        ' for the text boxes.
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.checked)
                        End If
                    ' This check box locks through RdOnly, so each EnabledIn flag is inverted.
                    ' EnabledInBrowsing False makes it read-only in Browse.
                    Case "BRIVOBEXCheckBox"
                        Dim objCheck As BRIVOBEXCheckBox = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                If Not objCheck.EnabledIn_Ignore Then objCheck.RdOnly = Not objCheck.EnabledInBlank
                                If Not objCheck.VisibleIn_Ignore Then objCheck.Visible = objCheck.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not objCheck.EnabledIn_Ignore Then objCheck.RdOnly = Not objCheck.EnabledInBrowsing
                                If Not objCheck.VisibleIn_Ignore Then objCheck.Visible = objCheck.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not objCheck.EnabledIn_Ignore Then objCheck.RdOnly = Not objCheck.EnabledInCreating
                                If Not objCheck.VisibleIn_Ignore Then objCheck.Visible = objCheck.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not objCheck.EnabledIn_Ignore Then objCheck.RdOnly = Not objCheck.EnabledInDisabled
                                If Not objCheck.VisibleIn_Ignore Then objCheck.Visible = objCheck.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not objCheck.EnabledIn_Ignore Then objCheck.RdOnly = Not objCheck.EnabledInEditing
                                If Not objCheck.VisibleIn_Ignore Then objCheck.Visible = objCheck.VisibleInEditing
                        End Select
                        objCheck = Nothing
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.checked, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.checked)
                        End If
                    ' A plain CheckBox is disabled outside Add and Edit, and its Checked state is
                    ' recorded.
                    Case "CheckBox"
                        obj.Enabled = (inMode = ObjectStatus.Add Or inMode = ObjectStatus.Edit)
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            UpdateChangesTable(obj.name, obj.checked, "")
                        End If
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.checked)
                        End If
                    ' WebBrowser and TreeView keep their state, nothing is recorded for them, and
                    ' their children are not walked.
                    Case "WebBrowser"
                    Case "TreeView"
                    ' The date box locks through ReadOnly with inverted flags, like the text
                    ' boxes.
                    Case "BRIVOBEXDateBox"
                        Dim objDate As BRIVOBEXDateBox = obj
                        Select Case inMode
                            Case ObjectStatus.Blank
                                If Not objDate.EnabledIn_Ignore Then objDate.ReadOnly = Not objDate.EnabledInBlank
                                If Not objDate.VisibleIn_Ignore Then objDate.Visible = objDate.VisibleInBlank
                            Case ObjectStatus.Browse
                                If Not objDate.EnabledIn_Ignore Then objDate.ReadOnly = Not objDate.EnabledInBrowsing
                                If Not objDate.VisibleIn_Ignore Then objDate.Visible = objDate.VisibleInBrowsing
                            Case ObjectStatus.Add
                                If Not objDate.EnabledIn_Ignore Then objDate.ReadOnly = Not objDate.EnabledInCreating
                                If Not objDate.VisibleIn_Ignore Then objDate.Visible = objDate.VisibleInCreating
                            Case ObjectStatus.Disabled
                                If Not objDate.EnabledIn_Ignore Then objDate.ReadOnly = Not objDate.EnabledInDisabled
                                If Not objDate.VisibleIn_Ignore Then objDate.Visible = objDate.VisibleInDisabled
                            Case ObjectStatus.Edit
                                If Not objDate.EnabledIn_Ignore Then objDate.ReadOnly = Not objDate.EnabledInEditing
                                If Not objDate.VisibleIn_Ignore Then objDate.Visible = objDate.VisibleInEditing
                        End Select
                        objDate = Nothing
                        If inMode = ObjectStatus.Edit Or inMode = ObjectStatus.Add Then
                            ' The date box records BRIVOBEXValue rather than its text.
                            UpdateChangesTable(obj.name, obj.BRIVOBEXValue, "")
                        End If
                        ' In DelCopy, BRIVOBEXValue goes into the third argument, matching the
                        ' other value-holding controls.
                        If inMode = ObjectStatus.DelCopy Then
                            UpdateChangesTable(obj.name, "", obj.BRIVOBEXValue)
                        End If
                    ' The document viewer is left untouched in every mode, and its children are
                    ' not walked.
                    Case "BRIVOBEXDocumentViewer"
                    Case Else
                        ' A control whose immediate base is BRIVOBEXBaseControl is handed
                        ' ChangeStatus with True and is not walked here. Any other control with
                        ' children is walked as a container. A childless control of an unlisted
                        ' type, such as a PictureBox, is enabled only in Add and Edit and disabled
                        ' in Blank, Browse, Disabled and DelCopy.
                        If obj.GetType.BaseType.Name = "BRIVOBEXBaseControl" Then
                            ' The second argument stays True even in a walk started with
                            ' inChangeFormStatus False.
                            CType(obj, BRIVOBEXBaseControl).ChangeStatus(inMode, True)
                        Else
                            ' HasChildren is read late-bound and is True once Controls holds any
                            ' control. A SplitContainer therefore lands here and is walked. Its
                            ' two SplitterPanels have no case, so each comes back to Case Else.
                            If obj.HasChildren Then
                                ' The nested call receives the same inChangeFormStatus, so the
                                ' event and status rules for this child match those of its parent.
                                ChangeControlMode(obj, inMode, inChangeFormStatus)
                            Else
                                ' Example: an empty SplitterPanel or PictureBox in Browse gets
                                ' False Or False, so it ends with Enabled False. In Edit it is
                                ' enabled again.
                                obj.Enabled = (inMode = ObjectStatus.Add Or inMode = ObjectStatus.Edit)
                            End If

                        End If
                End Select
            Next
        End If

    End Sub

End Class
