Imports RalnoTor
Imports Xunit

' VBScript through BRIVOBEXScriptControl and ExecuteVBScript; C# through SCLNETScripting.
Public Class ScriptTests

    <Fact>
    Public Sub VBScriptEvaluatesWithObjectsAndHelpers()
        Dim sc As New BRIVOBEXScriptControl
        ' A name containing a space is exposed to the script with an underscore, as Net_Amount.
        sc.AddObject("Net Amount", 12.5)
        sc.AddObject("Customer", "Acme" & vbCrLf & "Ltd")
        sc.AddObject("Due", #1/31/2024#)
        ' Code added here stays defined for every later Evaluate call on the same control.
        sc.AddCode("Function Twice(x)" & vbNewLine & "Twice = x * 2" & vbNewLine & "End Function")

        ' Twice(12.5) gives 25.
        Assert.Equal(25.0, sc.Evaluate("Twice(Net_Amount)"))
        ' Numbers are added as numbers and dates as dates.
        Assert.Equal(25.0, sc.Evaluate("Net_Amount + Net_Amount"))
        Assert.Equal(CObj(#1/31/2024#), sc.Evaluate("Due"))
        Assert.Equal("Acme Ltd", sc.Evaluate("Customer"))
        Assert.Equal("small", sc.Evaluate("IIF(Net_Amount > 100, ""big"", ""small"")"))
        ' NVL treats a string of blanks as empty and returns the fallback.
        Assert.Equal("none", sc.Evaluate("NVL(""  "", ""none"")"))
        ' Null elements are skipped by SUM: 1 + 2.5 = 3.5.
        Assert.Equal(3.5, sc.Evaluate("SUM(Array(1, Null, 2.5))"))
        Assert.Equal("00042", sc.Evaluate("PadLeft(42, 5, ""0"")"))
        Assert.Equal("2024", sc.Evaluate("GetRegexMatch(""Year (\d+)"", ""Year 2024"", 1, 2)"))
        Assert.Equal(False, sc.Evaluate("IsRegexMatch(""z"", ""abc"")"))
        ' Calling a one-argument function with two arguments must throw.
        Assert.ThrowsAny(Of Exception)(Function() sc.Evaluate("Twice(1, 2)"))
    End Sub

    <Fact>
    Public Sub ExecuteVBScriptGivesValueOrError()
        Dim message As String = "untouched"
        ' Normal precedence applies: 1 + 2 * 3 = 7. On success the message argument is left as it
        ' was.
        Assert.Equal(7, BRIVOBEXBaseClass.ExecuteVBScript("1 + 2 * 3", message))
        Assert.Equal("untouched", message)

        ' A script error gives Nothing and puts the error description into message.
        Assert.Null(BRIVOBEXBaseClass.ExecuteVBScript("1 / 0", message))
        Assert.Equal("Division by zero", message)
    End Sub

    <Fact>
    Public Sub CSharpEvaluatesWithObjects()
        Using script As New SCLNETScripting(SCLNETScripting.ScriptLanguage.CSHARP)
            ' Every object is written into the script as text, its double quotes removed.
            script.AddObject("Amount", 20)
            script.AddObject("Customer", "Acme ""Ltd""")
            ' Objects are inserted as text, so script code receives Amount as a string and must
            ' parse it.
            script.AddCode("private int Twice(string x) { return int.Parse(x) * 2; }")

            Assert.Equal(40, script.Evaluate("Twice(Amount);"))
            Assert.Equal("Acme Ltd paid", script.Evaluate("Customer + "" paid"";"))
            Assert.Equal("none", script.Evaluate("NVL("""", ""none"");"))
        End Using
    End Sub

    <Fact>
    Public Sub CSharpErrorsAreReported()
        Using script As New SCLNETScripting(SCLNETScripting.ScriptLanguage.CSHARP)
            script.AddObject("Amount", 0)
            ' Compile errors come back as a plain Exception whose message starts with the error
            ' count.
            Dim compileError = Assert.Throws(Of Exception)(Function() script.Evaluate("Amount +;"))
            Assert.StartsWith("1 Compile Error:", compileError.Message)
            ' Runtime errors keep their own exception type.
            Assert.Throws(Of DivideByZeroException)(Function() script.Evaluate("1 / int.Parse(Amount);"))
        End Using
    End Sub
End Class
