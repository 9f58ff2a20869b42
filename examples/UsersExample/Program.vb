Imports DraveVel

''' <summary>
''' The libraries' example: log in with LoginForm, then administer users, roles and their rights in
''' UserExplorer. The database is named in UsersExample.exe.config.
''' </summary>
Module Program

    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()

        ' LoginForm answers Retry after a refused name or password: it is shown again.
        Dim result As DialogResult
        Do
            Using login As New LoginForm()
                Try
                    result = login.ShowDialog()
                Catch ex As ObjectDisposedException
                    ' Under the maintenance lock LoginForm calls Application.Exit while it is shown,
                    ' and Mono disposes the open dialog: the example ends there.
                    Return
                End Try
            End Using
        Loop While result = DialogResult.Retry
        If result <> DialogResult.OK Then Return

        Application.Run(New UserExplorer(False))
    End Sub

End Module
