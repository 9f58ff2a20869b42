''' <summary>
''' Holds a time of day in four child number boxes named nHr, nMin, nSec and nMs, and their text is
''' the only store of the value. The Integer properties and SetTime write that text, and the Get
''' properties parse it back with CInt and add it to today's midnight. ProcessCmdKey lets Up and
''' Down step the focused box by one within fixed bounds, and lets Enter move focus onward. The
''' private _Time field is scratch space that each time getter and SetControlToCurrentTime
''' overwrite.
''' </summary>
Public Class BRIVOBEXTimebox
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Upper bounds for arrow-key stepping in ProcessCmdKey; MINALLOVER is the lower bound shared
    ''' by all four boxes and INCREMENTSTEP the change per key press.
    ''' </summary>
    Const MAXHOUR As Integer = 23
    Const MAXMINUTE As Integer = 59
    Const MAXSECOND As Integer = 59
    Const MAXMILLISECOND As Integer = 999
    Const MINALLOVER As Integer = 0
    Const INCREMENTSTEP As Integer = 1
    Private _Time As Date

    ''' <summary>
    ''' Each part property reads the box text with CInt, which throws InvalidCastException when the
    ''' text is empty or not numeric. It writes by implicit Integer-to-String conversion with no
    ''' range check.
    ''' </summary>
    Public Property Hour As Integer
        Get
            Return CInt(nHr.Text)
        End Get
        Set(ByVal value As Integer)
            nHr.Text = value
        End Set
    End Property

    Public Property Minutes As Integer
        Get
            Return CInt(nMin.Text)
        End Get
        Set(ByVal value As Integer)
            nMin.Text = value
        End Set
    End Property

    Public Property Seconds As Integer
        Get
            Return CInt(nSec.Text)
        End Get
        Set(ByVal value As Integer)
            nSec.Text = value
        End Set
    End Property

    Public Property MilliSeconds As Integer
        Get
            Return CInt(nMs.Text)
        End Get
        Set(ByVal value As Integer)
            nMs.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Builds today's midnight plus the hour, minute and second boxes, ignoring the millisecond
    ''' box. Out-of-range text rolls over through the Add calls: nHr 14, nMin 75, nSec 5 gives today
    ''' 15:15:05.
    ''' </summary>
    Public ReadOnly Property GetTime() As Date
        Get
            _Time = Date.Today
            _Time = _Time.AddHours(CDbl(nHr.Text))
            _Time = _Time.AddMinutes(CDbl(nMin.Text))
            _Time = _Time.AddSeconds(CDbl(nSec.Text))
            Return _Time
        End Get
    End Property

    ''' <summary>
    ''' Does not read the boxes. It rebuilds Date.Now from its date and its time parts, so the
    ''' result is the current time with ticks below one millisecond dropped.
    ''' </summary>
    Public ReadOnly Property GetCurrentTime() As Date
        Get
            Dim currentTime As Date = Date.Now
            _Time = currentTime.Date
            _Time = _Time.AddHours(currentTime.Hour)
            _Time = _Time.AddMinutes(currentTime.Minute)
            _Time = _Time.AddSeconds(currentTime.Second)
            _Time = _Time.AddMilliseconds(currentTime.Millisecond)
            Return _Time
        End Get
    End Property

    ''' <summary>
    ''' Same as GetTime but also adds the millisecond box: 8, 0, 0, 250 gives today 08:00:00.250.
    ''' </summary>
    Public ReadOnly Property GetTimeWithMilliSeconds() As Date
        Get
            _Time = Date.Today
            _Time = _Time.AddHours(CDbl(nHr.Text))
            _Time = _Time.AddMinutes(CDbl(nMin.Text))
            _Time = _Time.AddSeconds(CDbl(nSec.Text))
            _Time = _Time.AddMilliseconds(CDbl(nMs.Text))
            Return _Time
        End Get
    End Property


    ''' <summary>
    ''' The boxes are created by InitializeComponent, so it must run before they are zeroed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _Time = Date.Today
        nHr.Text = 0
        nMin.Text = 0
        nSec.Text = 0
        nMs.Text = 0
    End Sub

    ''' <summary>
    ''' keyData includes modifier flags, so Shift+Up or Ctrl+Down match no case here. Only direct
    ''' children of this control are scanned.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Select Case keyData
            Case Keys.Up
                ' The first focused number box ends the loop; if its trimmed name matches none of
                ' the four, case-insensitively, it is left unchanged. At the bound nothing
                ' happens: nHr at 23 stays 23 and neither wraps nor carries into another box.
                For Each _control As Control In Me.Controls
                    If TypeOf _control Is BRIVOBEXNumberBox Then
                        If DirectCast(_control, BRIVOBEXNumberBox).Focused Then

                            If DirectCast(_control, BRIVOBEXNumberBox).Name.Trim.Equals("nHr", StringComparison.OrdinalIgnoreCase) Then
                                If CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) >= MAXHOUR Then
                                    Exit For
                                End If
                                DirectCast(_control, BRIVOBEXNumberBox).Text = CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) + INCREMENTSTEP
                                Exit For
                            End If

                            If DirectCast(_control, BRIVOBEXNumberBox).Name.Trim.Equals("nMin", StringComparison.OrdinalIgnoreCase) Then
                                If CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) >= MAXMINUTE Then
                                    Exit For
                                End If
                                DirectCast(_control, BRIVOBEXNumberBox).Text = CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) + INCREMENTSTEP
                                Exit For
                            End If

                            If DirectCast(_control, BRIVOBEXNumberBox).Name.Trim.Equals("nSec", StringComparison.OrdinalIgnoreCase) Then
                                If CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) >= MAXSECOND Then
                                    Exit For
                                End If
                                DirectCast(_control, BRIVOBEXNumberBox).Text = CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) + INCREMENTSTEP
                                Exit For
                            End If

                            If DirectCast(_control, BRIVOBEXNumberBox).Name.Trim.Equals("nMs", StringComparison.OrdinalIgnoreCase) Then
                                If CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) >= MAXMILLISECOND Then
                                    Exit For
                                End If
                                DirectCast(_control, BRIVOBEXNumberBox).Text = CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) + INCREMENTSTEP
                                Exit For
                            End If

                            Exit For
                        End If
                    End If
                Next
            Case Keys.Down
                For Each _control As Control In Me.Controls
                    If TypeOf _control Is BRIVOBEXNumberBox Then
                        If DirectCast(_control, BRIVOBEXNumberBox).Focused Then
                            ' Unlike Up, Down selects the box's whole text before stepping it. A
                            ' value at 0 stays 0, so nMin 0 does not borrow from nHr.
                            DirectCast(_control, BRIVOBEXNumberBox).SelectAll()
                            If DirectCast(_control, BRIVOBEXNumberBox).Name.Trim.Equals("nHr", StringComparison.OrdinalIgnoreCase) Then
                                If CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) <= MINALLOVER Then
                                    Exit For
                                End If
                                DirectCast(_control, BRIVOBEXNumberBox).Text = CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) - INCREMENTSTEP
                                Exit For
                            End If

                            If DirectCast(_control, BRIVOBEXNumberBox).Name.Trim.Equals("nMin", StringComparison.OrdinalIgnoreCase) Then
                                If CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) <= MINALLOVER Then
                                    Exit For
                                End If
                                DirectCast(_control, BRIVOBEXNumberBox).Text = CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) - INCREMENTSTEP
                                Exit For
                            End If

                            If DirectCast(_control, BRIVOBEXNumberBox).Name.Trim.Equals("nSec", StringComparison.OrdinalIgnoreCase) Then
                                If CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) <= MINALLOVER Then
                                    Exit For
                                End If
                                DirectCast(_control, BRIVOBEXNumberBox).Text = CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) - INCREMENTSTEP
                                Exit For
                            End If

                            If DirectCast(_control, BRIVOBEXNumberBox).Name.Trim.Equals("nMs", StringComparison.OrdinalIgnoreCase) Then
                                If CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) <= MINALLOVER Then
                                    Exit For
                                End If
                                DirectCast(_control, BRIVOBEXNumberBox).Text = CInt(DirectCast(_control, BRIVOBEXNumberBox).Text) - INCREMENTSTEP
                                Exit For
                            End If

                            Exit For
                        End If
                    End If
                Next
            Case Keys.Enter
                ' Moves forward to the next tab stop, including nested controls and wrapping from
                ' last to first, then selects the newly active control.
                SelectNextControl(ActiveControl, True, True, True, True)
                ActiveControl.Select()
        End Select

        ' The base handler runs for every key, including those stepped above, and its result is
        ' returned, so this method never marks a key as handled itself.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Writes the four parts as given with no bounds check; GetTime later rolls a value such as 90
    ''' seconds into the next minute.
    ''' </summary>
    Public Sub SetTime(ByVal hours As Integer, ByVal minutes As Integer, ByVal seconds As Integer, ByVal milliseconds As Integer)
        nHr.Text = hours
        nMin.Text = minutes
        nSec.Text = seconds
        nMs.Text = milliseconds
    End Sub

    Public Sub SetControlToCurrentTime()
        ' Date.Now is read once so all four boxes show parts of the same instant. _Time is reset
        ' to today's midnight and is not filled from these parts.
        _Time = Date.Today
        Dim currentTime As Date = Date.Now
        nHr.Text = currentTime.Hour
        nMin.Text = currentTime.Minute
        nSec.Text = currentTime.Second
        nMs.Text = currentTime.Millisecond
    End Sub

End Class
