Imports DraveVel
Imports Infragistics.Win.UltraWinGrid
Imports RalnoTor
Imports Xunit

' The SQL console (SCLSQLQuery with its BRIVOBEXQueryControl tabs): F5 runs the text and the
' grid shows the rows; UPDATE and INSERT run as commands for the BRIVOBEX user, and other
' users may not change data.
Public Class SqlConsoleTests

    <Fact>
    Public Sub F5RunsTheQueryAndShowsTheRows()
        Using console As New SCLSQLQuery()
            console.Show()
            Dim query As BRIVOBEXQueryControl = Part(Of BRIVOBEXQueryControl)(console, "BrivobexQueryControl1")
            Dim answers As New ModalAnswers()
            answers.Run(Sub() Run(console, query, "SELECT UserName, FullName FROM Users WHERE UserName = 'admin'"))
            Assert.Empty(answers.Messages)
            Dim rows = Part(Of BRIVOBEXBaseGrid)(query, "grdResult").Grid.Rows.Cast(Of UltraGridRow)()
            Assert.Equal("admin", rows.Single().Cells("UserName").Value)

            answers.Run(Sub() Run(console, query, "SELECT * FROM NoSuchTable"))
            Assert.Contains("NoSuchTable", answers.Messages.Single())

            ' Data changes are for the BRIVOBEX user only, also after leading spaces.
            answers.Run(Sub() Run(console, query, "  DELETE FROM Contact_Details WHERE FK_TableRef = 'none'"))
            Assert.Equal("Data changes are not permitted for this user.", answers.Messages.Last())
        End Using
    End Sub

    <Fact>
    Public Sub UpdateAndInsertRunAsCommandsForTheBrivobexUser()
        Dim table As String = "console_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Dim user As String = LoggedUser.CurrentUser.UserName
        LoggedUser.CurrentUser.UserName = "BRIVOBEX"
        Try
            Using console As New SCLSQLQuery()
                console.Show()
                Dim query As BRIVOBEXQueryControl = Part(Of BRIVOBEXQueryControl)(console, "BrivobexQueryControl1")
                Dim answers As New ModalAnswers()
                answers.Run(Sub() Run(console, query, "INSERT INTO Contact_Details (FK_SysRef, FK_TableRef, Description) VALUES (1, '" & table & "', 'Phone')"))
                answers.Run(Sub() Run(console, query, "UPDATE Contact_Details SET Value = '2122 3344' WHERE FK_TableRef = '" & table & "'"))
                Assert.Equal({"Insert Complete!", "Update Complete!"}, answers.Messages)
            End Using
        Finally
            LoggedUser.CurrentUser.UserName = user
        End Try
        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2("SELECT Description, Value FROM Contact_Details WHERE FK_TableRef = '" & table & "'")
        Assert.Equal({"Phone", "2122 3344"}, rows.Rows.Cast(Of DataRow)().Single().ItemArray)
    End Sub

    ''' <summary>The text typed into the query box, then F5 pressed there.</summary>
    Private Shared Sub Run(ByVal console As SCLSQLQuery, ByVal query As BRIVOBEXQueryControl, ByVal sql As String)
        Dim box As BRIVOBEXTextBox = Part(Of BRIVOBEXTextBox)(query, "txtQuery")
        box.Text = sql
        console.ActiveControl = box
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.F5))
    End Sub

End Class
