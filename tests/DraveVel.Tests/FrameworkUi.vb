Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Xunit

' The tests share one display and the library's shared state: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the framework's forms and controls as a user does: real key presses on the display,
''' clicks on their buttons and menu items, and answers to the modal windows they open.
''' </summary>
Friend Module FrameworkUi

    Public Const Control_L As Integer = &HFFE3, Shift_L As Integer = &HFFE1, Enter As Integer = &HFF0D

    <DllImport("libX11.so.6")> Private Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XKeysymToKeycode(ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
    End Function
    <DllImport("libX11.so.6")> Private Function XFlush(ByVal display As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XSetInputFocus(ByVal display As IntPtr, ByVal window As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Function XTestFakeKeyEvent(ByVal display As IntPtr, ByVal keycode As UInteger, ByVal isPress As Boolean, ByVal delay As IntPtr) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Function XTestFakeMotionEvent(ByVal display As IntPtr, ByVal screen As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delay As IntPtr) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Function XTestFakeButtonEvent(ByVal display As IntPtr, ByVal button As UInteger, ByVal isPress As Boolean, ByVal delay As IntPtr) As Integer
    End Function

    Private display As IntPtr

    ''' <summary>Presses the keys (X keysyms; a letter is its lower-case code) together, as a user's chord, into the active window.</summary>
    Public Sub Press(ByVal window As Form, ParamArray keysyms() As Integer)
        window.Activate()
        Pump()
        Send(window, keysyms)
        Pump()
    End Sub

    ''' <summary>
    ''' As Press, leaving the keys to the window's own message loop (a modal one preprocesses dialog
    ''' keys such as Tab, which Application.DoEvents does not).
    ''' </summary>
    Public Sub Send(ByVal window As Form, ParamArray keysyms() As Integer)
        If display = IntPtr.Zero Then display = XOpenDisplay(IntPtr.Zero)
        ' No window manager runs here to give the active window the keyboard: it is given here.
        XSetInputFocus(display, window.Handle, 1, IntPtr.Zero)
        For Each k As Integer In keysyms
            XTestFakeKeyEvent(display, XKeysymToKeycode(display, New IntPtr(k)), True, IntPtr.Zero)
        Next
        For Each k As Integer In keysyms.Reverse()
            XTestFakeKeyEvent(display, XKeysymToKeycode(display, New IntPtr(k)), False, IntPtr.Zero)
        Next
        XFlush(display)
    End Sub

    ''' <summary>A left click at a point of the screen, on whatever window shows there.</summary>
    Public Sub Click(ByVal at As Point)
        If display = IntPtr.Zero Then display = XOpenDisplay(IntPtr.Zero)
        XTestFakeMotionEvent(display, -1, at.X, at.Y, IntPtr.Zero)
        XTestFakeButtonEvent(display, 1, True, IntPtr.Zero)
        XTestFakeButtonEvent(display, 1, False, IntPtr.Zero)
        XFlush(display)
        Pump()
    End Sub

    ''' <summary>Lets the window system deliver what is pending.</summary>
    Public Sub Pump(Optional ByVal milliseconds As Integer = 300)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < until
    End Sub


    ''' <summary>An input event of a control, as the window system raises it.</summary>
    Public Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        Try
            target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
        Pump(100)
    End Sub


    Public Function NewTempPath(ByVal name As String) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "framework-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return IO.Path.Combine(folder, name)
    End Function
End Module

''' <summary>
''' Runs an action while a timer on the test's thread answers the modal windows it opens, so that a
''' test never waits for good. Mono's file dialog gets the path nextFile gives it (Cancel for none),
''' typed into its name box with nothing selected in its list, since Open with a folder selected
''' opens that folder instead; it is typed again each second while the dialog stays. Any other window
''' goes to reply. A window still open 5 seconds after its answer (or 30 after it opened) is closed,
''' and the action fails. A file dialog is answered or closed only once its thumbnails are stopped
''' (ThumbnailsStopped).
''' </summary>
Friend Module DialogWatch
    Private watching As Integer

    Public Sub Watch(ByVal action As Action, ByVal nextFile As Func(Of String), ByVal reply As Action(Of Form))
        Dim top As Form = Nothing, since As Date, typed As Date
        Dim paths As New Dictionary(Of Form, String), seen As New Dictionary(Of Form, Date)
        Dim stuck As New List(Of String)
        ' Mono's file dialog refuses a typed path while its start folder, the desktop, is missing.
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso f.IsHandleCreated)
                    If dialog IsNot top Then
                        top = dialog
                        since = Now
                        typed = Now
                        If dialog Is Nothing OrElse paths.ContainsKey(dialog) Then Return
                        Dim open As Button = dialog.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Open" OrElse b.Text = "Save")
                        seen(dialog) = Now
                        paths(dialog) = If(open Is Nothing, Nothing, If(nextFile(), ""))
                        If open Is Nothing Then
                            dialog.BeginInvoke(New Action(Sub() reply(dialog)))
                        Else
                            dialog.BeginInvoke(New Action(Sub() TypeFile(dialog, paths(dialog))))
                        End If
                    ElseIf dialog Is Nothing Then
                    ElseIf (Now - since).TotalSeconds > 5 OrElse (Now - seen(dialog)).TotalSeconds > 30 Then
                        If Not ThumbnailsStopped(dialog) Then Return
                        stuck.Add(dialog.Text)
                        dialog.Close()
                    ElseIf paths(dialog) IsNot Nothing AndAlso (Now - typed).TotalSeconds >= 1 Then
                        typed = Now
                        dialog.BeginInvoke(New Action(Sub() TypeFile(dialog, paths(dialog))))
                    End If
                End Sub
            timer.Start()
            watching += 1
            Try
                action()
            Finally
                watching -= 1
            End Try
        End Using
        If stuck.Count > 0 Then Throw New TimeoutException("Not answered: " & String.Join(", ", stuck))
    End Sub

    Private Sub TypeFile(ByVal dialog As Form, ByVal path As String)
        If Not ThumbnailsStopped(dialog) Then Return
        Dim buttons As List(Of Button) = dialog.Controls.OfType(Of Button)().ToList()
        If path = "" Then
            buttons.First(Function(b) b.Text = "Cancel").PerformClick()
            Return
        End If
        For Each list As ListView In dialog.Controls.OfType(Of ListView)()
            list.SelectedItems.Clear()
        Next
        ' The file name box is the last plain combo box.
        dialog.Controls.OfType(Of ComboBox)().Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = path
        buttons.First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
    End Sub

    ''' <summary>
    ''' Mono's file view makes thumbnails of the images it lists on a thread that holds a lock while
    ''' it waits for this thread, and closing the dialog takes that lock: a deadlock. The thumbnails
    ''' are stopped here while the lock is free; False (try again later) while the thread holds it.
    ''' </summary>
    Private Function ThumbnailsStopped(ByVal dialog As Form) As Boolean
        Dim view As ListView = dialog.Controls.OfType(Of ListView)().FirstOrDefault()
        Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim maker As Object = view?.GetType().GetField("thumbCreator", Hidden)?.GetValue(view)
        If maker Is Nothing Then Return True
        Dim gate As Object = maker.GetType().GetField("lockobject", Hidden).GetValue(maker)
        If Not Threading.Monitor.TryEnter(gate) Then Return False
        Try
            view.GetType().GetMethod("StopThumbnailCreation", Hidden).Invoke(view, Nothing)
        Finally
            Threading.Monitor.Exit(gate)
        End Try
        Return True
    End Function

    ''' <summary>Runs a handler that should open no modal window: one that opens fails at once.</summary>
    Public Sub Unanswered(ByVal action As Action)
        If watching > 0 Then
            action()
            Return
        End If
        Dim opened As New List(Of String)
        Watch(action, Function() Nothing, Sub(dialog)
                                              opened.Add(dialog.Text)
                                              dialog.Close()
                                          End Sub)
        If opened.Count > 0 Then Throw New InvalidOperationException("A window no one answers opened: " & String.Join(", ", opened))
    End Sub
End Module

''' <summary>
''' Answers the modal windows an action opens (DialogWatch): a file dialog gets the next queued
''' path (Cancel when none is left), a message box is read into Messages and answered with Button
''' when it has it (else its first button), any other form goes to Answer (closed when Answer is
''' unset).
''' </summary>
Friend Class ModalAnswers
    Public ReadOnly Files As New Queue(Of String)
    Public ReadOnly Messages As New List(Of String)
    Public Button As String = "OK"
    Public Answer As Action(Of Form)

    Public Sub Run(ByVal action As Action)
        Try
            Watch(action, Function() If(Files.Count = 0, Nothing, Files.Dequeue()), AddressOf Reply)
        Catch ex As Exception When failure IsNot Nothing
            ' The answer's failure below explains this one.
        End Try
        If failure IsNot Nothing Then Throw New Exception("Answering a dialog failed", failure)
    End Sub

    Private failure As Exception

    Private Sub Reply(ByVal dialog As Form)
        Dim buttons As List(Of Button) = dialog.Controls.OfType(Of Button)().ToList()
        Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If text IsNot Nothing Then
            Messages.Add(CStr(text.GetValue(dialog)))
            Dim pick As Button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = Button)
            If pick Is Nothing Then pick = buttons.First()
            pick.PerformClick()
        ElseIf Answer IsNot Nothing Then
            Try
                Answer(dialog)
            Catch ex As Exception
                ' A failed answer would leave the dialog open: it is closed and the failure reported.
                failure = ex
                dialog.Close()
            End Try
        Else
            dialog.Close()
        End If
    End Sub
End Class
