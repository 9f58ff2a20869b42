' Hosts query controls in tabs, and each new tab gets a fresh control that copies the connection
' name, routing settings and font of the first control. A counter names and keys the tabs, and
' closing never removes the last tab.
Imports RalnoTor
Imports Infragistics.Win

Public Class SCLSQLQuery
    ''' <summary>
    ''' Starts at 1 for the first tab, so the first click makes tab "SQL2" with key "2".
    ''' </summary>
    Dim sqlcount As Integer = 1
    Dim strConnectionName As String = BRIVOBEXDefaultDB.Value
    Dim _RoutingAPISettings As RoutingAPISettings = Nothing
    Sub New()
        InitializeComponent()
    End Sub
    Sub New(ByVal inStrConnectionName As String)
        InitializeComponent()
        strConnectionName = inStrConnectionName
        BrivobexQueryControl1.strConnectionName = strConnectionName
    End Sub
    Sub New(ByVal inRoutingAPISettings As RoutingAPISettings)
        InitializeComponent()
        _RoutingAPISettings = inRoutingAPISettings
        BrivobexQueryControl1._RoutingAPISettings = _RoutingAPISettings
    End Sub
    Private Sub btnNewTab_Click(sender As Object, e As EventArgs) Handles btnNewTab.Click
        sqlcount += 1
        Dim sqltab As New UltraWinTabControl.UltraTab()
        sqltab.Text = "SQL" & (sqlcount).ToString
        sqltab.Key = (sqlcount).ToString
        Dim sqlBrivobex As New BRIVOBEXQueryControl
        Try
            sqlBrivobex.Font = BrivobexQueryControl1.Font
            sqlBrivobex.strConnectionName = strConnectionName
            sqlBrivobex._RoutingAPISettings = _RoutingAPISettings
        Catch ex As Exception
        End Try
        BrivobexTabControl1.Tabs.Add(sqltab)
        ' Finds the new page by the key just set, which stays unique because the counter never
        ' decreases.
        BrivobexTabControl1.Tabs(sqlcount.ToString).TabPage.Controls.Add(sqlBrivobex)
        sqlBrivobex.Dock = DockStyle.Fill
        sqltab.Selected = True
        btnCloseTab.Enabled = BrivobexTabControl1.Tabs.Count > 1
    End Sub

    Private Sub btnCloseTab_Click(sender As Object, e As EventArgs) Handles btnCloseTab.Click
        ' Index is taken before removal, so after closing index 2 the tab at 1 is selected;
        ' closing index 0 selects the tab that moved into 0.
        Dim idx As Integer = BrivobexTabControl1.SelectedTab.Index
        If BrivobexTabControl1.Tabs.Count > 1 Then
            BrivobexTabControl1.Tabs.Remove(BrivobexTabControl1.SelectedTab)
        End If
        If idx > 0 Then
            BrivobexTabControl1.Tabs(idx - 1).Selected = True
        Else
            BrivobexTabControl1.Tabs(idx).Selected = True
        End If
        ' Close stays enabled only while more than one tab exists.
        btnCloseTab.Enabled = BrivobexTabControl1.Tabs.Count > 1
    End Sub
End Class
