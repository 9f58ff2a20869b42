Imports DraveVel
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SmokeTests
    <Fact>
    Public Sub FormsOpen()
        Using f As New SCLSQLQuery()
            f.Show()
            Application.DoEvents()
        End Using
        Using f As New UserExplorer(False)
            f.Show()
            Application.DoEvents()
        End Using
        Using f As New BRIVOBEXGridSelector(New DataTable(), True)
            f.Show()
        End Using
    End Sub
End Class
