Imports DraveVel
Imports Xunit

' VBScript evaluation through BRIVOBEXActiveXScriptControl; bank account check digits.
Public Class ScriptTests

    <Fact>
    Public Sub ScriptEvaluatesWithObjectsAndHelpers()
        Using sc As New BRIVOBEXActiveXScriptControl
            ' Names are turned into script identifiers: "Net Amount%" becomes Net_Amount and
            ' "Type" becomes mType, as the expressions below show.
            sc.AddObject("Net Amount%", 12.5)
            sc.AddObject("Type", "Gold")
            sc.AddObject("%", 1)
            sc.AddObject("Due", #1/31/2024#)
            sc.AddCode("Function Twice(x)" & vbCrLf & "Twice = x * 2" & vbCrLf & "End Function")

            ' The script function added with AddCode can be called from Evaluate, so Twice(12.5)
            ' gives 25.
            Assert.Equal(25.0, sc.Evaluate("Twice(Net_Amount)"))
            ' Numbers are added as numbers and dates as dates.
            Assert.Equal(25.0, sc.Evaluate("Net_Amount + Net_Amount"))
            Assert.Equal(CObj(#1/31/2024#), sc.Evaluate("Due"))
            Assert.Equal("big", sc.Evaluate("IIF(Net_Amount > 10, ""big"", ""small"")"))
            Assert.Equal("Gold", sc.Evaluate("NVL(mType, ""none"")"))
            ' SUM skips the empty string: 1 + 2.5 gives 3.5.
            Assert.Equal(3.5, sc.Evaluate("SUM(Array(1, """", 2.5))"))
            Assert.Equal("00042", sc.Evaluate("PadLeft(""42"", 5, ""0"")"))
            Assert.Equal("ab**", sc.Evaluate("PadRight(""ab"", 4, ""*"")"))
            Assert.Equal("2024", sc.Evaluate("GetRegexMatch(""Year (\d+)"", ""Year 2024"", 1, 2)"))
            Assert.Equal(True, sc.Evaluate("IsRegexMatch(""b+"", ""abc"")"))
        End Using
    End Sub

    <Fact>
    Public Sub ScriptErrorIsReported()
        Using sc As New BRIVOBEXActiveXScriptControl
            ' Script errors come back as a plain Exception whose message is the engine's
            ' description.
            Assert.Equal("Division by zero", Assert.Throws(Of Exception)(Function() sc.Evaluate("1 / 0")).Message)
            Assert.Equal("Expected expression", Assert.Throws(Of Exception)(Function() sc.Evaluate("1 +")).Message)
        End Using
    End Sub

    <Fact>
    Public Sub BankAccountCheckDigits()
        Assert.True(BRIVOBEXBankAccountValidation.BOV("10000000003"))
        Assert.False(BRIVOBEXBankAccountValidation.BOV("10000000004"))
        Assert.True(BRIVOBEXBankAccountValidation.HSBC("000000092"))
        Assert.True(BRIVOBEXBankAccountValidation.HSBC("91000000000"))
        Assert.True(BRIVOBEXBankAccountValidation.HSBC("190000000000"))
        Assert.False(BRIVOBEXBankAccountValidation.HSBC("000000093"))
    End Sub

    <Fact>
    Public Sub BankAccountWrongLengthRefusedAndWrongCharactersThrow()
        ' BOV refuses a ten-digit number that is one digit short, and HSBC accepts 9, 11 and 12
        ' digits but refuses 10; a non-digit character throws FormatException instead of returning
        ' False.
        Assert.False(BRIVOBEXBankAccountValidation.BOV("1000000003"))
        Assert.False(BRIVOBEXBankAccountValidation.HSBC("1234567890"))
        Assert.Throws(Of FormatException)(Function() BRIVOBEXBankAccountValidation.BOV("1000000000A"))
        Assert.Throws(Of FormatException)(Function() BRIVOBEXBankAccountValidation.HSBC("00000009 "))
    End Sub
End Class
