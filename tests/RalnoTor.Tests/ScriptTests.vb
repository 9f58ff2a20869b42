Imports RalnoTor
Imports Xunit

' L31: VBScript through BRIVOBEXScriptControl and ExecuteVBScript; C# through SCLNETScripting.
Public Class ScriptTests

    <Fact>
    Public Sub VBScriptEvaluatesWithObjectsAndHelpers()
        Dim sc As New BRIVOBEXScriptControl
        sc.AddObject("Net Amount", 12.5)
        sc.AddObject("Customer", "Acme" & vbCrLf & "Ltd")
        sc.AddObject("Due", New Date(2024, 3, 1))
        sc.AddCode("Function Twice(x)" & vbNewLine & "Twice = x * 2" & vbNewLine & "End Function")

        Assert.Equal(25.0, sc.Evaluate("Twice(Net_Amount)"))
        Assert.Equal(25.0, sc.Evaluate("Net_Amount + Net_Amount"))
        Assert.Equal("Acme Ltd", sc.Evaluate("Customer"))
        Assert.Equal(True, sc.Evaluate("Due < #2025-01-01#"))
        Assert.Equal("small", sc.Evaluate("IIF(Net_Amount > 100, ""big"", ""small"")"))
        Assert.Equal("none", sc.Evaluate("NVL(""  "", ""none"")"))
        Assert.Equal(3.5, sc.Evaluate("SUM(Array(1, Null, 2.5))"))
        Assert.Equal("00042", sc.Evaluate("PadLeft(42, 5, ""0"")"))
        Assert.Equal("2024", sc.Evaluate("GetRegexMatch(""Year (\d+)"", ""Year 2024"", 1, 2)"))
        Assert.Equal(False, sc.Evaluate("IsRegexMatch(""z"", ""abc"")"))
        Assert.ThrowsAny(Of Exception)(Function() sc.Evaluate("Twice(1, 2)"))
    End Sub

    <Fact>
    Public Sub ExecuteVBScriptGivesValueOrError()
        Dim message As String = "untouched"
        Assert.Equal(7, BRIVOBEXBaseClass.ExecuteVBScript("1 + 2 * 3", message))
        Assert.Equal("untouched", message)

        Assert.Null(BRIVOBEXBaseClass.ExecuteVBScript("1 / 0", message))
        Assert.Equal("Division by zero", message)
    End Sub

    <Fact>
    Public Sub CSharpEvaluatesWithObjects()
        Using script As New SCLNETScripting(SCLNETScripting.ScriptLanguage.CSHARP)
            script.AddObject("Amount", 20)
            script.AddObject("Rate", 2.5D)
            script.AddObject("Paid", True)
            script.AddObject("Customer", "Acme")
            script.AddObject("Due", New Date(2024, 3, 1))
            script.AddCode("private int Twice(int x) { return x * 2; }")

            Assert.Equal(40, script.Evaluate("Twice(Amount);"))
            Assert.Equal(50D, Assert.IsType(Of Decimal)(script.Evaluate("Amount * Rate;")))
            Assert.Equal("Acme paid", script.Evaluate("Customer + (Paid ? "" paid"" : "" due"");"))
            Assert.Equal(2024, script.Evaluate("Due.Year;"))
            Assert.Equal("none", script.Evaluate("NVL("""", ""none"");"))
        End Using
    End Sub

    <Fact>
    Public Sub CSharpErrorsAreReported()
        Using script As New SCLNETScripting(SCLNETScripting.ScriptLanguage.CSHARP)
            script.AddObject("Amount", 0)
            Dim compileError = Assert.Throws(Of Exception)(Function() script.Evaluate("Amount +;"))
            Assert.StartsWith("1 Compile Error:", compileError.Message)
            Assert.Throws(Of DivideByZeroException)(Function() script.Evaluate("1 / Amount;"))
        End Using
    End Sub
End Class
