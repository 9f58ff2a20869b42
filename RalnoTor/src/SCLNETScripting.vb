Imports System.Reflection
Imports Microsoft.CSharp
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Collects variable declarations (AddObject) and helper members (AddCode), then Evaluate wraps
''' them with an expression into a class, compiles it in memory in the chosen language and runs it.
''' Both buffers keep growing across calls, and every Evaluate recompiles everything gathered so
''' far.
''' </summary>
Public Class SCLNETScripting
	Implements IDisposable

	''' <summary>
	''' Chooses the syntax used for the generated declarations, the NVL helper and the wrapper
	''' class. VBNET is 1 and CSHARP is 2.
	''' </summary>
	Public Enum ScriptLanguage
		VBNET = 1
		CSHARP
	End Enum

	Private _ScriptLanguage As ScriptLanguage = ScriptLanguage.VBNET

	''' <summary>
	''' sbObjects holds one generated declaration per line and sbCode holds helper members. Evaluate
	''' places both inside the class, declarations first, ahead of EvaluateIt.
	''' </summary>
	Private sbObjects As New Text.StringBuilder("")
	Private sbCode As New Text.StringBuilder("")

	''' <summary>
	''' Seeds sbCode with an NVL helper in the selected syntax, so any expression can call
	''' NVL(value, fallback). It returns the fallback for Nothing/null, DBNull, a value whose text
	''' is empty, or a Double that is NaN; otherwise it returns the value.
	''' </summary>
	Public Sub New(ByVal inScriptLanguage As ScriptLanguage)
		_ScriptLanguage = inScriptLanguage
		Select Case _ScriptLanguage
			Case ScriptLanguage.VBNET

				AddCode("Private Function NVL(ByVal inObject, ByVal inNullValue) As Object " & vbCrLf &
								"	Dim Result As Object " & vbCrLf &
								"	Result = inObject " & vbCrLf &
								"	If inObject Is Nothing Then " & vbCrLf &
								"		Result = inNullValue " & vbCrLf &
								"	ElseIf inObject Is System.DBNull.Value Then " & vbCrLf &
								"		Result = inNullValue " & vbCrLf &
								"	ElseIf inObject.ToString = """" Then " & vbCrLf &
								"		Result = inNullValue " & vbCrLf &
								"	ElseIf inObject.GetType = GetType(Double) Then " & vbCrLf &
								"		If System.Double.IsNaN(inObject) Then " & vbCrLf &
								"			Result = inNullValue " & vbCrLf &
								"		End If " & vbCrLf &
								"	End If " & vbCrLf &
								"	Return Result " & vbCrLf &
								"End Function ")

			Case ScriptLanguage.CSHARP
				AddCode("private object NVL(object inObject, object inNullValue) " & vbCrLf &
								"{ " & vbCrLf &
								"    object Result; " & vbCrLf &
								"    Result = inObject; " & vbCrLf &
								"    if (inObject == null) " & vbCrLf &
								"        Result = inNullValue; " & vbCrLf &
								"    else if (inObject == System.DBNull.Value) " & vbCrLf &
								"        Result = inNullValue; " & vbCrLf &
								"    else if (inObject.ToString() == """") " & vbCrLf &
								"        Result = inNullValue; " & vbCrLf &
								"    else if (inObject.GetType() == typeof(double)) " & vbCrLf &
								"    { " & vbCrLf &
								"        if (System.Double.IsNaN((double)inObject)) " & vbCrLf &
								"            Result = inNullValue; " & vbCrLf &
								"    } " & vbCrLf &
								"    return Result; " & vbCrLf &
								"} ")
		End Select
	End Sub

	Public Function IsReservedWord(ByVal inWord As String) As Boolean
		Dim Result As Boolean = False

		' Upper-casing with a fixed culture keeps the match independent of the thread's culture.
		' For example, "Type" becomes "TYPE", which returns True.
		Select Case inWord.ToUpper(New System.Globalization.CultureInfo("en-gb"))
			Case "CURRENCY"
				Result = True
			Case "TYPE"
				Result = True
		End Select
		Return Result
	End Function

	''' <summary>
	''' Turns a name/value pair into one declaration line in sbObjects. The value's text is written
	''' straight into the generated source. Names that are blank after cleaning add nothing.
	''' </summary>
	Public Sub AddObject(ByVal inName As String, ByVal inValue As Object)
		If inValue Is Nothing Then
			inValue = ""
		End If

		' Straight quotes and characters 147 and 148 are removed because the value may be placed
		' between double quotes in the generated declaration.
		inValue = BRIVOBEXBaseClass.RemoveChars(inValue.ToString(), False, True, True, False).Replace("""", "").Replace(Chr(147), "").Replace(Chr(148), "").Replace("""", "")

		Try
			' Line breaks become spaces so each declaration stays on a single line of generated
			' source. The Nothing check keeps the later ToString and GetType calls from failing.
			inValue = Replace(inValue, vbCrLf, " ")
			inValue = Replace(inValue, vbLf, " ")
			If inValue Is Nothing Then
				inValue = ""
			End If
		Catch ex As Exception

		End Try

		inName = BRIVOBEXBaseClass.UnAccent(inName)
		' Every character other than an ASCII letter, digit or underscore becomes a space. Later
		' steps trim the name and turn inner spaces into underscores: "Net-Total %" becomes "Net
		' Total  ", then "Net_Total".
		inName = System.Text.RegularExpressions.Regex.Replace(inName, "[^a-zA-Z0-9_]", " ")

		If inName.Trim() = "" Then

		Else

			' A reserved name gets an "m" prefix, for example "Type" becomes "mType". That no
			' longer matches, so the check that follows lets it through.
			If IsReservedWord(inName) = True Then
				inName = "m" & inName
			End If

			If IsReservedWord(inName) = False Then

				Select Case _ScriptLanguage
					Case ScriptLanguage.VBNET


						Dim valType As Type = inValue.GetType()
						' The branch is chosen by the value's runtime type: strings are quoted,
						' dates are wrapped in a Parse call, and anything else is emitted as a
						' bare expression.
						Select Case valType
							Case GetType(String)
								' When the text contains "_|_", only the part before the first
								' underscore is kept. For example, "42_|_note" becomes "42".
								If inValue.ToString().Contains("_|_") = True Then
									sbObjects.Append("Dim " & inName.Trim().Replace(" ", "_") & " As String = """ & inValue.ToString.Split("_")(0) & """" & vbCrLf)
								Else
									sbObjects.Append("Dim " & inName.Trim().Replace(" ", "_") & " As String = """ & inValue.ToString() & """" & vbCrLf)
								End If
							Case GetType(DateTime)
								If inValue.ToString().Contains("_|_") = True Then
									sbObjects.Append("Dim " & inName.Trim().Replace(" ", "_") & " = DateTime.Parse(""" & inValue.ToString.Split("_")(0) & """)" & vbCrLf)
								Else
									sbObjects.Append("Dim " & inName.Trim().Replace(" ", "_") & " = DateTime.Parse(""" & inValue.ToString() & """)" & vbCrLf)
								End If
							Case GetType(Date)
								If inValue.ToString().Contains("_|_") = True Then
									sbObjects.Append("Dim " & inName.Trim().Replace(" ", "_") & " = Date.Parse(""" & inValue.ToString.Split("_")(0) & """)" & vbCrLf)
								Else
									sbObjects.Append("Dim " & inName.Trim().Replace(" ", "_") & " = Date.Parse(""" & inValue.ToString() & """)" & vbCrLf)
								End If
							Case Else
								If inValue.ToString().Contains("_|_") = True Then
									sbObjects.Append("Dim " & inName.Trim().Replace(" ", "_") & " = " & inValue.ToString.Split("_")(0) & vbCrLf)
								Else
									sbObjects.Append("Dim " & inName.Trim().Replace(" ", "_") & " = " & inValue.ToString() & vbCrLf)
								End If
						End Select

					Case ScriptLanguage.CSHARP
						Dim valType As Type = inValue.GetType()
						Select Case valType
							Case GetType(String)
								If inValue.ToString().Contains("_|_") = True Then
									sbObjects.Append("string " & inName.Trim().Replace(" ", "_") & " = """ & inValue.ToString.Split("_")(0) & """;" & vbCrLf)
								Else
									sbObjects.Append("string " & inName.Trim().Replace(" ", "_") & " = """ & inValue.ToString() & """;" & vbCrLf)
								End If
							Case GetType(DateTime)
								If inValue.ToString().Contains("_|_") = True Then
									sbObjects.Append("System.DateTime " & inName.Trim().Replace(" ", "_") & " = System.DateTime.Parse(""" & inValue.ToString.Split("_")(0) & """);" & vbCrLf)
								Else
									sbObjects.Append("System.DateTime " & inName.Trim().Replace(" ", "_") & " = System.DateTime.Parse(""" & inValue.ToString() & """);" & vbCrLf)
								End If
							Case GetType(Date)
								If inValue.ToString().Contains("_|_") = True Then
									sbObjects.Append("Date " & inName.Trim().Replace(" ", "_") & " = Date.Parse(""" & inValue.ToString.Split("_")(0) & """);" & vbCrLf)
								Else
									sbObjects.Append("Date " & inName.Trim().Replace(" ", "_") & " = Date.Parse(""" & inValue.ToString() & """);" & vbCrLf)
								End If
							Case Else
								If inValue.ToString().Contains("_|_") = True Then
									sbObjects.Append("var " & inName.Trim().Replace(" ", "_") & " = " & inValue.ToString.Split("_")(0) & ";" & vbCrLf)
								Else
									sbObjects.Append("var " & inName.Trim().Replace(" ", "_") & " = " & inValue.ToString() & ";" & vbCrLf)
								End If
						End Select
				End Select
			End If
		End If
	End Sub

	Public Sub AddCode(ByVal inCode As String)
		sbCode.Append(inCode & vbCrLf)
	End Sub

	''' <summary>
	''' Builds namespace solveRen with class EvalRunTime, holding the declarations, the helper code
	''' and a parameterless EvaluateIt whose body is the expression. It then compiles, instantiates
	''' and invokes EvaluateIt, returning its result.
	''' </summary>
	Public Function [Evaluate](ByVal inExpression As String) As Object

		Dim ResultOfResult As Object = Nothing

		Dim vbProvider As New VBCodeProvider()
		Dim csProvider As New CSharpCodeProvider()

		Dim compilerParams As New System.CodeDom.Compiler.CompilerParameters()
		' System.dll holds System.Text.RegularExpressions, which the generated code imports.
		compilerParams.ReferencedAssemblies.Add("System.dll")
		Dim results As System.CodeDom.Compiler.CompilerResults = Nothing

		Dim compiledObject As Object = Nothing
		Dim objectResult As Object = Nothing

		Dim method As MethodInfo


		Dim strCode As New System.Text.StringBuilder("")

		Dim lineCounter As Integer = 0

		' The last non-empty line decides the body form. If it already starts with "Return ", the
		' input is used as a full method body; otherwise it is treated as one expression and
		' prefixed with a return.
		Dim LastLine As String = inExpression.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).LastOrDefault()

		Select Case _ScriptLanguage
			Case ScriptLanguage.VBNET

				strCode.Append("Imports System.Text.RegularExpressions " & vbCrLf)
				strCode.Append("Namespace solveRen " & vbCrLf)
				strCode.Append("Class EvalRunTime " & vbCrLf)
				strCode.Append(sbObjects.ToString & vbCrLf)
				strCode.Append(sbCode.ToString & vbCrLf)
				strCode.Append("Public Function EvaluateIt() As Object " & vbCrLf)
				lineCounter = Regex.Matches(strCode.ToString(), Environment.NewLine).Count
				If BRIVOBEXBaseClass.String_StartsWith(LastLine, "Return ", False) Then strCode.Append(inExpression & vbCrLf) Else strCode.Append("Return " & inExpression & vbCrLf)
				strCode.Append(" End Function " & vbCrLf)
				strCode.Append(" End Class " & vbCrLf)
				strCode.Append(" End Namespace" & vbCrLf)

				results = vbProvider.CompileAssemblyFromSource(compilerParams, strCode.ToString())

			Case ScriptLanguage.CSHARP
				strCode.Append("using System.Text.RegularExpressions; " & vbCrLf)
				strCode.Append("namespace solveRen { " & vbCrLf)
				strCode.Append("class EvalRunTime { " & vbCrLf)
				strCode.Append(sbObjects.ToString & vbCrLf)
				strCode.Append(sbCode.ToString & vbCrLf)
				strCode.Append("public object EvaluateIt() { " & vbCrLf)
				lineCounter = Regex.Matches(strCode.ToString(), Environment.NewLine).Count
				' The C# body gets a lowercase return but no semicolon, so the expression must
				' supply its own terminating semicolon.
				If BRIVOBEXBaseClass.String_StartsWith(LastLine, "Return ", False) Then strCode.Append(inExpression & vbCrLf) Else strCode.Append("return " & inExpression & vbCrLf)
				strCode.Append(" }" & vbCrLf)
				strCode.Append(" }" & vbCrLf)
				strCode.Append(" }" & vbCrLf)

				results = csProvider.CompileAssemblyFromSource(compilerParams, strCode.ToString())

		End Select

		' All errors are combined into one exception, with line numbers shifted by lineCounter.
		' The message reads "1 Compile Error" for one error and "N Compile Errors" otherwise.
		If results.Errors.HasErrors Then
			Dim compileError As String = ""
			For Each err As System.CodeDom.Compiler.CompilerError In results.Errors
				compileError += ("- (line:" & (err.Line - lineCounter).ToString() & ",col:" & err.Column.ToString() & ") " & err.ErrorText & vbCrLf)
			Next
			Throw New Exception(results.Errors.Count.ToString() & " Compile Error" & IIf(results.Errors.Count = 1, "", "s") & ":" & vbCrLf & compileError)
		End If

		' This name must match the namespace and class names written into the generated source
		' above.
		compiledObject = results.CompiledAssembly.CreateInstance("solveRen.EvalRunTime")

		method = compiledObject.GetType().GetMethod("EvaluateIt")
		' Reflection wraps exceptions thrown inside EvaluateIt. Rethrowing the inner exception
		' hands callers the script's own error instead of the wrapper.
		Try
			objectResult = method.Invoke(compiledObject, Nothing)
		Catch ex As Exception
			If ex.InnerException IsNot Nothing Then
				Throw ex.InnerException
			Else
				Throw ex
			End If
		End Try

		ResultOfResult = objectResult

		Return ResultOfResult
	End Function

#Region "IDisposable Support"
	Private disposedValue As Boolean ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		' Dispose only records that it has run; the collected declarations and code stay in place.
		If Not Me.disposedValue Then
			Me.disposedValue = True
		End If
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Calls Dispose(True) and then suppresses finalization, following the standard IDisposable
		' pattern.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
