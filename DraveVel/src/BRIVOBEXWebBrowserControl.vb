' Subclasses the WinForms WebBrowser to raise WBWantsToClose when a child window's destruction
' arrives as WM_PARENTNOTIFY, outside design mode.
Imports System.Windows.Forms

Public Class BRIVOBEXWebBrowserControl
    Inherits WebBrowser

    Const WM_PARENTNOTIFY As Integer = 528
    Const WM_DESTROY As Integer = 2

    Public Event WBWantsToClose()

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_PARENTNOTIFY
                If Me.DesignMode = False Then
                    ' Only a WParam exactly equal to WM_DESTROY raises the event.
                    If m.WParam = WM_DESTROY Then
                        RaiseEvent WBWantsToClose()
                    End If
                End If
                ' Every parent notification goes to default window processing and skips the
                ' WebBrowser base WndProc.
                Me.DefWndProc(m)
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub
End Class
