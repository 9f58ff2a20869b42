Imports RalnoTor
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The data layer against MariaDB through the Enterprise Library stand-in.
Public Class DataAccessTests

    <Fact>
    Public Sub QueriesAndCommandsReachTheDatabase()
        Dim role As String = "Test role " & Guid.NewGuid().ToString("N")
        ' With plain SQL and no parameters, DoSQLCmd returns the number of affected rows, so one
        ' insert gives 1.
        Assert.Equal(1, BRIVOBEXBaseClass.DoSQLCmd("INSERT INTO UserRoles (RoleDescription) VALUES ('" & role & "')"))
        Assert.Equal(1, CInt(BRIVOBEXBaseClass.GetSQLSingleValue("SELECT COUNT(*) FROM UserRoles WHERE RoleDescription = '" & role & "'")))

        ' Parameters are passed as a two-dimensional array with one row per parameter: the name
        ' without "@", its DbType and its value.
        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2("SELECT * FROM UserRoles WHERE RoleDescription = @Role",
                                                          New Object(,) {{"Role", DbType.String, role}})
        Assert.Equal(role, rows.Rows(0)("RoleDescription"))
        ' The parameterised overload of DoSQLCmd returns a Boolean success flag rather than a row
        ' count.
        Assert.True(BRIVOBEXBaseClass.DoSQLCmd("DELETE FROM UserRoles WHERE RoleDescription = @Role", New Object(,) {{"Role", DbType.String, role}}))
        ' After the delete, this query must return no rows for the role.
        Assert.Equal(0, BRIVOBEXBaseClass.GetList2("SELECT TOP 5 * FROM UserRoles WHERE RoleDescription = '" & role & "'").Rows.Count)
    End Sub

    <Fact>
    Public Sub StoredProcedureGivesItsOutParameter()
        Dim user As New User(False)
        user.UserName = "user_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        user.FullName = "Stored Procedure"
        user.Password = "secret"
        ' Insert returns the SysRef that the stored procedure hands back in its out parameter. A
        ' value above zero shows the out parameter was read.
        Dim newSysRef As Integer = user.Insert()

        Assert.True(newSysRef > 0)
        Assert.Equal(user.UserName, User.GetUserName(newSysRef))
        ' An unknown SysRef gives this fixed text instead of Nothing or an exception.
        Assert.Equal("< User Not Found! >", User.GetUserName(-5))
    End Sub

    <Fact>
    Public Sub FailingQueryIsLoggedAndGivesAnEmptyTable()
        ' ErrorLog is shared by every test, and the assembly attribute turns off parallel runs.
        ' Counting before and after therefore checks that exactly one row was added by this
        ' failure.
        Dim before As Integer = CInt(BRIVOBEXBaseClass.GetSQLSingleValue("SELECT COUNT(*) FROM ErrorLog"))
        ' Without the extra flag, a failing query is logged and turned into an empty table.
        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2("SELECT * FROM NoSuchTable")

        Assert.Equal(0, rows.Rows.Count)
        Assert.Equal(before + 1, CInt(BRIVOBEXBaseClass.GetSQLSingleValue("SELECT COUNT(*) FROM ErrorLog")))
        ' With the fourth argument True, the driver's MySqlException reaches the caller instead of
        ' being swallowed.
        Assert.Throws(Of MySqlConnector.MySqlException)(Sub() BRIVOBEXBaseClass.GetList2("SELECT * FROM NoSuchTable", Nothing, Nothing, True))
    End Sub

End Class
