Imports System.ComponentModel

''' <summary>
''' The hint a BRIVOBEXTextBox paints while it is empty: its text, colour, alignment and how fast it
''' fades once typing starts. Every change raises HintChanged so the box repaints.
''' </summary>
Public Class TextBoxHintDetails

    Public Event HintChanged()

    Private _HintText As String = ""
    Private _HintColor As Color = Color.Gray
    Private _HintTextAlign As HorizontalAlignment = HorizontalAlignment.Left
    Private _HintFadeSpeed As Integer = 2

    <DefaultValue("")>
    Public Property HintText() As String
        Get
            Return _HintText
        End Get
        Set(ByVal value As String)
            _HintText = If(value, "")
            RaiseEvent HintChanged()
        End Set
    End Property

    Public Property HintColor() As Color
        Get
            Return _HintColor
        End Get
        Set(ByVal value As Color)
            _HintColor = value
            RaiseEvent HintChanged()
        End Set
    End Property

    <DefaultValue(GetType(HorizontalAlignment), "Left")>
    Public Property HintTextAlign() As HorizontalAlignment
        Get
            Return _HintTextAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            _HintTextAlign = value
            RaiseEvent HintChanged()
        End Set
    End Property

    ''' <summary>0 hides the hint at once; higher values fade it faster.</summary>
    <DefaultValue(2)>
    Public Property HintFadeSpeed() As Integer
        Get
            Return _HintFadeSpeed
        End Get
        Set(ByVal value As Integer)
            _HintFadeSpeed = value
            RaiseEvent HintChanged()
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return _HintText
    End Function

End Class

''' <summary>
''' Lets the designer expand HintDetails into its settings.
''' </summary>
Public Class HintDetailConverter
    Inherits ExpandableObjectConverter
End Class
