' Shared helpers for parsing and validating loose input values (boolean tokens, Base64 payloads,
' IBAN check digits), splitting camel-cased text into words, and localising Windows Forms
' controls. Localisation takes one of two routes. ChangeObjectLanguage reapplies designer
' resources from the form's resource manager for a culture. TranslateControl walks a control tree,
' loading a text table once and passing it ByRef down the recursion so every TranslateObject call
' shares it. Errors are swallowed at each step, so a failing control or child is skipped and the
' walk carries on.
#Region "Imports"

Imports System.Xml
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Net.Mail
Imports System.Globalization
Imports System.Web
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports System.Threading.Thread
Imports System.Text

#End Region

Partial Public Class BRIVOBEXBaseClass


#Region "BRIVOBEXTypeValidation RutinesAndFunctions"

    ''' <summary>
    ''' Normalises the input to trimmed upper case and matches it against a fixed set of true/false
    ''' tokens in several spellings; for example " yes " becomes YES and sets outValue to True. An
    ''' unknown token or any exception returns False and leaves outValue as it was, so callers must
    ''' check the return value before reading outValue.
    ''' </summary>
    Public Shared Function TryParseBoolean(inValue As Object, ByRef outValue As Object) As Boolean
        Try
            Select Case NVL(inValue, "").ToString.ToUpper.Trim
                Case "TRUE" : outValue = True
                Case "FALSE" : outValue = False
                Case "1" : outValue = True
                Case "0" : outValue = False
                Case "T" : outValue = True
                Case "F" : outValue = False
                Case ".T." : outValue = True
                Case ".F." : outValue = False
                Case "YES" : outValue = True
                Case "NO" : outValue = False
                Case "Y" : outValue = True
                Case "N" : outValue = False
                Case "VERU" : outValue = True
                Case "FALZ" : outValue = False
                Case "IVA" : outValue = True
                Case "LE" : outValue = False
                Case "SI" : outValue = True
                Case "OUI" : outValue = True
                Case "YA" : outValue = True
                Case "NEIN" : outValue = False
                Case Else : Return False
            End Select

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Strings are treated as Base64 and decoded; any other value is passed through NVL. A Nothing
    ''' input makes GetType throw, and that exception or invalid Base64 is caught, so the function
    ''' returns Nothing in those cases.
    ''' </summary>
    Public Shared Function ParseByte(inValue As Object) As Byte()
        ParseByte = Nothing
        Try
            If inValue.GetType Is GetType(String) Then
                ParseByte = Convert.FromBase64String(NVL(inValue, ""))
            Else
                ParseByte = NVL(inValue, Nothing)
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns False for Nothing, empty or whitespace-only input; otherwise tests the trimmed text,
    ''' so "QUJD" (length 4) passes while "QUJ" fails the length test.
    ''' </summary>
    Public Shared Function IsBase64String(s As String) As Boolean
        Dim _return As Boolean = False

        If NVL(s, "").ToString.Trim <> "" Then
            s = s.Trim()
            ' The length must be a multiple of four, and only base64 characters may appear,
            ' followed by up to two "=".
            _return = (s.Length Mod 4 = 0) AndAlso Regex.IsMatch(s, "^[a-zA-Z0-9\+/]*={0,2}$", RegexOptions.None)
        End If

        Return _return
    End Function

    ''' <summary>
    ''' Validation of THE IBAN international bank account
    ''' </summary>
    ''' <param name="inIbanValue">string of the IBAN number</param>
    ''' <returns>boolean-True= ok, False = not ok</returns>
    Public Shared Function ValidateIBAN(inIbanValue As String) As Boolean
        ' Nothing, text too short for the four-character rotation, or any other exception below
        ' all end as False.
        Try
            ' Only the first character is tested here. Any later character that is neither a
            ' letter nor a digit makes Integer.Parse throw below, which is caught and returns
            ' False.
            If Regex.IsMatch(inIbanValue, "^[A-Z0-9]") Then

                'Remove any spaces
                inIbanValue = inIbanValue.Replace(" ", String.Empty)

                'Move the four initial characters to the end of the string
                Dim iban As String
                iban = inIbanValue.Substring(4, inIbanValue.Length - 4) + inIbanValue.Substring(0, 4)

                'Replace each letter in the string with two digits, thereby 
                'expanding the string, where A = 10, B = 11, ..., Z = 35
                Dim value As Integer = 55
                Dim stringBuilder As StringBuilder = New StringBuilder()
                For Each c As Char In iban
                    Dim number As Integer
                    If Char.IsLetter(c) Then
                        ' Asc of an uppercase letter minus 55 maps A=65 to 10 up to Z=90 to 35;
                        ' each number is appended as decimal digits, so one letter adds two digits
                        ' to the string.
                        number = Asc(c) - value
                    Else
                        number = Integer.Parse(c.ToString())
                    End If
                    stringBuilder.Append(number)
                Next
                Dim ibanAsNumber As String = stringBuilder.ToString()

                'Convert the number to an integer, and perform Mod(97) on the number
                Dim mod97 As Integer

                ' The remainder is built one digit at a time because the expanded number is far
                ' too long for Integer; keeping mod97 below 97 means mod97*10+9 never exceeds 979.
                ' For digits 1,2,3 the steps give 1, then 12, then 123 Mod 97 = 26.
                mod97 = Integer.Parse(ibanAsNumber.Substring(0, 1))
                For i As Integer = 1 To (ibanAsNumber.Length - 1)
                    Dim newNumber As Integer
                    newNumber = Integer.Parse(ibanAsNumber.Substring(i, 1))
                    mod97 = mod97 * 10
                    mod97 = mod97 + newNumber
                    mod97 = mod97 Mod 97
                Next

                'Finally, check if the Mod(97) result equals 1 
                If mod97 = 1 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts a space before an uppercase letter when the previous character is neither a space
    ''' nor uppercase. With preserveAcronyms it also does so when that letter ends a run of capitals
    ''' and is followed by a non-capital. "MyHTMLPage" becomes "My HTML Page" with preserveAcronyms
    ''' and "My HTMLPage" without. Null or whitespace text returns an empty string, and any
    ''' exception returns the input unchanged.
    ''' </summary>
    Public Shared Function AddSpacesToSentence(text As String, preserveAcronyms As Boolean) As Object
        Try
            If String.IsNullOrWhiteSpace(text) Then Return String.Empty
            Dim newText As New StringBuilder(text.Length * 2)
            newText.Append(text(0))
            For i As Integer = 1 To text.Length - 1
                If Char.IsUpper(text(i)) Then
                    ' And binds tighter than Or, so this is two alternatives. AndAlso stops text(i
                    ' + 1) from being read at the last index, where i < text.Length - 1 is False.
                    If text(i - 1) <> " " And
                       Not Char.IsUpper(text(i - 1)) Or
                       (preserveAcronyms And
                        Char.IsUpper(text(i - 1)) And
                        i < text.Length - 1 AndAlso
                        Not Char.IsUpper(text(i + 1))) Then
                        newText.Append(" ")
                    End If
                End If
                newText.Append(text(i))
            Next

            Return newText.ToString()
        Catch ex As Exception
            Return text
        End Try
    End Function

#End Region
    ''' <summary>
    ''' Walks inControl's child controls depth-first, reapplying each child's resources, looked up
    ''' under its Name, from the form type's resource manager for the given culture name. Each apply
    ''' and each recursive descent has its own Try, so a control that fails does not stop its
    ''' siblings or its own children.
    ''' </summary>
    Public Shared Sub ChangeObjectLanguage(ByRef inForm As Form, ByRef inControl As Object, language As String)
        For Each ctrl As Control In inControl.Controls
            Try
                Dim resources As ComponentModel.ComponentResourceManager
                resources = New ComponentResourceManager(inForm.GetType())
                resources.ApplyResources(ctrl, ctrl.Name, New CultureInfo(language))
            Catch ex As Exception

            End Try
            Try
                ChangeObjectLanguage(inForm, ctrl, language)
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Changes only the calling thread's UI culture, which resource lookups use by default; an
    ''' unknown culture name makes CultureInfo throw to the caller.
    ''' </summary>
    Public Shared Sub ChangeDefaultLanguage(language As String)
        CurrentThread.CurrentUICulture = New CultureInfo(language)
    End Sub

    ''' <summary>
    ''' Translates the control, then its special sub-items, then each child, recursing into every
    ''' child with the same table, path and flags.
    ''' </summary>
    Public Shared Sub TranslateControl(ByRef inControl As Object, inLanguage As String, ByRef dtTexts As DataTable, intranslationpath As String, inUpdateXMLwithNewValues As Boolean)

        ' Pipe-delimited upper-case type names. A child whose full type name appears here is not
        ' passed to TranslateObject in the loop below, although the recursive TranslateControl
        ' call still runs for it.
        Dim sTypeNamesWithNoRecursion As String = "|SYSTEM.WINDOWS.FORMS.TEXTBOX|DRAVEVEL.BRIVOBEXTEXTBOX|DRAVEVEL.BRIVOBEXNUMBOX|DRAVEVEL.BRIVOBEXNUMBERBOX|SYSTEM.WINDOWS.FORMS.COMBOBOX|DRAVEVEL.BRIVOBEXCOMBOBOX|SYSTEM.WINDOWS.FORMS.TOOLSTRIP|SYSTEM.WINDOWS.FORMS.STATUSSTRIP|SYSTEM.WINDOWS.FORMS.MENUSTRIP|SYSTEM.WINDOWS.FORMS.PROGRESSBAR|DRAVEVEL.SCLPROGRESSBAR|"
        Dim cTypeName As String = ""

        ' English is treated as the source language, so nothing is changed and dtTexts is not
        ' loaded.
        If inLanguage = "English" Then Exit Sub

        Try
            ' An empty path falls back to localisation.xml in the application base directory.
            ' Since dtTexts is ByRef, a table loaded here is handed back to the caller and reused
            ' by every recursive call.
            If intranslationpath = "" Then intranslationpath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "localisation.xml")
            'Recuperer les textes dans DTTexts  par language
            If dtTexts Is Nothing Then dtTexts = Translate_GetDtTexts(inLanguage, intranslationpath)


            ' Translate the OBJECT
            Try
                TranslateObject(inControl, dtTexts, inLanguage, intranslationpath, inUpdateXMLwithNewValues)
            Catch ex As Exception

            End Try

            ' Translate special Objects
            cTypeName = inControl.GetType.ToString.ToUpper
            Try
                ' Tab pages and explorer-bar groups are reached through Tabs and Groups rather
                ' than Controls, so they are translated explicitly, matched by full type name.
                If cTypeName = "DRAVEVEL.BRIVOBEXTABCONTROL" Then
                    For Each cTabPage In inControl.Tabs
                        TranslateObject(cTabPage, dtTexts, inLanguage, intranslationpath, inUpdateXMLwithNewValues)
                    Next
                End If
            Catch ex As Exception

            End Try
            Try
                If cTypeName = "INFRAGISTICS.WIN.ULTRAWINEXPLORERBAR.ULTRAEXPLORERBAR" Then
                    For Each cTabGroup In inControl.Groups
                        TranslateObject(cTabGroup, dtTexts, inLanguage, intranslationpath, inUpdateXMLwithNewValues)
                    Next
                End If
            Catch ex As Exception

            End Try

            ' Translates each child
            If "|SYSTEM.WINDOWS.CONTROLS.TEXTBLOCK|SYSTEM.STRING|DRAVEVEL.SCLPROGRESSBAR|".Contains(cTypeName) Then Exit Sub
            ' The three types listed just above leave before this loop. Controls is late-bound, so
            ' an object without it throws to the outer Catch and this call ends quietly.
            For Each mychild As Object In inControl.controls
                Try
                    If sTypeNamesWithNoRecursion.Contains(mychild.GetType.ToString.ToUpper) = False Then
                        TranslateObject(mychild, dtTexts, inLanguage, intranslationpath, inUpdateXMLwithNewValues)
                    End If
                Catch ex As Exception

                End Try


                Try
                    ' For right-to-left languages, children of group boxes, panels and tab page
                    ' controls are mirrored horizontally. With a parent 300 wide, a child at Left
                    ' 20 and Width 100 moves to 300 - 20 - 100 = 180.
                    If IsLanguageRightToLeft(inLanguage) AndAlso mychild.Parent IsNot Nothing Then
                        Select Case mychild.Parent.GetType.ToString.ToUpper
                            Case "SYSTEM.WINDOWS.FORMS.GROUPBOX",
                                 "SYSTEM.WINDOWS.FORMS.PANEL",
                                 "INFRAGISTICS.WIN.ULTRAWINTABCONTROL.ULTRATABPAGECONTROL"
                                mychild.Left = mychild.Parent.Width - mychild.Left - mychild.Width
                        End Select
                    End If
                Catch ex As Exception

                End Try

                Try
                    ' Recursion happens after this child is mirrored, so its own children are
                    ' mirrored inside it on the next level.
                    TranslateControl(mychild, inLanguage, dtTexts, intranslationpath, inUpdateXMLwithNewValues)
                Catch ex As Exception

                End Try

            Next

        Catch ex As Exception

        End Try

    End Sub

End Class
