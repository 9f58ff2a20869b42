' Runs user expressions through a VBScript engine that comes preloaded with helper functions and
' with values supplied from .NET. The constructor creates the engine and adds script functions for
' conditional choice, null fallback, summing, padding and regex matching. AddObject turns a .NET
' value into one VBScript assignment line, after cleaning both the name and the value, and AddCode
' passes raw script through. Evaluate starts the engine and returns the result of one expression,
' while Dispose releases the engine once.
Imports ActiveXScriptLib
Imports System.Text.RegularExpressions


Public Class BRIVOBEXActiveXScriptControl
    Implements IDisposable
    ''' <summary>
    ''' Script engine created in the constructor and set to Nothing in Dispose, which is why
    ''' Evaluate checks it for Nothing first.
    ''' </summary>
    Private sc As ActiveScriptEngine
    Private disposedValue As Boolean ' To detect redundant calls

#Region "RESERVED"

    ''' <summary>
    ''' Loads a library of VBScript helpers into the engine so that every later expression can call
    ''' them by name.
    ''' </summary>
    Public Sub New()
        sc = New ActiveScriptEngine("VBScript")

        ' Both TruePart and FalsePart are ordinary arguments, so the script evaluates both of them
        ' before IIF picks one.
        sc.AddCode("Function IIF(Expression,TruePart,FalsePart) " & vbCrLf & _
                    "    If Expression Then " & vbCrLf & _
                    "        IIF=TruePart " & vbCrLf & _
                    "    Else " & vbCrLf & _
                    "        IIF=FalsePart " & vbCrLf & _
                    "    End IF " & vbCrLf & _
                    "End Function")

        ' Null, Empty and blank text all give the fallback: NVL("   ", 0) returns 0, while
        ' NVL("x", 0) returns "x".
        sc.AddCode("Function NVL(InputValue,ValueIfEmpty) " & vbCrLf & _
                    "    If IsNull(InputValue) Then " & vbCrLf & _
                    "        NVL=ValueIfEmpty " & vbCrLf & _
                    "    Else " & vbCrLf & _
                    "        If IsEmpty(InputValue) Then " & vbCrLf & _
                    "            NVL=ValueIfEmpty " & vbCrLf & _
                    "        Else " & vbCrLf & _
                    "            If Trim(InputValue)="""" Then " & vbCrLf & _
                    "                NVL=ValueIfEmpty " & vbCrLf & _
                    "            Else " & vbCrLf & _
                    "                NVL=InputValue " & vbCrLf & _
                    "            End IF " & vbCrLf & _
                    "        End IF " & vbCrLf & _
                    "    End IF " & vbCrLf & _
                    "End Function")


        ' These script-level globals hold SUM's running total and loop counter, so every SUM call
        ' shares and resets them.
        sc.AddCode("Dim SUM_total ")
        sc.AddCode("SUM_total = 0")
        sc.AddCode("Dim SUM_count ")
        sc.AddCode("SUM_count = 0")
        ' Loops from index 0 to UBound and passes each element through NVL and then CDbl, so blank
        ' entries count as zero: Array(1, "", 2.5) gives 3.5. Text that is not a number makes CDbl
        ' raise a script error.
        sc.AddCode("Function SUM(ArrayOfValues) " & vbCrLf & _
                    "    SUM_total = 0 " & vbCrLf & _
                    "    For SUM_count = 0 to UBound(ArrayOfValues) " & vbCrLf & _
                    "        SUM_total = SUM_total + CDBL(NVL(ArrayOfValues(SUM_count), 0)) " & vbCrLf & _
                    "    Next " & vbCrLf & _
                    "    " & vbCrLf & _
                    "    SUM = SUM_total " & vbCrLf & _
                    "End Function")
        ' Puts TotalWidth padding characters in front and keeps the rightmost TotalWidth
        ' characters: PadLeft("42", 5, "0") gives "00042". Longer input is cut from the left, so
        ' PadLeft("123456", 4, "0") gives "3456".
        sc.AddCode("Function PadLeft(InputString,TotalWidth,PaddingChar) " & vbCrLf & _
                    "  PadLeft = RIGHT(String(TotalWidth, PaddingChar) & InputString, TotalWidth) " & vbCrLf & _
                    "End Function")
        ' Works like PadLeft but keeps the leftmost TotalWidth characters, so any extra text is
        ' cut from the right.
        sc.AddCode("Function PadRight(InputString,TotalWidth,PaddingChar) " & vbCrLf & _
                    "  PadRight = LEFT(InputString & String(TotalWidth, PaddingChar), TotalWidth) " & vbCrLf & _
                    "End Function")

        ' Shared RegExp variables that both regex helpers overwrite on each call.
        sc.AddCode("Dim GetRegexMatch_regEx ")
        sc.AddCode("Set GetRegexMatch_regEx = New RegExp ")
        sc.AddCode("Dim GetRegexMatch_CurrentMatch ")
        sc.AddCode("Dim GetRegexMatch_CurrentMatches ")

        ' The caller's indices are 1-based and are decremented here. Because the pattern is
        ' wrapped in an extra group, SubMatchIndex 1 returns the whole match and the caller's own
        ' groups start at 2: GetRegexMatch("(\d+)-(\d+)", "a 12-34", 1, 2) gives "12". An index
        ' past the available matches or groups gives "". Matching ignores case and runs over the
        ' whole text in multiline mode.
        sc.AddCode("Function GetRegexMatch(PatternToMatch, StringToSearch, MatchIndex, SubMatchIndex) " & vbCrLf & _
                   " " & vbCrLf & _
                   "   Set GetRegexMatch_regEx = New RegExp " & vbCrLf & _
                   "   " & vbCrLf & _
                   "   MatchIndex = MatchIndex - 1 " & vbCrLf & _
                   "   SubMatchIndex = SubMatchIndex - 1 " & vbCrLf & _
                   "   " & vbCrLf & _
                   vbTab & "GetRegexMatch_regEx.Pattern = ""("" + PatternToMatch + "")"" " & vbCrLf & _
                   vbTab & "GetRegexMatch_regEx.IgnoreCase = True " & vbCrLf & _
                   vbTab & "GetRegexMatch_regEx.Global = True " & vbCrLf & _
                   vbTab & "GetRegexMatch_regEx.MultiLine = True " & vbCrLf & _
                   vbTab & "set GetRegexMatch_CurrentMatches = GetRegexMatch_regEx.Execute(StringToSearch) " & vbCrLf & _
                   " " & vbCrLf & _
                   vbTab & "GetRegexMatch = """" " & vbCrLf & _
                   vbTab & "If (GetRegexMatch_CurrentMatches.Count >= (MatchIndex + 1)) Then " & vbCrLf & _
                   vbTab & vbTab & "Set GetRegexMatch_CurrentMatch = GetRegexMatch_CurrentMatches(MatchIndex) " & vbCrLf & _
                   vbTab & vbTab & "If (GetRegexMatch_CurrentMatch.SubMatches.Count >= (SubMatchIndex + 1)) Then " & vbCrLf & _
                   vbTab & vbTab & vbTab & "GetRegexMatch = GetRegexMatch_CurrentMatch.SubMatches(SubMatchIndex) " & vbCrLf & _
                   vbTab & vbTab & "End If " & vbCrLf & _
                   vbTab & "End If " & vbCrLf & _
                   vbTab & "Set GetRegexMatch_regEx = Nothing " & vbCrLf & _
                   "End Function ")

        ' Returns True when the pattern matches at least once, using the same wrapping and flags
        ' as GetRegexMatch.
        sc.AddCode("Function IsRegexMatch(PatternToMatch, StringToSearch) " & vbCrLf & _
                   " " & vbCrLf & _
                   "   Set GetRegexMatch_regEx = New RegExp " & vbCrLf & _
                   "   " & vbCrLf & _
                   vbTab & "GetRegexMatch_regEx.Pattern = ""("" + PatternToMatch + "")"" " & vbCrLf & _
                   vbTab & "GetRegexMatch_regEx.IgnoreCase = True " & vbCrLf & _
                   vbTab & "GetRegexMatch_regEx.Global = True " & vbCrLf & _
                   vbTab & "GetRegexMatch_regEx.MultiLine = True " & vbCrLf & _
                   vbTab & "set GetRegexMatch_CurrentMatches = GetRegexMatch_regEx.Execute(StringToSearch) " & vbCrLf & _
                   " " & vbCrLf & _
                   vbTab & "IsRegexMatch = (GetRegexMatch_CurrentMatches.Count > 0) " & vbCrLf & _
                   " " & vbCrLf & _
                   vbTab & "Set GetRegexMatch_regEx = Nothing " & vbCrLf & _
                   "End Function ")

    End Sub


    ''' <summary>
    ''' Compares the uppercase form of the whole word with CURRENCY and TYPE, so "type" is reserved
    ''' but " type" with a leading space is not.
    ''' </summary>
    Public Function IsReservedWord(ByVal inWord As String) As Boolean
        IsReservedWord = False
        Select Case inWord.ToUpper(New System.Globalization.CultureInfo("en-gb"))
            Case "CURRENCY"
                IsReservedWord = True
            Case "TYPE"
                IsReservedWord = True
        End Select
    End Function

