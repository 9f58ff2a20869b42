Imports DraveVel
Imports Xunit

' The grid selector: one row, or several ticked rows, picked from a table.
Public Class GridSelectorTests

    ''' <summary>
    ''' Ticks Apple and Plum, then clicks OK. The selector gets no Open or Save button and no
    ''' message text, so ModalAnswers hands it to Answer. Answer runs inside ShowDialog's modal loop
    ''' once the watch timer finds it as the top visible modal form.
    ''' </summary>
    <Fact>
    Public Sub TheRowsTickedAreReturned()
        ' True here, against False in the single-selection test, so that rows are picked with the
        ' "Selected" box.
        Using selector As New BRIVOBEXGridSelector(Fruit(), True)
            ' If any step of Answer throws, the dialog is closed and Run rethrows the failure, so
            ' the test cannot hang on the modal loop.
            Dim answers As New ModalAnswers() With {.Answer = Sub(form)
                                                                   Tick(selector, 0)
                                                                   Tick(selector, 2)
                                                                   Part(Of BRIVOBEXButton)(selector, "btnOK").PerformClick()
                                                               End Sub}
            answers.Run(Sub() Assert.Equal(DialogResult.OK, selector.ShowDialog()))
            ' Ticked rows 0 and 2 of Fruit give Apple and Plum, in the table's order.
            Assert.Equal({"Apple", "Plum"}, selector.Selected.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Name"))))
            Assert.Equal(2, selector.GetSelectedRows().Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TheRowEnteredIsReturnedInSingleSelection()
        ' Nothing is ticked here: the selection comes from the active row and Enter.
        Using selector As New BRIVOBEXGridSelector(Fruit(), False)
            Dim answers As New ModalAnswers() With {.Answer = Sub(form)
                                                                   ' Rows(1) is Pear in Fruit's order.
                                                                   selector.BRIVOBEXGrid.Grid.Rows(1).Activate()
                                                                   ' Raise calls the grid's protected OnKeyDown by
                                                                   ' reflection, then pumps 100 ms so the dialog can
                                                                   ' close with OK.
                                                                   Raise(selector.BRIVOBEXGrid.Grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                                               End Sub}
            answers.Run(Sub() Assert.Equal(DialogResult.OK, selector.ShowDialog()))
            ' Single fails if more than one row came back.
            Assert.Equal("Pear", selector.Selected.Rows.Cast(Of DataRow)().Single()("Name"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelReturnsNoRows()
        ' The tick on row 1 must be dropped when the user cancels.
        Using selector As New BRIVOBEXGridSelector(Fruit(), True)
            Dim answers As New ModalAnswers() With {.Answer = Sub(form)
                                                                   Tick(selector, 1)
                                                                   Part(Of BRIVOBEXButton)(selector, "btnCancel").PerformClick()
                                                               End Sub}
            answers.Run(Sub() Assert.Equal(DialogResult.Cancel, selector.ShowDialog()))
            Assert.Equal(0, selector.Selected.Rows.Count)
        End Using
    End Sub

    Private Shared Function Fruit() As DataTable
        Dim table As New DataTable()
        table.Columns.Add("Name")
        For Each name In {"Apple", "Pear", "Plum"}
            table.Rows.Add(name)
        Next
        ' Three rows, Apple, Pear and Plum, in one untyped Name column.
        Return table
    End Function

    ''' <summary>The row's "Selected" box ticked with the space bar, as a user does.</summary>
    Private Shared Sub Tick(ByVal selector As BRIVOBEXGridSelector, ByVal row As Integer)
        ' Single fails unless the grid holds exactly one DataGridView.
        Dim view As DataGridView = selector.BRIVOBEXGrid.Grid.Controls.OfType(Of DataGridView)().Single()
        Dim column As Integer = view.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.HeaderText = "Selected").Index
        ' Making the tick box the current cell sends the space bar to it, as a user's focus would.
        view.CurrentCell = view(column, row)
        Raise(view, "OnKeyDown", New KeyEventArgs(Keys.Space))
    End Sub

End Class
