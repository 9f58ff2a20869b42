Imports RalnoTor

Public Class UserPermissions
    Private RootFunction As New UserFunctions
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        RootFunction.LoadRoot(Date.Now)
        TreeView1.Nodes.Add(RootFunction.FunctionID, RootFunction.FunctionDescription)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub populateTree()

    End Sub
End Class
