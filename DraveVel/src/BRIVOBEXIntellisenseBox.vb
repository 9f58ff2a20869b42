' A text box that offers a bracketed-name completion popup. Names added through AddToList are
' stored wrapped in square brackets. On each text change the handler scans around the caret for
' the current token, shows matching names in a ListBox placed under the box, and records the
' token's start and end in _indexstart and _indexend. Arrow keys move focus into the popup. Enter,
' Tab or a double-click then call AcceptItem, which replaces exactly that recorded range with the
' chosen entry, and _acceptingitem keeps the resulting text change from reopening the popup.
Imports System.Drawing
Imports System.Windows.Forms

Public Class BRIVOBEXIntellisenseBox
    Inherits BRIVOBEXTextBox
#Region "Variables"
    ''' <summary>
    ''' Popup that lists the candidates; WithEvents lets the Handles clauses below receive its key,
    ''' leave and double-click events.
    ''' </summary>
    Private WithEvents _listBox As New ListBox
    ''' <summary>
    ''' Candidate entries, always held in bracketed form such as "[name]".
    ''' </summary>
    Private _list As New List(Of String)
    ''' <summary>
    ''' Set only while AcceptItem edits the text, so that TextChanged skips its scan for that edit.
    ''' </summary>
    Private _acceptingitem As Boolean = False
    ''' <summary>
    ''' Token bounds found by TextChanged; AcceptItem selects the span from _indexstart up to
    ''' _indexend and overwrites it.
    ''' </summary>
    Private _indexstart As Integer = 0
    Private _indexend As Integer = 0
