''' <summary>
''' A modal dialog that asks for one value using one of four editors: a text box, a date box, a
''' number box or a combo box. The type string passed to the constructor is kept in InputValueType
''' and is compared after trimming and upper-casing, so "date " and "Date" both pick the date
''' editor. The constructor shows that editor and seeds it, Shown gives it focus, and OK copies its
''' value into InputValue before closing with DialogResult.OK. Any other type string leaves the
''' designer's layout unchanged, and OK then leaves InputValue as it was. Cancel also leaves
''' InputValue untouched, so callers should check DialogResult before reading it.
''' </summary>
Public Class BRIVOBEXInputBox
	Public InputValue As Object = Nothing
	Public InputValueType As String = ""
	Public Sub New(ByVal inCaption As String, Optional ByVal inDefaultValue As Object = Nothing, Optional ByVal inMultiLine As Boolean = False, Optional ByVal inType As String = "TEXT", Optional ByVal inComboDatatable As DataTable = Nothing, Optional ByVal inPasswordCharacter As Boolean = False, Optional inCombo_ValueMember As String = "SysRef", Optional inCombo_DisplayMember As String = "Key")

		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Me.Label.Text = inCaption
		Me.InputValueType = inType
		Select Case inType.Trim.ToUpper
			Case "TEXT"
				Me.InputDateBox.Visible = False
				Me.InputBox.Visible = True
				Me.InputNumBox.Visible = False
				Me.InputComboBox.Visible = False
				Me.InputBox.Multiline = inMultiLine
				If Not inDefaultValue Is Nothing Then
					' The default is first turned into a string, and any line feed followed by a
					' carriage return becomes CRLF, so the text box shows a proper line break.
					inDefaultValue = inDefaultValue.ToString().Replace(vbLf & vbCr, vbCrLf)
					Me.InputBox.Text = inDefaultValue
				End If
				' Only multiline text gets a resizable 640x480 window with Enter, Tab and a
				' vertical scrollbar. Single-line text keeps a fixed tool window where Enter and
				' Tab are not taken by the box.
				If inMultiLine Then
					Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
					Me.InputBox.AcceptsReturn = True
					Me.InputBox.AcceptsTab = True
					Me.InputBox.ScrollBars = ScrollBars.Vertical
					Me.Width = 640
					Me.Height = 480
				Else
					Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
					Me.InputBox.AcceptsReturn = False
					Me.InputBox.AcceptsTab = False
					Me.InputBox.ScrollBars = ScrollBars.None
				End If
				' The password mask is applied only in the TEXT case and is ignored for every
				' other type.
				If inPasswordCharacter = True Then Me.InputBox.PasswordChar = "•"c
			Case "DATE"
				Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
				Me.InputDateBox.Visible = True
				Me.InputBox.Visible = False
				Me.InputNumBox.Visible = False
				Me.InputComboBox.Visible = False
				If Not inDefaultValue Is Nothing Then
					Me.InputDateBox.BRIVOBEXValue = inDefaultValue
				End If
			Case "INTEGER"
				Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
				Me.InputDateBox.Visible = False
				Me.InputBox.Visible = False
				Me.InputNumBox.Visible = True
				Me.InputComboBox.Visible = False
				' INTEGER and DECIMAL share one number box and differ only in its mode, INT here
				' and MONEY below.
				Me.InputNumBox.brivobexMode = BRIVOBEXNumberBox.NumberMode.INT
				If Not inDefaultValue Is Nothing Then
					Me.InputNumBox.brivobexText = inDefaultValue
				End If
			Case "DECIMAL"
				Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
				Me.InputDateBox.Visible = False
				Me.InputBox.Visible = False
				Me.InputNumBox.Visible = True
				Me.InputComboBox.Visible = False
				Me.InputNumBox.brivobexMode = BRIVOBEXNumberBox.NumberMode.MONEY
				If Not inDefaultValue Is Nothing Then
					Me.InputNumBox.brivobexText = inDefaultValue
				End If
			Case "COMBOBOX"
				Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
				Me.InputDateBox.Visible = False
				Me.InputBox.Visible = False
				Me.InputNumBox.Visible = False
				Me.InputComboBox.Visible = True
				Me.InputComboBox.DropDownOnFocus = False
				' The member names are set before DataSource so that binding uses these columns.
				' With the defaults, "Key" is shown and "SysRef" is returned.
				Me.InputComboBox.DisplayMember = inCombo_DisplayMember
				Me.InputComboBox.ValueMember = inCombo_ValueMember
				Me.InputComboBox.DataSource = inComboDatatable
				If Not inDefaultValue Is Nothing Then
					' The default is matched against the ValueMember column, not against the
					' displayed text.
					Me.InputComboBox.SelectedValue = inDefaultValue
				End If
			Case Else

		End Select
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Select Case Me.InputValueType.Trim.ToUpper
			Case "TEXT"
				Me.InputValue = Me.InputBox.Text
			Case "DATE"
				Me.InputValue = Me.InputDateBox.BRIVOBEXValue
			Case "INTEGER"
				' Both numeric types read brivobexTextValue, so the mode set in the constructor
				' decides how the result is formatted.
				Me.InputValue = Me.InputNumBox.brivobexTextValue
			Case "DECIMAL"
				Me.InputValue = Me.InputNumBox.brivobexTextValue
			Case "COMBOBOX"
				Me.InputValue = Me.InputComboBox.SelectedValue
			Case Else

		End Select
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub BRIVOBEXInputBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		Select Case Me.InputValueType.Trim.ToUpper
			Case "TEXT"
				Me.InputBox.Focus()
			Case "DATE"
				Me.InputDateBox.Focus()
			Case "INTEGER"
				Me.InputNumBox.Focus()
			Case "DECIMAL"
				Me.InputNumBox.Focus()
			Case "COMBOBOX"
				Me.InputComboBox.Focus()
			Case Else

		End Select
	End Sub

End Class
