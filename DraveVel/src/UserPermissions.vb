Imports RalnoTor

Public Class UserPermissions
    Private RootFunction As New UserFunctions
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        RootFunction.LoadRoot(Date.Now)
        TreeView1.Nodes.Add(RootFunction.FunctionID, RootFunction.FunctionDescription)

        ' Add any initialization after the InitializeComponent() call.
        populateTree()

    End Sub

    ''' <summary>
    ''' Adds the functions loaded under the root, each with its sub-functions, below the root node.
    ''' </summary>
    Private Sub populateTree()
        populateTree(TreeView1.Nodes(RootFunction.FunctionID), RootFunction)
        TreeView1.ExpandAll()
    End Sub

    Private Sub populateTree(ByVal inNode As TreeNode, ByVal inFunction As UserFunctions)
        For Each subFunction As UserFunctions In inFunction.SubFunctions
            populateTree(inNode.Nodes.Add(subFunction.FunctionID, subFunction.FunctionDescription), subFunction)
        Next
    End Sub
End Class
