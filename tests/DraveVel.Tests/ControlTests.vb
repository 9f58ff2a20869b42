Imports DraveVel
Imports Infragistics.Win.UltraWinEditors.UltraWinCalc
Imports Infragistics.Win.UltraWinTabControl
Imports Xunit

' The entry controls, on a form as a user meets them.
Public Class ControlTests

    <Fact>
    Public Sub TextBoxTrimsFiltersFlashesAndMovesOnWithEnter()
        Using form As New Form()
            ' The name value carries leading and trailing spaces and an apostrophe, so it
            ' exercises trimming and quote escaping.
            Dim name As New BRIVOBEXTextBox() With {.Text = "  O'Neill  "}
            ' NumericOnly lets digits through, and CharFilterSpecial adds "+" to the allowed
            ' characters. A refused key comes back with Handled set.
            Dim phone As New BRIVOBEXTextBox() With {.Top = 30, .CharFilter = BRIVOBEXTextBox.CharFilterting.NumericOnly, .CharFilterSpecial = "+"}
            form.Controls.AddRange(New Control() {name, phone})
            form.Show()
            ' Text is trimmed. BRIVOBEXText also doubles each single quote, which is the form a
            ' quote takes inside an SQL string literal.
            Assert.Equal("O'Neill", name.Text)
            Assert.Equal("O''Neill", name.BRIVOBEXText)

            Assert.True(KeyPress(phone, "a"c).Handled)
            Assert.False(KeyPress(phone, "7"c).Handled)
            Assert.False(KeyPress(phone, "+"c).Handled)

            Dim back As Color = name.BackColor
            ' The half-second pump gives the flashing time to finish. Once it stops, isFlashing is
            ' false and the back colour is the one the box had before.
            name.StartFlashing(Color.Red, 50, 2)
            Assert.True(name.isFlashing)
            Pump(500)
            Assert.False(name.isFlashing)
            Assert.Equal(back, name.BackColor)

        End Using

        ' Enter moves on to the next box: the form runs its own (modal) message loop, as in a program.
        Using form As New Form()
            ' These boxes are shown modally through AfterKeys, because Enter has to be handled by
            ' the form's own message loop to move the focus.
            Dim first As New BRIVOBEXTextBox(), second As New BRIVOBEXTextBox() With {.Top = 30}
            form.Controls.AddRange(New Control() {first, second})
            Assert.Same(second, AfterKeys(form, first, Enter))
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxRefusesLinesPastItsMaximum()
        Using form As New Form()
            ' MaxLines is 2 and the box already holds "one". Pasting two more lines would make
            ' three.
            Dim notes As New BRIVOBEXTextBox() With {.Multiline = True, .MaxLines = 2, .Text = "one"}
            form.Controls.Add(notes)
            form.Show()
            Dim answers As New ModalAnswers()
            ' The caret is put at the end, so the paste would append. It is refused as a whole:
            ' one message names the limit, and the text stays "one".
            notes.Select(notes.TextLength, 0)
            answers.Run(Sub() notes.Paste(vbCrLf & "two" & vbCrLf & "three"))
            Assert.Equal({"Only 2 lines are allowed."}, answers.Messages)
            Assert.Equal("one", notes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NumberBoxesFormatAndKeepToTheirModeAndBounds()
        ' MONEY mode shows two decimals and keeps the value within its bounds. "12.5" shows as
        ' "12.50" with the decimal value 12.5. "150" becomes the maximum "100.00", and "5" becomes
        ' the minimum "10.00".
        Dim money As New BRIVOBEXNumberBox() With {.brivobexMode = BRIVOBEXNumberBox.NumberMode.MONEY, .brivobexMaximumValue = 100, .brivobexMinimumValue = 10}
        money.brivobexText = "12.5"
        Assert.Equal("12.50", money.Text)
        Assert.Equal(12.5D, CDec(money.brivobexTextValue))
        money.brivobexText = "150"
        Assert.Equal("100.00", money.Text)
        money.brivobexText = "5"
        Assert.Equal("10.00", money.Text)

        Dim count As New BRIVOBEXNumberBox() With {.brivobexMode = BRIVOBEXNumberBox.NumberMode.INT}
        ' INT mode refuses the decimal-point key. Text set directly, such as "4x", skips the key
        ' filter, so it is caught by validation instead, which sets Cancel.
        Assert.True(KeyPress(count, "."c).Handled)
        Assert.False(KeyPress(count, "4"c).Handled)
        count.Text = "4x"
        Dim check As New ComponentModel.CancelEventArgs()
        Raise(count, "OnValidating", check)
        Assert.True(check.Cancel)

        ' BRIVOBEXNumBox keeps its text in the inner txtNum. 1700 is outside 1800–2100, so
        ' validation cancels and the range message is set on txtNum through the box's
        ' ErrorProvider1.
        Dim year As New BRIVOBEXNumBox() With {.brivobexMode = BRIVOBEXNumBox.NumberMode.YEAR}
        year.txtNum.Text = "1700"
        check = New ComponentModel.CancelEventArgs()
        year.BRIVOBEXValidateValue(check)
        Assert.True(check.Cancel)
        Assert.Equal("Incorrect Year range. Range is between 1800 and 2100.", Part(Of ErrorProvider)(year, "ErrorProvider1").GetError(year.txtNum))

        ' With trailing zeroes trimmed: an empty year is kept, a year that is no number is a format
        ' error, "." over the whole value starts "0.", and a minus inside the digits is not compared.
        year.RemoveTrailingZeroes = True
        year.brivobexText = ""
        ' "19x5" is not a number, so the message is the format error rather than the range error.
        year.txtNum.Text = "19x5"
        check = New ComponentModel.CancelEventArgs()
        year.BRIVOBEXValidateValue(check)
        Assert.True(check.Cancel)
        Assert.Equal("Incorrect Year format.", Part(Of ErrorProvider)(year, "ErrorProvider1").GetError(year.txtNum))
        Dim ratio As New BRIVOBEXNumBox() With {.brivobexMode = BRIVOBEXNumBox.NumberMode.RATE, .RemoveTrailingZeroes = True, .brivobexMaximumValue = 100}
        ratio.brivobexText = "1.5"
        ' With all the text selected, "." is reported as Handled because the box writes "0."
        ' itself. Here Handled does not mean the key was refused.
        ratio.txtNum.SelectAll()
        Assert.True(KeyPress(ratio.txtNum, "."c).Handled)
        Assert.Equal("0.", ratio.txtNum.Text)
        ' Nothing is asserted after this. The line passes as long as setting such text throws
        ' nothing.
        ratio.txtNum.Text = "1-2"
        ' The same cases are repeated on the single-control BRIVOBEXNumberBox, whose check runs
        ' through OnValidating rather than BRIVOBEXValidateValue.
        Dim years As New BRIVOBEXNumberBox() With {.brivobexMode = BRIVOBEXNumberBox.NumberMode.YEAR, .RemoveTrailingZeroes = True}
        years.brivobexText = ""
        years.Text = "19x5"
        check = New ComponentModel.CancelEventArgs()
        Raise(years, "OnValidating", check)
        Assert.True(check.Cancel)
        Dim rate As New BRIVOBEXNumberBox() With {.brivobexMode = BRIVOBEXNumberBox.NumberMode.RATE, .RemoveTrailingZeroes = True}
        rate.brivobexText = "1.5"
        rate.SelectAll()
        Assert.True(KeyPress(rate, "."c).Handled)
        Assert.Equal("0.", rate.Text)
        ' As with the rate box above, this only has to run without throwing.
        money.Text = "1-2"
    End Sub

    <Fact>
    Public Sub ShiftCOpensTheCalculatorOnTheNumberBox()
        Using form As New Form()
            Dim amount As New BRIVOBEXNumberBox() With {.brivobexMode = BRIVOBEXNumberBox.NumberMode.MONEY}
            form.Controls.Add(amount)
            form.Show()
            ' The box holds 5 when Shift+C opens the calculator. The answer presses *, 4 and = and
            ' then accepts, so 5 × 4 comes back as "20.00" in money format.
            amount.brivobexText = "5"
            form.ActiveControl = amount
            Dim answers As New ModalAnswers() With {.Answer = Sub(calculator)
                                                                   ' The pad buttons sit in the calculator's only
                                                                   ' TableLayoutPanel. Each is found by its exact
                                                                   ' caption and clicked by raising OnClick.
                                                                   Dim pad As Control = Part(Of UltraCalculator)(calculator, "UltraCalculator1").Controls.OfType(Of TableLayoutPanel)().Single()
                                                                   For Each key In {"*", "4", "="}
                                                                       Raise(pad.Controls.OfType(Of Button)().Single(Function(b) b.Text = key), "OnClick", EventArgs.Empty)
                                                                   Next
                                                                   Part(Of Button)(calculator, "btnAccept").PerformClick()
                                                               End Sub}
            answers.Run(Sub() Press(form, Shift_L, AscW("c"c)))
            Assert.Equal("20.00", amount.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DateAndTimeBoxesHoldTheirValues()
        Using form As New Form()
            Dim day As New BRIVOBEXDateBox()
            form.Controls.Add(day)
            form.Show()
            ' The SQL format is year-month-day with a 24-hour clock, so 1:05:06 PM gives
            ' "13:05:06". Setting DBNull reads back as 1 January 1900.
            day.BRIVOBEXValue = #3/4/2024 1:05:06 PM#
            Assert.Equal("2024-03-04 13:05:06", day.BRIVOBEXValue_SQLFormat)
            day.BRIVOBEXValue = DBNull.Value
            Assert.Equal(#1/1/1900#, day.BRIVOBEXValue)
            ' A read-only date box refuses typed digits.
            day.ReadOnly = True
            Assert.True(KeyPress(day, "1"c).Handled)
        End Using

        ' The Up key steps the box it is pressed in, in the form's own (modal) message loop.
        Using form As New Form()
            ' The key is sent in nMin, the minutes part, so only the minutes step. 14:05:30
            ' becomes 14:06:30, and GetTime puts that time on today's date.
            Dim time As New BRIVOBEXTimebox() With {.Hour = 14, .Minutes = 5, .Seconds = 30}
            form.Controls.Add(time)
            AfterKeys(form, Part(Of BRIVOBEXNumberBox)(time, "nMin"), &HFF52)
            Assert.Equal(Date.Today.Add(New TimeSpan(14, 6, 30)), time.GetTime)
        End Using
    End Sub

    <Fact>
    Public Sub ReadOnlyChoiceBoxesKeepTheirValue()
        Using form As New Form()
            ' With RdOnly set, a click leaves the check box unchecked. The same click checks it
            ' once RdOnly is cleared, and the read-only combo refuses a typed letter.
            Dim agree As New BRIVOBEXCheckBox() With {.RdOnly = True}
            Dim pick As New BRIVOBEXComboBox() With {.Top = 30, .RdOnly = True}
            pick.Items.AddRange({"A", "B"})
            ' The masked box's BRIVOBEXText replaces a single quote with a backtick, whereas the
            ' text box doubles the quote.
            Dim code As New BRIVOBEXMaskedTextBox() With {.Top = 60, .Text = "it's"}
            form.Controls.AddRange(New Control() {agree, pick, code})
            form.Show()
            Raise(agree, "OnClick", EventArgs.Empty)
            Assert.False(agree.Checked)
            agree.RdOnly = False
            Raise(agree, "OnClick", EventArgs.Empty)
            Assert.True(agree.Checked)
            Assert.True(KeyPress(pick, "B"c).Handled)
            Assert.Equal("it`s", code.BRIVOBEXText)
        End Using
    End Sub

    <Fact>
    Public Sub RichTextBoxKeepsTheNewestLinesInTheirColour()
        Using form As New Form()
            Dim log As New BRIVOBEXRichTextBox() With {.BRIVOBEXLineLimit = 5}
            form.Controls.Add(log)
            form.Show()
            ' Ten lines in one go, as a log window writes them.
            For i As Integer = 1 To 9
                log.BRIVOBEXAppendText("line " & i, Color.Black)
            Next
            log.BRIVOBEXAppendText("line 10", Color.Red)
            ' The text is split on both CR and LF with empty entries dropped, so the check holds
            ' whichever line ending the box uses.
            Assert.Equal({"line 6", "line 7", "line 8", "line 9", "line 10"}, log.Text.Split({vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries))
            log.Select(log.Text.IndexOf("line 10"), 7)
            ' Colours are compared by ARGB value, because Color equality also compares named
            ' colours against unnamed ones. The last line keeps its red after the older lines are
            ' trimmed.
            Assert.Equal(Color.Red.ToArgb(), log.SelectionColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub IntellisenseBoxCompletesAField()
        Using form As New Form()
            ' "Name" is added to the list. Typing " [Na" after "Dear" shows the list, and Enter on
            ' the first entry completes the field to "[Name]", including the closing bracket.
            Dim text As New BRIVOBEXIntellisenseBox() With {.Width = 300, .Text = "Dear"}
            text.AddToList("Name")
            form.Controls.Add(text)
            form.Show()
            text.Select(4, 0)
            text.SelectedText = " [Na"
            Dim list As ListBox = Part(Of ListBox)(text, "_listBox")
            Assert.True(list.Visible)
            list.SelectedIndex = 0
            Raise(list, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("Dear [Name]", text.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TabControlChangesPageAndFollowsTheFormMode()
        Using form As New BRIVOBEXBaseForm()
            ' EnabledInBrowsing is False, so switching the form to Browse disables the tabs and
            ' switching to Edit enables them again.
            Dim tabs As New BRIVOBEXTabControl() With {.Dock = DockStyle.Fill, .EnabledInBrowsing = False}
            tabs.Tabs.AddRange({New UltraTab() With {.Key = "one", .Text = "One"}, New UltraTab() With {.Key = "two", .Text = "Two"}})
            Dim changed As New List(Of String)
            ' The handler records each change. Selecting "two" raises exactly one event, and
            ' afterwards only that tab's page is visible.
            AddHandler tabs.SelectedTabChanged, Sub(s, e) changed.Add(tabs.SelectedTab.Key)
            form.Controls.Add(tabs)
            form.Show()
            tabs.SelectedTab = tabs.Tabs("two")
            Assert.Equal({"two"}, changed)
            Assert.True(tabs.Tabs("two").TabPage.Visible)
            Assert.False(tabs.Tabs("one").TabPage.Visible)

            form.ChangeControlMode(form, RalnoTor.ObjectStatus.Browse)
            Assert.False(tabs.Enabled)
            form.ChangeControlMode(form, RalnoTor.ObjectStatus.Edit)
            Assert.True(tabs.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ButtonsAndToolStripButtonsFollowTheirSettings()
        Using form As New BRIVOBEXBaseForm()
            Dim enabledDuringClick As Boolean = True
            ' DisableDuringClick turns the button off while its Click handlers run and back on
            ' afterwards. It comes back on even when a handler throws, and that exception still
            ' reaches the caller.
            Dim save As New BRIVOBEXButton() With {.DisableDuringClick = True}
            AddHandler save.Click, Sub() enabledDuringClick = save.Enabled
            Dim failing As New BRIVOBEXButton() With {.DisableDuringClick = True, .Top = 120}
            AddHandler failing.Click, Sub() Throw New InvalidOperationException()
            Dim strip As New ToolStrip()
            ' With VisibleIn_Ignore False, the button follows the form mode: VisibleInEditing
            ' False hides it in Edit, and it shows again in Browse.
            Dim edit As New BRIVOBEXToolStripButton() With {.Text = "Edit", .VisibleIn_Ignore = False, .VisibleInEditing = False}
            strip.Items.Add(edit)
            Dim caption As New BRIVOBEXLabel() With {.Text = "Up", .Rotation = 1, .Top = 40, .Height = 60}
            form.Controls.AddRange(New Control() {save, strip, caption, failing})
            form.Show()

            save.PerformClick()
            Assert.False(enabledDuringClick)
            Assert.True(save.Enabled)
            Assert.Throws(Of InvalidOperationException)(Sub() failing.PerformClick())
            Assert.True(failing.Enabled)

            form.ChangeControlMode(form, RalnoTor.ObjectStatus.Edit)
            Assert.False(edit.Visible)
            form.ChangeControlMode(form, RalnoTor.ObjectStatus.Browse)
            Assert.True(edit.Visible)

            ' Drawing the label rotated with Rotation 1 asserts nothing. The paint only has to run
            ' without throwing.
            Using picture As New Bitmap(caption.Width, caption.Height)
                caption.DrawToBitmap(picture, New Rectangle(Point.Empty, caption.Size))
            End Using
        End Using
    End Sub

    ''' <summary>Shows the form modally, presses the keys in the control and returns the control that has the focus then.</summary>
    Private Shared Function AfterKeys(ByVal form As Form, ByVal control As Control, ParamArray keys() As Integer) As Control
        ' Once the dialog is up, the answer focuses the control and sends the keys. A 500 ms timer
        ' then records the focused control and closes the form, which ends ShowDialog so Run can
        ' return.
        Dim focused As Control = Nothing
        Dim answers As New ModalAnswers() With {.Answer = Sub(shown)
                                                               shown.ActiveControl = control
                                                               Send(shown, keys)
                                                               Dim later As New Timer() With {.Interval = 500}
                                                               AddHandler later.Tick, Sub()
                                                                                          later.Stop()
                                                                                          focused = shown.ActiveControl
                                                                                          shown.Close()
                                                                                      End Sub
                                                               later.Start()
                                                           End Sub}
        answers.Run(Sub() form.ShowDialog())
        Return focused
    End Function

    ''' <summary>A character typed into the control; Handled tells whether the control refused it.</summary>
    Private Shared Function KeyPress(ByVal control As Control, ByVal character As Char) As KeyPressEventArgs
        ' OnKeyPress is raised on the control directly, so no focus or shown form is needed. The
        ' boxes in the number test are never placed on a form.
        Dim e As New KeyPressEventArgs(character)
        Raise(control, "OnKeyPress", e)
        Return e
    End Function

End Class