#End Region


    ''' <summary>
    ''' Adds one VBScript assignment of the form name=value. Nothing and DBNull become "", so they
    ''' take the string branch.
    ''' </summary>
    Public Sub AddObject(ByVal inName As String, ByVal inValue As Object)

        If inValue Is Nothing OrElse IsDBNull(inValue) Then
            inValue = ""
        End If
        ' The type is taken before the value is cleaned up as text below, so numbers and dates
        ' keep their own branch.
        Dim inType As Type = inValue.GetType

        ' Removes double quotes so the value cannot end the VBScript string literal that the
        ' string branch builds around it.
        inValue = RalnoTor.BRIVOBEXBaseClass.RemoveChars(inValue.ToString, False, True, True, False).Replace("""", "")

        Try
            ' CRLF pairs and then single LF characters become spaces, which keeps the assignment
            ' on one script line.
            inValue = Replace(CStr(inValue), Chr(13) & Chr(10), " ")
            inValue = Replace(CStr(inValue), vbLf, " ")
            If inValue Is Nothing Then
                inValue = ""
            End If
        Catch ex As Exception
        End Try

        ' Each character that is not a letter, digit or underscore becomes a space, and the spaces
        ' later become underscores: "net-amount" is stored as net_amount.
        inName = RalnoTor.BRIVOBEXBaseClass.UnAccent(inName)
        inName = Regex.Replace(inName, "[^a-zA-Z0-9_]", " ")

        ' A name made only of invalid characters is dropped without notice.
        If inName.Trim = "" Then
            Exit Sub
        End If

        ' A reserved name gets an "m" in front, so "Type" is assigned as mType.
        If IsReservedWord(inName) Then
            inName = "m" & inName
        End If

        If IsReservedWord(inName) Then
            Exit Sub
        End If

        ' Chooses the literal form from the type taken before the value became text: strings are
        ' quoted, dates go between # signs, and everything else is written as it is.
        Select Case inType
            Case GetType(String)
                ' When "_|_" is present, only the text before the first underscore is kept:
                ' "A_|_B" gives "A", and "my_val_|_x" gives "my".
                If inValue.ToString.Contains("_|_") Then
                    sc.AddCode(inName.Trim.Replace(" ", "_") & "=""" & inValue.ToString.Split("_"c)(0) & """")
                Else
                    sc.AddCode(inName.Trim.Replace(" ", "_") & "=""" & inValue.ToString & """")
                End If
            Case GetType(Date)
                If inValue.ToString.Contains("_|_") Then
                    sc.AddCode(inName.Trim.Replace(" ", "_") & "=#" & inValue.ToString.Split("_"c)(0) & "#")
                Else
                    sc.AddCode(inName.Trim.Replace(" ", "_") & "=#" & inValue.ToString & "#")
                End If
            Case GetType(DateTime)
                If inValue.ToString.Contains("_|_") Then
                    sc.AddCode(inName.Trim.Replace(" ", "_") & "=#" & inValue.ToString.Split("_"c)(0) & "#")
                Else
                    sc.AddCode(inName.Trim.Replace(" ", "_") & "=#" & inValue.ToString & "#")
                End If
            ' Numbers and other types are written unquoted, so their ToString text must already be
            ' valid VBScript, as in qty=12.
            Case Else
                If inValue.ToString.Contains("_|_") Then
                    sc.AddCode(inName.Trim.Replace(" ", "_") & "=" & inValue.ToString.Split("_"c)(0))
                Else
                    sc.AddCode(inName.Trim.Replace(" ", "_") & "=" & inValue.ToString)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Passes script straight to the engine without any of AddObject's cleaning.
    ''' </summary>
    Public Sub AddCode(ByVal inCode As String)
        sc.AddCode(inCode)
    End Sub

    ''' <summary>
    ''' CRLF, lone CR and LF characters are all turned into spaces, so the expression is evaluated
    ''' as a single line.
    ''' </summary>
    Public Function Evaluate(ByVal inExpression As String) As Object
        inExpression = inExpression.Replace(Chr(13) & Chr(10), " ")
        inExpression = inExpression.Replace(Chr(13), " ")
        inExpression = inExpression.Replace(vbLf, " ")

        ' Tries Start up to five times. After the fifth failure the loop ends without raising, and
        ' evaluation is still attempted.
        Dim Tentativi As Integer = 0
        Do While Tentativi < 5
            Try
                If Not sc Is Nothing Then sc.Start()
            Catch ex As Exception
                Tentativi = Tentativi + 1
                Continue Do
            End Try
            Exit Do
        Loop

        Dim _ris As Object = Nothing
        If Not sc Is Nothing Then
            ' On failure the engine's LastError description is preferred. If it is blank or cannot
            ' be read, the original exception is rethrown.
            Try
                _ris = sc.Evaluate(inExpression)
            Catch ex As Exception
                Dim _e As String = ""
                Try
                    _e = sc.LastError.Description
                Catch ex2 As Exception
                End Try
                If _e.Trim = "" Then
                    Throw ex
                Else
                    Throw New Exception(_e)
                End If
            End Try
        End If
        Return _ris
    End Function


    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' Runs only once, as guarded by disposedValue. With disposing True it tries to dispose the
        ' engine up to five times, then drops the reference and forces a garbage collection.
        If Not Me.disposedValue Then
            If disposing Then
                Dim Tentativi As Integer = 0
                Do While Tentativi < 5
                    Try
                        If Not sc Is Nothing Then sc.Dispose()
                    Catch ex As Exception
                        Tentativi = Tentativi + 1
                        Continue Do
                    End Try
                    Exit Do
                Loop
                Try
                    sc = Nothing
                Catch ex As Exception

                End Try
                GC.Collect()
            End If

            Me.disposedValue = True
        End If
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Called after cleanup so that the runtime does not also finalize this instance.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
