' A Panel that can draw its own solid border in a chosen colour and width, and can let mouse input
' fall through to the window underneath. OnPaint reads the border fields on each repaint and
' WndProc reads the click flag on each hit test, so the setters only store values and the change
' shows on the next paint or mouse event.
Partial Public Class BRIVOBEXPanel
    Inherits System.Windows.Forms.Panel

#Region " " 'NEEDED TO HIDE DEFAULT CONTROL REGION

#Region "Risky Region"
    'DO NOT TOUCH OR MUCK WITH VARIABLES OR FUNCTIONS WITHIN THIS REGION!!

#Region "Variables"
    Private _BorderWidth As Integer = 1
    Private _BorderColor As Color = Color.Black

    Public _CustomBorder As Boolean = True
    Public _TransparentClicks As Boolean = False
#End Region

#Region "Properties"

    Public Property BorderWidth() As Integer
        Get
            Return _BorderWidth
        End Get
        Set(ByVal value As Integer)
            _BorderWidth = value
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property

    Public Property CustomBorder() As Boolean
        Get
            Return _CustomBorder
        End Get
        Set(ByVal value As Boolean)
            _CustomBorder = value
        End Set
    End Property

    Public Property TransparentClicks() As Boolean
        Get
            Return _TransparentClicks
        End Get
        Set(ByVal value As Boolean)
            _TransparentClicks = value
        End Set
    End Property

#End Region

#Region "Functions"
    ''' <summary>
    ''' The border is drawn only when CustomBorder is True and BorderStyle is FixedSingle. It is
    ''' painted inside the client rectangle after the base paint, so a width of 3 covers the outer
    ''' three pixels of each edge.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        If _CustomBorder = True And Me.BorderStyle = BorderStyle.FixedSingle Then
            ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, _BorderColor, _BorderWidth, ButtonBorderStyle.Solid, _BorderColor, _BorderWidth, ButtonBorderStyle.Solid, _BorderColor, _BorderWidth, ButtonBorderStyle.Solid, _BorderColor, _BorderWidth, ButtonBorderStyle.Solid)
        End If
    End Sub

    Const WM_NCHITTEST As Integer = &H84
    Const HTTRANSPARENT As Integer = -1

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Answering WM_NCHITTEST with HTTRANSPARENT makes Windows send the mouse message to the
        ' window beneath this panel instead; any other message, or the flag being False, takes
        ' normal handling.
        If m.Msg = WM_NCHITTEST And _TransparentClicks = True Then
            m.Result = New IntPtr(HTTRANSPARENT)
        Else
            MyBase.WndProc(m)
        End If
    End Sub

#End Region

#End Region

#End Region

End Class
