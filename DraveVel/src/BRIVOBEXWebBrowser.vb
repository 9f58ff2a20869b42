' Runs a tabbed browser form in which one WebBrowser control serves every tab of an Infragistics
' tab control, and each tab keeps only its URL in its Tag. Switching tabs sends the shared browser
' to that Tag. After each navigation, the Navigated handler copies the address and page title into
' the selected tab, the address box and the form caption, so tab state follows whatever page the
' browser last loaded. Opening and closing tabs goes through NewTab and CloseTab, which keep the
' close button enabled only while more than one tab exists.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinTabControl
Imports System.Drawing

Public Class BRIVOBEXWebBrowser

#Region "Constructors"
    Public Sub New(Optional ByVal inURL As String = "", Optional ByVal inShowToolBar As Boolean = True)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        WebBrowser.Navigate("about:blank")
        ' The start URL is kept so the Shown handler can tell whether the caller gave one.
        _inURL = inURL
        If inURL <> "" Then
            WebBrowser.Navigate(inURL)
            tstxtAddress.Text = inURL
        Else
            WebBrowser.GoHome()
        End If

        If Not inShowToolBar Then
            ToolStrip1.Hide()
        End If
    End Sub
#End Region

#Region "Fields"
    Private _inURL As String = ""
#End Region

#Region "Properties"
    ''' <summary>
    ''' Exposes the tab collection to callers; the Shown handler reads Tabs(0).Tag to decide where
    ''' to start.
    ''' </summary>
    Public ReadOnly Property Tabs() As UltraTabsCollection
        Get
            Return BrivobexTabControl1.Tabs

        End Get

    End Property
#End Region

#Region "Methods"
    Private Sub WebBrowser_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser.Navigated
        ' A blank page marks an empty tab, and its Tag is reset to "", which NewTab and the Shown
        ' handler test for.
        If WebBrowser.Url.AbsoluteUri = "about:blank" Then
            Me.Text = "BRIVOBEXWebBrowser"
            tstxtAddress.Text = ""
            BrivobexTabControl1.SelectedTab.Text = "New Tab"
            BrivobexTabControl1.SelectedTab.Tag = ""
        Else
            Me.Text = "BRIVOBEXWebBrowser : " & WebBrowser.DocumentTitle
            tstxtAddress.Text = WebBrowser.Url.AbsoluteUri
            BrivobexTabControl1.SelectedTab.Text = WebBrowser.DocumentTitle
            BrivobexTabControl1.SelectedTab.Tag = WebBrowser.Url.AbsoluteUri

        End If

        ' Recomputed after every navigation, so closing is disabled while only one tab remains.
        tsbCloseTab.Enabled = BrivobexTabControl1.Tabs.Count > 1
    End Sub

    Private Sub tstxtAddress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tstxtAddress.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter is routed through the Go button so that both share the blank-address check.
            tsbGo.PerformClick()
        End If
    End Sub

    Private Sub tsbGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGo.Click
        If tstxtAddress.Text.Trim <> "" Then
            WebBrowser.Navigate(tstxtAddress.Text)
        End If
    End Sub

    Private Sub tsbRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRefresh.Click
        WebBrowser.Refresh()
    End Sub

    Private Sub tsbBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBack.Click
        WebBrowser.GoBack()
    End Sub

    Private Sub tsbForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbForward.Click
        WebBrowser.GoForward()
    End Sub

    Private Sub tsbHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHome.Click
        WebBrowser.GoHome()
    End Sub

    Private Sub tsbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSearch.Click
        WebBrowser.GoSearch()
    End Sub

    Private Sub tsbStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbStop.Click
        WebBrowser.Stop()
    End Sub

    Private Sub tsbNewTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNewTab.Click
        NewTab()
    End Sub

    Private Sub BrivobexTabControl1_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles BrivobexTabControl1.SelectedTabChanged
        ' Any exception from navigating to the new tab's Tag is swallowed, so switching tabs never
        ' shows an error.
        Try
            WebBrowser.Navigate(BrivobexTabControl1.SelectedTab.Tag)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BRIVOBEXWebBrowser_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If _inURL = "" Then

            ' With a non-empty Tag, selecting tab 0 is left to SelectedTabChanged, which navigates
            ' to that Tag.
            If Tabs(0).Tag <> "" Then
                Tabs(0).Selected = True
            Else
                WebBrowser.GoHome()
            End If


        End If
    End Sub

    Private Sub tsbCloseTab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCloseTab.Click
        CloseTab()
    End Sub

    Private Sub CloseTab()
        ' The index is captured before removal. With three tabs, closing index 2 selects index 1,
        ' and closing index 0 selects the new index 0 (the old second tab). With one tab, nothing
        ' is removed and the same tab is reselected.
        Dim Index As Int32 = BrivobexTabControl1.SelectedTab.Index
        If BrivobexTabControl1.Tabs.Count > 1 Then
            BrivobexTabControl1.Tabs.Remove(BrivobexTabControl1.SelectedTab)
        End If

        If Index > 0 Then
            BrivobexTabControl1.Tabs(Index - 1).Selected = True
        Else
            BrivobexTabControl1.Tabs(Index).Selected = True
        End If
        tsbCloseTab.Enabled = BrivobexTabControl1.Tabs.Count > 1
    End Sub

    Public Sub NewTab(Optional ByVal inURL As String = "")
        ' A lone blank tab is reused for a URL instead of adding a second tab.
        If BrivobexTabControl1.Tabs.Count = 1 And BrivobexTabControl1.Tabs(0).Tag = "" And inURL <> "" Then
            BrivobexTabControl1.Tabs(0).Tag = inURL
            WebBrowser.Navigate(inURL)
        Else
            Dim NewTab As New UltraTab
            NewTab.Text = "New Tab"
            NewTab.Tag = inURL
            BrivobexTabControl1.Tabs.Add(NewTab)
            ' Selecting the new tab raises SelectedTabChanged, which navigates to its Tag.
            NewTab.Selected = True
            If inURL <> "" Then
                WebBrowser.Navigate(inURL)
            Else
                ' With no URL, no Navigated event follows to update the close button, so it is
                ' updated here.
                tsbCloseTab.Enabled = BrivobexTabControl1.Tabs.Count > 1
            End If
        End If

    End Sub

    Private Sub wb_WBWantsToClose() Handles WebBrowser.WBWantsToClose
        Try

            ' Closing the last tab closes the whole form instead.
            If BrivobexTabControl1.Tabs.Count > 1 Then
                CloseTab()
            Else
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
#End Region

End Class