#End Region

    ''' <summary>
    ''' "name" is stored as "[name]"; a second add of the same text is ignored, and the Contains
    ''' check is case-sensitive.
    ''' </summary>
    Public Sub AddToList(ByVal inString As String)
        If Not _list.Contains("[" & inString & "]") Then
            _list.Add("[" & inString & "]")
        End If
    End Sub
    Public Sub ClearList()
        _list.Clear()
    End Sub
    Private Function GetPoint() As Point
        Dim p_MeasureArea As SizeF = Graphics.FromHwnd(Me.Handle).MeasureString(Text.Substring(0, Me.SelectionStart), Me.Font)
        Return New Point(Integer.Parse(p_MeasureArea.Width) + Me.Location.X, Integer.Parse(p_MeasureArea.Height) + Me.Location.Y)
    End Function
    Private Sub BRIVOBEXIntellisenseBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If _listBox.Visible Then
            If e.KeyCode = Keys.Down Then
                _listBox.Focus()
                Try
                    _listBox.SelectedItem = _listBox.Items.Item(0)
                Catch ex As Exception
                End Try
            ElseIf e.KeyCode = Keys.Up Then
                _listBox.Focus()
                ' No Try is needed here because the popup is made visible only when it holds at
                ' least one item.
                _listBox.SelectedItem = _listBox.Items.Item(_listBox.Items.Count - 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter and Tab both accept the selected entry; Escape closes the popup and hands focus back
    ''' to the text box.
    ''' </summary>
    Private Sub _listBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _listBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            AcceptItem()
        ElseIf e.KeyCode = Keys.Tab Then
            AcceptItem()
        ElseIf e.KeyCode = Keys.Escape Then
            _listBox.Visible = False
            Me.Focus()
        End If
    End Sub
    Private Sub _listBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _listBox.Leave
        _listBox.Visible = False
    End Sub
    Public Sub CloseListBox()
        _listBox.Visible = False
    End Sub
    Private Sub _listBox_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _listBox.MouseDoubleClick
        AcceptItem()
    End Sub
    ''' <summary>
    ''' The guard flag is raised before the text changes and cleared only after the popup is hidden.
    ''' </summary>
    Private Sub AcceptItem()
        If Not _acceptingitem Then
            _acceptingitem = True
            ' Selects the recorded token so that assigning SelectedText replaces it.
            Me.Select(_indexstart, _indexend - _indexstart)
            Try
                ' With nothing selected this throws, and the Catch skips the insert while the
                ' popup is still closed below.
                Dim p_selected As String = _listBox.SelectedItem.ToString
                Dim p_selectionLength As Integer = p_selected.Length
                ' This assignment raises TextChanged, and _acceptingitem makes that handler do
                ' nothing. Example: start 2 and "[NAME]" (length 6) leave the caret at 8.
                Me.SelectedText = p_selected
                Me.Select(_indexstart + p_selectionLength, 0)
                Me.Focus()
            Catch ex As Exception

            End Try
            _listBox.Visible = False
            Me.Focus()
            _acceptingitem = False
        End If
    End Sub
    Private Sub BRIVOBEXIntellisenseBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Focus moving into the popup (Down/Up in KeyUp) keeps it open; any other focus loss
        ' closes it.
        If Not _listBox.Focused Then
            _listBox.Visible = False
        End If
    End Sub

    Private Sub BRIVOBEXIntellisenseBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged

        If Not _acceptingitem Then
            If _list.Count > 0 Then

                Dim p_selectionStart As String = ""
                Dim p_text As String = ""
                ' Processes pending window messages before SelectionStart and Text are read.
                Application.DoEvents()
                Try

                    '################################################
                    '# 1) Find start box
                    '#  a) Starting at current cursor position, work backwards to "["
                    '#  b) if an "]" or a space or a "\" or line start is detected then stop
                    '#  c) if a "[" is detected then the next character is the start of the match string
                    '################################################

                    '################################################
                    '# 2) Find end box
                    '#  Do until "]" is detected or a line end or a "[" is detected or "\" is detected
                    '################################################

                    '################################################
                    '# 3) If both start and end boxes were found then run the matching sub
                    '################################################

                    '################################################
                    '# 4) Used for detection of a field
                    '################################################
                    _indexstart = Me.SelectionStart
                    '###--------------step 1---------------------
                    Do Until _indexstart < 1
                        ' Example: for "a [na" with the caret at 5, the scan reads "a" and "n",
                        ' then finds "[" at index 2 and stops with _indexstart = 2. With no "[" it
                        ' stops just after a blank, "]" or "\", or at 0.
                        If _indexstart <= Me.Text.Length Then
                            p_text = Me.Text.Substring(_indexstart - 1, 1)
                            If p_text.Trim = "" Or p_text.Trim = "]" Or p_text.Trim = "\" Then Exit Do
                            If p_text.Trim = "[" Then
                                _indexstart -= 1
                                Exit Do
                            End If
                        End If
                        _indexstart -= 1
                    Loop
                    '###--------------step 2---------------------
                    _indexEnd = _indexstart + 1
                    ' Starts one past _indexstart, so an opening "[" there is not tested. In the
                    ' example it reads "n" and "a" and stops at 5, the text length.
                    Do Until _indexEnd > Me.Text.Length - 1
                        p_text = Me.Text.Substring(_indexEnd, 1)
                        If p_text.Trim = "" Or p_text.Trim = "[" Or p_text.Trim = "\" Then Exit Do
                        If p_text.Trim = "]" Then
                            _indexEnd += 1
                            Exit Do
                        End If
                        _indexEnd += 1
                    Loop
                    '###--------------step 3---------------------
                    If Me.Text.Trim.Length > 0 And _indexEnd - _indexstart > 0 Then
                        If _indexEnd <= Me.Text.Length Then
                            p_selectionStart = Me.Text.Substring(_indexstart, _indexEnd - _indexstart)
                        End If
                    End If
                    '###--------------populate the listbox---------------------
                    _listBox.Items.Clear()
                    If p_selectionStart.Trim = "" Then
                    Else
                        Dim p_inputString As String
                        For Each p_inputString In _list
                            ' Comparison ignores case and also tries the entry without its leading
                            ' "[", so both "[na" and a bare "na" match "[NAME]".
                            If p_inputString.ToUpper.StartsWith(p_selectionStart.ToUpper) Or p_inputString.Substring(1).ToUpper.StartsWith(p_selectionStart.ToUpper) Then
                                _listBox.Items.Add(p_inputString)
                            End If
                        Next
                    End If

                    If _listBox.Items.Count > 0 Then
                        _listBox.Sorted = True
                        _listBox.Left = Me.Left
                        _listBox.Top = Me.Top + Me.Height
                        _listBox.Width = Me.Width
                        ' One spare row beyond the items, e.g. ItemHeight 13 with 3 items gives
                        ' 52.
                        _listBox.Height = _listBox.ItemHeight * (_listBox.Items.Count + 1)

                        ' Exact type test: inside a GroupBox the popup goes into the group box's
                        ' parent, offset by the group box's position so it still sits under this
                        ' box.
                        If Me.Parent.GetType Is GetType(GroupBox) Then
                            _listBox.Parent = Me.Parent.Parent
                            _listBox.Top += Me.Parent.Top
                            _listBox.Left += Me.Parent.Left
                        Else
                            _listBox.Parent = Me.Parent
                        End If

                        ' Keeps the popup's bottom edge inside its parent; the height is reduced,
                        ' not the position.
                        Dim p_displayableHeight As Integer = _listBox.Parent.Height - _listBox.Top
                        If _listBox.Height > p_displayableHeight Then
                            _listBox.Height = p_displayableHeight
                        End If
                        _listBox.BringToFront()

                        _listBox.Font = Me.Font
                        _listBox.ForeColor = Color.Blue
                        _listBox.BackColor = Color.WhiteSmoke
                        _listBox.BorderStyle = BorderStyle.FixedSingle
                        _listBox.Visible = True
                    Else
                        _listBox.Visible = False
                    End If
                Catch ex As Exception
                    ' Any failure while scanning or placing, such as the box having no parent,
                    ' just hides the popup.
                    _listBox.Visible = False
                End Try
            End If
        End If

    End Sub
End Class
