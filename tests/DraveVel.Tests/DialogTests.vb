Imports DraveVel
Imports Infragistics.Win.UltraWinEditors.UltraWinCalc
Imports Xunit

' The input box, dialog box, message box, calculator and about box.
Public Class DialogTests

    <Fact>
    Public Sub InputBoxReturnsWhatWasEntered()
        Using box As New BRIVOBEXInputBox("Your name?")
            ' The typed name is trimmed: "  Ann  " gives "Ann".
            Assert.Equal(DialogResult.OK, Answer(box, Sub() Part(Of BRIVOBEXTextBox)(box, "InputBox").Text = "  Ann  ", "btnOK"))
            Assert.Equal("Ann", box.InputValue)
        End Using
        ' With "INTEGER" the value is read from the number box, so InputValue is the number 42.
        ' With "DATE" and no change, the default date passed in comes back.
        Using box As New BRIVOBEXInputBox("How many?", 3, False, "INTEGER")
            Assert.Equal(DialogResult.OK, Answer(box, Sub() Part(Of BRIVOBEXNumberBox)(box, "InputNumBox").brivobexText = "42", "btnOK"))
            Assert.Equal(42, box.InputValue)
        End Using
        Using box As New BRIVOBEXInputBox("When?", #5/1/2024#, False, "DATE")
            Assert.Equal(DialogResult.OK, Answer(box, Nothing, "btnOK"))
            Assert.Equal(#5/1/2024#, box.InputValue)
        End Using
        Dim roles As New DataTable()
        roles.Columns.Add("SysRef", GetType(Integer))
        roles.Columns.Add("Key")
        roles.Rows.Add(1, "Admin")
        roles.Rows.Add(2, "Clerk")
        ' In COMBOBOX mode the list shows the Key column and InputValue is that row's SysRef. The
        ' default is 1 (Admin); choosing "Clerk" returns 2.
        Using box As New BRIVOBEXInputBox("Role?", 1, False, "COMBOBOX", roles)
            Assert.Equal(DialogResult.OK, Answer(box, Sub() Part(Of BRIVOBEXComboBox)(box, "InputComboBox").Text = "Clerk", "btnOK"))
            Assert.Equal(2, box.InputValue)
        End Using
    End Sub

    <Fact>
    Public Sub InputBoxCancelledReturnsNothing()
        Using box As New BRIVOBEXInputBox("Your name?", "Ann")
            ' Cancelling returns Nothing even though "Ann" was given as the default.
            Assert.Equal(DialogResult.Cancel, Answer(box, Nothing, "btnCancel"))
            Assert.Null(box.InputValue)
        End Using
    End Sub

    <Fact>
    Public Sub DialogBoxShowsTheMessageInTheColourGiven()
        Using box As New BRIVOBEXDialgBox("Saved.", Color.Green)
            Dim label As Label = Part(Of Label)(box, "lblMessage")
            ' The colour is checked while the dialog is showing, inside the answer, before OK
            ' closes it.
            Assert.Equal(DialogResult.OK, Answer(box, Sub() Assert.Equal(Color.Green, label.ForeColor), "btnOK"))
            Assert.Equal("Saved.", label.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MessageBoxAnswersItselfWhenTheTimeRunsOut()
        Dim started As Date = Now
        ' With a 1-second timeout and No as the default, the box closes itself and returns No. The
        ' 0.9 to 5 second range allows for timer slack.
        Assert.Equal(MsgBoxResult.No, New BRIVOBEXMessageBox().BRIVOBEXShow("Carry on?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question, 1, MsgBoxResult.No))
        Assert.InRange((Now - started).TotalSeconds, 0.9, 5)

        ' A timeout of 0 gives no automatic answer, so Yes has to be clicked. The button is found
        ' inside pnlButtons by its trimmed caption.
        Dim box As New BRIVOBEXMessageBox()
        Dim answers As New ModalAnswers() With {.Answer = Sub(form) form.Controls.Find("pnlButtons", True)(0).Controls.OfType(Of Button)().Single(Function(b) b.Text.Trim() = "Yes").PerformClick()}
        answers.Run(Sub() Assert.Equal(MsgBoxResult.Yes, box.BRIVOBEXShow("Carry on?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, MsgBoxResult.No)))
    End Sub

    <Fact>
    Public Sub CalculatorComputesFromItsPadAndKeys()
        Using calculator As New BRIVOBEXCalculator(5)
            ' 5 × 3 = on the pad, then Accept.
            Assert.Equal(DialogResult.OK, Answer(calculator, Sub() Push(calculator, "*", "3", "="), "btnAccept"))
            Assert.Equal(15D, calculator.BRIVOBEXResult)
        End Using
        Using calculator As New BRIVOBEXCalculator(2)
            ' 2 + 0.5 then Ctrl+Enter: the pending sum is worked out and returned.
            Dim answers As New ModalAnswers() With {.Answer = Sub(form)
                                                                   ' Ctrl+Enter works out the pending 2 + 0.5 before
                                                                   ' accepting, so the result is 2.5 and ShowDialog
                                                                   ' returns OK.
                                                                   Push(calculator, "+", "0", ".", "5")
                                                                   Press(calculator, Control_L, Enter)
                                                               End Sub}
            answers.Run(Sub() Assert.Equal(DialogResult.OK, calculator.ShowDialog()))
            Assert.Equal(2.5D, calculator.BRIVOBEXResult)
        End Using
        Using calculator As New BRIVOBEXCalculator(7)
            Assert.Equal(DialogResult.Cancel, Answer(calculator, Nothing, "btnCancel"))
        End Using
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheApplicationsDetails()
        Using about As New BRIVOBEXAboutBox()
            ' The about box's OKButton closes it with DialogResult.Cancel. The version label is
            ' "Version " followed by the application's version.
            Assert.Equal(DialogResult.Cancel, Answer(about, Sub()
                                                                Assert.StartsWith("About ", about.Text)
                                                                Assert.Equal("Version " & My.Application.Info.Version.ToString(), Part(Of Label)(about, "LabelVersion").Text)
                                                            End Sub, "OKButton"))
        End Using
    End Sub

    ''' <summary>Shows the dialog, does what the user does in it, then clicks the button named.</summary>
    Private Shared Function Answer(ByVal dialog As Form, ByVal inDialog As Action, ByVal button As String) As DialogResult
        ' The inDialog action may be Nothing. It runs while the dialog is shown, then the named
        ' button is clicked, and ShowDialog returns that button's result.
        Dim result As DialogResult
        Dim answers As New ModalAnswers() With {.Answer = Sub(form)
                                                               If inDialog IsNot Nothing Then inDialog()
                                                               Part(Of Button)(dialog, button).PerformClick()
                                                           End Sub}
        answers.Run(Sub() result = dialog.ShowDialog())
        Return result
    End Function

    ''' <summary>Clicks the calculator's pad buttons (they take no focus, so a click is raised on them).</summary>
    Private Shared Sub Push(ByVal calculator As BRIVOBEXCalculator, ParamArray keys() As String)
        ' Single throws if no caption, or more than one, matches a key, so each key must be
        ' exactly one pad caption.
        Dim pad As Control = Part(Of UltraCalculator)(calculator, "UltraCalculator1").Controls.OfType(Of TableLayoutPanel)().Single()
        For Each key In keys
            Raise(pad.Controls.OfType(Of Button)().Single(Function(b) b.Text = key), "OnClick", EventArgs.Empty)
        Next
    End Sub

End Class
