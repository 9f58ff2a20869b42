Imports MSScriptControl

''' <summary>
''' This class is used to perform basic script evaluations.
''' </summary>
Public Class BRIVOBEXScriptControl
  ''' <summary>
  ''' The single script engine for this object. Every function, variable and value added through the
  ''' constructor, AddCode and AddObject stays in its global scope and is visible to each later
  ''' Evaluate call.
  ''' </summary>
  Private sc As MSScriptControl.ScriptControl

  ''' <summary>
  ''' Initializaes a BRIVOBEXScriptControl object.
  ''' </summary>
  Public Sub New()
    sc = New MSScriptControl.ScriptControl()
    ' The language is set before any AddCode call, so every snippet below is parsed as VBScript.
    sc.Language = "VBScript"
    sc.AllowUI = False
    ' Because IIF is an ordinary function, both TruePart and FalsePart are evaluated before the
    ' call, whichever one is returned.
    sc.AddCode("Function IIF(Expression,TruePart,FalsePart)" + vbNewLine + "    If Expression Then" + vbNewLine + "        IIF=TruePart" + vbNewLine + "    Else" + vbNewLine + "        IIF=FalsePart" + vbNewLine + "    End IF" + vbNewLine + "End Function")
    ' NVL returns ValueIfEmpty for Null, Empty or text that is blank after Trim. For example,
    ' NVL("  ", 0) gives 0, while NVL("5", 0) gives "5".
    sc.AddCode("Function NVL(InputValue,ValueIfEmpty)" + vbNewLine + "    If IsNull(InputValue) Then" + vbNewLine + "        NVL=ValueIfEmpty" + vbNewLine + "    Else" + vbNewLine + "        If IsEmpty(InputValue) Then" + vbNewLine + "            NVL=ValueIfEmpty" + vbNewLine + "        Else" + vbNewLine + "            If Trim(InputValue)="""" Then" + vbNewLine + "                NVL=ValueIfEmpty" + vbNewLine + "            Else" + vbNewLine + "                NVL=InputValue" + vbNewLine + "            End IF" + vbNewLine + "        End IF" + vbNewLine + "    End IF" + vbNewLine + "End Function")
    ' SUM_total and SUM_count are script-level variables shared by every SUM call. They are
    ' declared and zeroed once here.
    sc.AddCode("Dim SUM_total ")
    sc.AddCode("SUM_total = 0")
    sc.AddCode("Dim SUM_count ")
    sc.AddCode("SUM_count = 0")
    ' SUM walks indexes 0 to UBound, turns blank items into 0 through NVL, and adds them with
    ' CDBL. For example, SUM(Array(1, "", 2.5)) gives 3.5.
    sc.AddCode("Function SUM(ArrayOfValues) " + vbNewLine +
    "    SUM_total = 0 " + vbNewLine +
    "    For SUM_count = 0 to UBound(ArrayOfValues) " + vbNewLine +
    "        SUM_total = SUM_total + CDBL(NVL(ArrayOfValues(SUM_count), 0)) " + vbNewLine +
    "    Next " + vbNewLine +
    "    " + vbNewLine +
    "    SUM = SUM_total " + vbNewLine +
    "End Function")
    ' PadLeft puts TotalWidth padding characters in front and keeps the rightmost TotalWidth
    ' characters, so PadLeft("42", 5, "0") gives "00042". Longer input is cut from the left, so
    ' PadLeft("123456", 3, "0") gives "456".
    sc.AddCode("Function PadLeft(InputString,TotalWidth,PaddingChar)" + vbNewLine + "  PadLeft = RIGHT(String(TotalWidth, PaddingChar) & InputString, TotalWidth)" + vbNewLine + "End Function")
    ' PadRight appends the padding and keeps the leftmost TotalWidth characters, so PadRight("ab",
    ' 4, "*") gives "ab**".
    sc.AddCode("Function PadRight(InputString,TotalWidth,PaddingChar)" + vbNewLine + "  PadRight = LEFT(InputString & String(TotalWidth, PaddingChar), TotalWidth)" + vbNewLine + "End Function")
    ' These script-level variables are shared by GetRegexMatch and IsRegexMatch.
    sc.AddCode("Dim GetRegexMatch_regEx ")
    sc.AddCode("Set GetRegexMatch_regEx = New RegExp ")
    sc.AddCode("Dim GetRegexMatch_CurrentMatch ")
    sc.AddCode("Dim GetRegexMatch_CurrentMatches ")
    ' MatchIndex and SubMatchIndex are taken as 1-based and shifted to 0-based. The pattern is
    ' wrapped in parentheses, so submatch 1 is always the whole match. Matching is
    ' case-insensitive, global and multiline, and out-of-range indexes return "". For example,
    ' GetRegexMatch("\d+", "a12 b345", 2, 1) gives "345".
    sc.AddCode("Function GetRegexMatch(PatternToMatch, StringToSearch, MatchIndex, SubMatchIndex) " + vbNewLine + _
      " " + vbNewLine + _
      "   Set GetRegexMatch_regEx = New RegExp " + vbNewLine + _
      "   " + vbNewLine + _
      "   MatchIndex = MatchIndex - 1 " + vbNewLine + _
      "   SubMatchIndex = SubMatchIndex - 1 " + vbNewLine + _
      "   " + vbNewLine + _
      vbTab + "GetRegexMatch_regEx.Pattern = ""("" + PatternToMatch + "")"" " + vbNewLine + _
      vbTab + "GetRegexMatch_regEx.IgnoreCase = True " + vbNewLine + _
      vbTab + "GetRegexMatch_regEx.Global = True " + vbNewLine + _
      vbTab + "GetRegexMatch_regEx.MultiLine = True " + vbNewLine + _
      vbTab + "set GetRegexMatch_CurrentMatches = GetRegexMatch_regEx.Execute(StringToSearch) " + vbNewLine + _
      " " + vbNewLine + _
      vbTab + "GetRegexMatch = """" " + vbNewLine + _
      vbTab + "If (GetRegexMatch_CurrentMatches.Count >= (MatchIndex + 1)) Then " + vbNewLine + _
      vbTab + vbTab + "Set GetRegexMatch_CurrentMatch = GetRegexMatch_CurrentMatches(MatchIndex) " + vbNewLine + _
      vbTab + vbTab + "If (GetRegexMatch_CurrentMatch.SubMatches.Count >= (SubMatchIndex + 1)) Then " + vbNewLine + _
      vbTab + vbTab + vbTab + "GetRegexMatch = GetRegexMatch_CurrentMatch.SubMatches(SubMatchIndex) " + vbNewLine + _
      vbTab + vbTab + "End If " + vbNewLine + _
      vbTab + "End If " + vbNewLine + _
      vbTab + "Set GetRegexMatch_regEx = Nothing " + vbNewLine + _
      "End Function ")
    ' IsRegexMatch returns True when the wrapped pattern matches at least once, using the same
    ' options as GetRegexMatch.
    sc.AddCode("Function IsRegexMatch(PatternToMatch, StringToSearch) " + vbNewLine + _
      " " + vbNewLine + _
      "   Set GetRegexMatch_regEx = New RegExp " + vbNewLine + _
      "   " + vbNewLine + _
      vbTab + "GetRegexMatch_regEx.Pattern = ""("" + PatternToMatch + "")"" " + vbNewLine + _
      vbTab + "GetRegexMatch_regEx.IgnoreCase = True " + vbNewLine + _
      vbTab + "GetRegexMatch_regEx.Global = True " + vbNewLine + _
      vbTab + "GetRegexMatch_regEx.MultiLine = True " + vbNewLine + _
      vbTab + "set GetRegexMatch_CurrentMatches = GetRegexMatch_regEx.Execute(StringToSearch) " + vbNewLine + _
      " " + vbNewLine + _
      vbTab + "IsRegexMatch = (GetRegexMatch_CurrentMatches.Count > 0) " + vbNewLine + _
      " " + vbNewLine + _
      vbTab + "Set GetRegexMatch_regEx = Nothing " + vbNewLine + _
      "End Function ")
  End Sub


  ''' <summary>
  ''' Adds an object to a BRIVOBEXScriptControl object.
  ''' </summary>
  ''' <param name="inName">The name of the object to add to a BRIVOBEXScriptControl object.</param>
  ''' <param name="inValue">The value of the object to add to a BRIVOBEXScriptControl object.</param>
  Public Sub AddObject(ByVal inName As String, ByVal inValue As Object)
    Dim inType As Type

    ' Nothing and DBNull become an empty string, so the value is then treated as a String.
    If inValue Is Nothing OrElse IsDBNull(inValue) Then
      inValue = ""
    End If
    ' The type is taken before the value is cleaned up as text, so numbers and dates keep their
    ' own branch below.
    inType = inValue.GetType
    ' Double quotes are stripped so the text can sit inside the VBScript string literal built
    ' below without ending it early.
    inValue = BRIVOBEXBaseClass.RemoveChars(inValue.ToString, False, True, True, True).Replace("""", "")

    Try
      ' Each AddCode statement below is a single line, so CRLF pairs and lone LFs become spaces.
      inValue = Replace(inValue, vbNewLine, " ")
      inValue = Replace(inValue, vbLf, " ")

      If inValue Is Nothing Then
        inValue = ""
      End If

    Catch ex As Exception

    End Try

    ' Characters other than letters, digits and underscore become spaces. The name is later
    ' trimmed and its spaces become underscores, so "Order Total%" ends up as "Order_Total".
    inName = System.Text.RegularExpressions.Regex.Replace(inName, "[^a-zA-Z0-9_]", " ")

    ' The type taken before the text conversion picks the literal form: strings in quotes, dates
    ' between # signs, and anything else written as raw text.
    Select Case inType
      Case GetType(String)
        ' When the text contains "_|_", only the part before its first underscore is assigned. For
        ' example, "abc_|_xyz" assigns "abc".
        If inValue.ToString.Contains("_|_") Then
          sc.AddCode(inName.Trim.Replace(" ", "_") & "=""" & inValue.ToString.Split("_"c)(0) & """")
        Else
          sc.AddCode(inName.Trim.Replace(" ", "_") & "=""" & inValue.ToString & """")
        End If
      Case GetType(System.DateTime)
        If inValue.ToString.Contains("_|_") Then
          sc.AddCode(inName.Trim.Replace(" ", "_") & "=#" & inValue.ToString.Split("_"c)(0) & "#")
        Else
          sc.AddCode(inName.Trim.Replace(" ", "_") & "=#" & inValue.ToString & "#")
        End If
      Case GetType(Date)
        If inValue.ToString.Contains("_|_") Then
          sc.AddCode(inName.Trim.Replace(" ", "_") & "=#" & inValue.ToString.Split("_"c)(0) & "#")
        Else
          sc.AddCode(inName.Trim.Replace(" ", "_") & "=#" & inValue.ToString & "#")
        End If
      Case Else
        If inValue.ToString.Contains("_|_") Then
          sc.AddCode(inName.Trim.Replace(" ", "_") & "=" & inValue.ToString.Split("_"c)(0))
        Else
          sc.AddCode(inName.Trim.Replace(" ", "_") & "=" & inValue.ToString)
        End If
    End Select
  End Sub

  ''' <summary>
  ''' Adds code to a BRIVOBEXScriptControl object.
  ''' </summary>
  ''' <param name="inCode">The code to add to a BRIVOBEXScriptControl object.</param>
  Public Sub AddCode(ByVal inCode As String)
    ' Code is passed to the engine unchanged, and anything it defines persists for later calls.
    sc.AddCode(inCode)
  End Sub

  ''' <summary>
  ''' Evaluates a script.
  ''' </summary>
  ''' <param name="inExpression">The expression to evaluate.</param>
  Public Function Evaluate(ByVal inExpression As String) As Object
    ' Eval takes one expression, so CRLF is replaced first, then any remaining lone CR or LF.
    inExpression = inExpression.Replace(vbNewLine, " ")
    inExpression = inExpression.Replace(vbCr, " ")
    inExpression = inExpression.Replace(vbLf, " ")
    ' The result is the expression's value, computed against everything added to the engine so
    ' far.
    Return sc.Eval(inExpression)
  End Function
End Class
