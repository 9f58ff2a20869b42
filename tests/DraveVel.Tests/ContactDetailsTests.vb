Imports DraveVel
Imports RalnoTor
Imports Xunit

' Contact details of a record (ctrlContactDetails with frmContactDetails).
Public Class ContactDetailsTests

    ''' <summary>Grants or takes the logged user's right to type new contact headings.</summary>
    Private Shared Sub AllowNewHeadings(ByVal allow As Boolean)
        ' The UPDATE below changes only membership rows that already exist, matched by the
        ' function ID 'AddContactHeadings' and by the logged user's SysRef under FK_TableRef
        ' 'User'. GetUserRights is called for that same function before it, and the Allow value is
        ' passed as a typed Boolean parameter.
        LoggedUser.CurrentUser.GetUserRights("Root", "AddContactHeadings", "Add New Contact Details Headings", False)
        BRIVOBEXBaseClass.DoSQLCmd("UPDATE UserRoleFunction_Membership m JOIN UserFunctions f ON f.SysRef = m.UserFunction_SysRef " &
                                   "SET m.Allow = @Allow WHERE m.FK_TableRef = 'User' AND m.FK_SysRef = @User AND f.FunctionID = 'AddContactHeadings'",
                                   New Object(,) {{"Allow", DbType.Boolean, allow}, {"User", DbType.Int32, LoggedUser.CurrentUser.SysRef}})
    End Sub

    <Fact>
    Public Sub ContactDetailIsAddedListedEditedAndDeleted()
        LogInAdmin()
        ' The key is drawn at random from 100000 to 999998 (the upper bound of Random.Next is
        ' exclusive), which keeps this run's rows apart from rows left by other runs in the shared
        ' database. The grid starts empty only if no earlier row used the same key.
        Dim fk As Integer = New Random().Next(100000, 999999)
        Using host As New Form
            Dim contacts As New ctrlContactDetails
            host.Controls.Add(contacts)
            host.Show()
            ' Loads the contacts stored under this key for "CLIENT". A fresh key has none, which
            ' the empty-grid assert checks.
            contacts.RefreshContactDetails(fk, "CLIENT")
            Dim grid = Part(Of BRIVOBEXBaseGrid)(contacts, "grdContactDetails").Grid
            Assert.Equal(0, grid.Rows.Count)

            ' Without the right a new heading can't be typed: the heading is picked from a list.
            AllowNewHeadings(False)
            ' Two answers are queued in order. The first runs inside the opened record form: it
            ' reads the heading combo's style and then cancels. The "Yes" answers the
            ' close-without-saving question that the cancel raises.
            Dim dialogs As New RecordDialogs
            Dim style As ComboBoxStyle
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f)
                                                            style = Part(Of ComboBox)(f, "cmbDesc").DropDownStyle
                                                            RunHandler(f, "btnCancel_Click")
                                                        End Sub))
            dialogs.Answers.Enqueue("Yes")
            dialogs.Run(Sub() RunHandler(contacts, "btnNew_Click"))
            ' DropDownList means the heading can only be picked from the list, never typed.
            Assert.Equal(ComboBoxStyle.DropDownList, style)
            Assert.Equal("Are you sure you want to close without saving?", dialogs.Messages.Single())
            dialogs.Messages.Clear()
            Assert.Equal(0, grid.Rows.Count)

            ' The right is granted before the next add, so the typed heading "Mobile" is submitted
            ' along with its comment and value.
            AllowNewHeadings(True)
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f)
                                                            Part(Of ComboBox)(f, "cmbDesc").Text = "Mobile"
                                                            Part(Of TextBox)(f, "txtComments").Text = "After 6pm"
                                                            Part(Of TextBox)(f, "txtValue").Text = "0712 345 678"
                                                            RunHandler(f, "btnSubmit_Click")
                                                        End Sub))
            dialogs.Run(Sub() RunHandler(contacts, "btnNew_Click"))
            ' Submitting puts the row straight into the grid with its Description, Comments and
            ' Value cells, with no separate refresh call.
            Assert.Equal(1, grid.Rows.Count)
            Assert.Equal("Mobile", grid.Rows(0).Cells("Description").Value)
            Assert.Equal("After 6pm", grid.Rows(0).Cells("Comments").Value)
            Assert.Equal("0712 345 678", grid.Rows(0).Cells("Value").Value)

            ' Edit and Delete both act on the grid's active row, so it is set before each of them.
            grid.ActiveRow = grid.Rows(0)
            Dim shown As String = Nothing
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f)
                                                            shown = Part(Of TextBox)(f, "txtValue").Text
                                                            Part(Of TextBox)(f, "txtValue").Text = "0799 000 111"
                                                            RunHandler(f, "btnSubmit_Click")
                                                        End Sub))
            dialogs.Run(Sub() RunHandler(contacts, "btnEdit_Click"))
            ' The edit form opens with the stored value. The change shows in the grid and is also
            ' written to Contact_Details under the same key.
            Assert.Equal("0712 345 678", shown)
            Assert.Equal("0799 000 111", grid.Rows(0).Cells("Value").Value)
            Assert.Equal("0799 000 111", DbValue("SELECT Value FROM Contact_Details WHERE FK_SysRef = @FK", "FK", fk))

            grid.ActiveRow = grid.Rows(0)
            ' The confirmation quotes the row as "Description - Value". After "Yes" both the grid
            ' row and the table row are gone, so the SysRef lookup returns null.
            dialogs.Answers.Enqueue("Yes")
            dialogs.Run(Sub() RunHandler(contacts, "btnDelete_Click"))
            Assert.Equal("Are you sure you want to delete 'Mobile - 0799 000 111'?", dialogs.Messages.Single())
            Assert.Equal(0, grid.Rows.Count)
            Assert.Null(DbValue("SELECT SysRef FROM Contact_Details WHERE FK_SysRef = @FK", "FK", fk))
        End Using
    End Sub

End Class
