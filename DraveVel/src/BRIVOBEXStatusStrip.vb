' A StatusStrip whose mouse hits can be made transparent. When _TransparentClicks is set,
' WM_NCHITTEST is answered with HTTRANSPARENT, so clicks go to the window underneath. All other
' messages take the normal StatusStrip path.
Partial Public Class BRIVOBEXStatusStrip
    Inherits System.Windows.Forms.StatusStrip

    Public _TransparentClicks As Boolean = False

    Private Const WM_NCHITTEST As Integer = &H84
    Private Const HTTRANSPARENT As Integer = -1

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Chains to the parameterless constructor so InitializeComponent runs before the container
        ' registers this component.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_NCHITTEST And _TransparentClicks Then
            ' Returning without calling the base keeps StatusStrip from computing its own hit-test
            ' result.
            m.Result = CType(HTTRANSPARENT, IntPtr)
        Else
            MyBase.WndProc(m)
        End If
    End Sub
End Class
