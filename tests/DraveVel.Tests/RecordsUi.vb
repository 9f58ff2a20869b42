Imports System.Reflection
Imports RalnoTor
Imports Xunit

''' <summary>
''' Drives the record controls and forms (notes, contact details, documents) as a user does: reads
''' their controls, runs their handlers and answers the modal dialogs the handlers open.
''' </summary>
Friend Module RecordsUi
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' The program here is the test host (in the SDK): what a program ships beside itself, built
    ''' into this folder (the Resources icons, ChangeLog.txt), is put beside the test host too.
    ''' </summary>
    Sub New()
        Dim built As String = AppDomain.CurrentDomain.BaseDirectory
        IO.Directory.CreateDirectory(ProgramFile("Resources"))
        For Each icon As String In IO.Directory.GetFiles(IO.Path.Combine(built, "Resources"))
            IO.File.Copy(icon, ProgramFile(IO.Path.Combine("Resources", IO.Path.GetFileName(icon))), True)
        Next
        IO.File.Copy(IO.Path.Combine(built, "ChangeLog.txt"), ProgramFile("ChangeLog.txt"), True)
    End Sub

    ''' <summary>A file beside the program.</summary>
    Public Function ProgramFile(ByVal name As String) As String
        Return IO.Path.Combine(Application.StartupPath, name)
    End Function

    ''' <summary>The seed user logged in, as LoginForm leaves it.</summary>
    Public Sub LogInAdmin()
        If LoggedUser.CurrentUser.UserName <> "admin" Then
            LoggedUser.CurrentUser = New User(False)
            Assert.True(LoggedUser.CurrentUser.ExistsByName("admin"))
        End If
    End Sub

    ''' <summary>A control or field of a form (a WithEvents field is a property in VB).</summary>
    Public Function Part(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim type As Type = owner.GetType()
        Do While type IsNot Nothing
            Dim p As PropertyInfo = type.GetProperty(name, Members Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return CType(p.GetValue(owner), T)
            Dim f As FieldInfo = type.GetField(name, Members Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return CType(f.GetValue(owner), T)
            type = type.BaseType
        Loop
        Throw New MissingMemberException(owner.GetType().Name, name)
    End Function

    ''' <summary>Runs a handler of the form or control, by default with (Nothing, EventArgs.Empty).</summary>
    Public Sub RunHandler(ByVal owner As Object, ByVal handler As String, ParamArray args() As Object)
        If args.Length = 0 Then args = New Object() {Nothing, EventArgs.Empty}
        Unanswered(Sub()
                       Try
                           owner.GetType().GetMethod(handler, Members).Invoke(owner, args)
                       Catch ex As TargetInvocationException
                           Throw ex.InnerException
                       End Try
                   End Sub)
        Application.DoEvents()
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    Public Function NewTempFile(ByVal name As String, ByVal bytes As Byte()) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "records-" & Guid.NewGuid().ToString("N"), name)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        IO.File.WriteAllBytes(path, bytes)
        Return path
    End Function

    Public Function DbValue(ByVal sql As String, ParamArray prms() As Object) As Object
        Dim p(prms.Length \ 2 - 1, 2) As Object
        For i As Integer = 0 To prms.Length \ 2 - 1
            p(i, 0) = prms(2 * i)
            p(i, 1) = If(TypeOf prms(2 * i + 1) Is Integer, DbType.Int32, DbType.String)
            p(i, 2) = prms(2 * i + 1)
        Next
        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2(sql, If(prms.Length = 0, Nothing, p))
        Return If(rows.Rows.Count = 0, Nothing, rows.Rows(0)(0))
    End Function
End Module

''' <summary>
''' Answers the modal dialogs opened while an action runs (DialogWatch). A file dialog gets the
''' next queued path; a message box's text goes to Messages. A dialog then gets the next queued
''' button text it has, else a message box OK (or its first button), else another form the next
''' queued Action(Of Form); any other is closed.
''' </summary>
Friend Class RecordDialogs
    Public ReadOnly Answers As New Queue(Of Object)
    Public ReadOnly Messages As New List(Of String)

    Public Sub Run(ByVal action As Action)
        Watch(action, Function() CStr(Answers.Dequeue()), AddressOf Answer)
    End Sub

    Private Sub Answer(ByVal dialog As Form)
        Try
            Dim buttons As List(Of Button) = dialog.Controls.OfType(Of Button)().ToList()
            Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
            Dim choice As Button = Nothing
            If Answers.Count > 0 AndAlso TypeOf Answers.Peek() Is String Then
                choice = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = CStr(Answers.Peek()))
                If choice IsNot Nothing Then Answers.Dequeue()
            End If
            If choice Is Nothing AndAlso text IsNot Nothing Then choice = If(buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK"), buttons.First())
            If choice IsNot Nothing Then
                choice.PerformClick()
            ElseIf Answers.Count > 0 AndAlso TypeOf Answers.Peek() Is Action(Of Form) Then
                CType(Answers.Dequeue(), Action(Of Form))(dialog)
            Else
                dialog.Close()
            End If
        Catch ex As Exception
            Messages.Add("Answer failed: " & ex.ToString())
            dialog.Close()
        End Try
    End Sub
End Class
