' Runs a 30-second clicking game on a picture box. When a UserScore table exists, it keeps one
' score row per user for this game. The constructor checks for the table once and stores the
' answer in ScoreTableExists, which controls every later database call and whether the scores
' button shows. The first click starts Timer1 and records StartTime, and each click adds to the
' count and moves the picture. Timer1_Tick shows the seconds left; after 30 it saves or raises the
' user's best score, reloads it through UpdateScore, shows the result and resets the game.
Imports RalnoTor
Imports RalnoTor.BRIVOBEXBaseClass

Public Class ClickIt
    ''' <summary>
    ''' A zero count means no game is running, so the next click on the picture starts the timer.
    ''' </summary>
    Dim ClickCount As Integer = 0
    ''' <summary>
    ''' Holds the current user's ClickIt row, or Nothing when there is none; Timer1_Tick uses it to
    ''' choose between insert and update.
    ''' </summary>
    Dim drUserHighscore As DataRow = Nothing
    Dim ScoreTableExists As Boolean = False
    Dim rand As New Random
    Dim StartTime As DateTime = Nothing

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        Dim dt As New DataTable
        Dim SQL As String = "IF EXISTS (SELECT 1 " & _
                        "            FROM sysobjects " & _
                        "            WHERE xtype='u' AND name='UserScore') " & _
                        "    Select 1 as 'Exists' ELSE " & _
                        "    SELECT 0 as 'Exists'"
        dt = GetList2(SQL, Nothing, Nothing, False, 60, "", "SQL", Nothing, "ConnectionString")

        ' The query always returns one row, and its 1 or 0 becomes True or False here.
        ScoreTableExists = dt.Rows(0)("Exists")

        btnViewScores.Visible = ScoreTableExists

        UpdateScore()

    End Sub

    Private Sub UpdateScore()
        If ScoreTableExists = True Then
            Dim dt As New DataTable
            Dim SQL As String = "Select * From UserScore Where User_SysRef = " & LoggedUser.CurrentUser.SysRef.ToString & "  and Type = 'ClickIt'"
            dt = GetList2(SQL, Nothing, Nothing, False, 60, "", "SQL", Nothing, "ConnectionString")

            If dt.Rows.Count > 0 Then
                drUserHighscore = dt.Rows(0)
            Else
                drUserHighscore = Nothing
            End If

        End If
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        'Start the game
        If ClickCount = 0 Then
            StartTime = Date.Now
            lblStart.Visible = False
            Timer1.Start()
        End If

        'Update count
        ClickCount += 1

        'Move the button
        Dim xValue As Integer = 0
        Dim yValue As Integer = 0
        Dim xDec As Decimal = 0
        Dim yDec As Decimal = 0

        ' Draws again until it gets a nonzero x inside the bounds, so 0 is never used as a
        ' position.
        While xValue = 0
            xDec = rand.NextDouble()
            ' Keeps as many trailing characters of the random number's text as the form width has
            ' digits; with width 800 and 0.123456789 this gives 789, which is above 800 - 115 =
            ' 685, so the loop tries again.
            xDec = Integer.Parse(xDec.ToString.Substring(xDec.ToString.Length - Me.Width.ToString.Length))
            If xDec > 0 And xDec < Me.Width - 115 Then
                xValue = Convert.ToInt32(xDec)
            End If
        End While

        ' Works the same way as x, using the form height and the Height - 134 limit.
        While yValue = 0
            yDec = rand.NextDouble()
            yDec = Integer.Parse(yDec.ToString.Substring(yDec.ToString.Length - Me.Height.ToString.Length))
            If yDec > 0 And yDec < Me.Height - 134 Then
                yValue = Convert.ToInt32(yDec)
            End If
        End While

        Dim pnt As Point = New System.Drawing.Point(xValue, yValue)
        PictureBox1.Location = pnt

        'Update Count display
        lblCount.Text = ClickCount.ToString

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Counts whole seconds since the first click; at 12 seconds the label shows 18, and the
        ' game ends on the first tick after 30.
        Dim secs As Integer = DateDiff(DateInterval.Second, StartTime, Date.Now)

        If secs <= 30 Then
            lblTimer.Visible = True
            lblTimer.Text = (30 - secs).ToString
        Else
            Timer1.Stop()
            Dim ExistingHighScore As Integer = 0
            Dim ExistingHighScoreDate As DateTime = Nothing

            Dim Message As String = ClickCount.ToString & " clicks in 30 seconds"
            If ScoreTableExists = True Then
                ' With no stored row yet, this game's count is inserted as the first best score.
                If drUserHighscore Is Nothing Then
                    Dim SQL As String = "Insert Into UserScore ( User_SysRef,  Type,  Score,  Date ) Values ( " & LoggedUser.CurrentUser.SysRef.ToString & ", 'ClickIt', " & ClickCount.ToString & ", GetDate() )"
                    DoSQLCmd(SQL, Nothing, Nothing, False, 60, Nothing, "ConnectionString")
                    ' Reloads the row so drUserHighscore is no longer Nothing; otherwise the next
                    ' game would insert a second row.
                    UpdateScore()
                Else
                    ExistingHighScore = drUserHighscore("Score")
                    ExistingHighScoreDate = drUserHighscore("Date")
                    ' Only a strictly higher count replaces the best, so a tie keeps the old score
                    ' and date.
                    If ClickCount > ExistingHighScore Then
                        Dim SQL As String = "Update UserScore Set Score = " & ClickCount.ToString & ",     Date = GetDate() Where User_SysRef = " & LoggedUser.CurrentUser.SysRef.ToString & "  and Type = 'ClickIt'"
                        DoSQLCmd(SQL, Nothing, Nothing, False, 60, Nothing, "ConnectionString")
                        Message = Message & vbCrLf & vbCrLf & "New Personal Best!"
                        UpdateScore()
                    Else
                        Message = Message & vbCrLf & vbCrLf & "Personal Best: " & ExistingHighScore.ToString & vbCrLf & ExistingHighScoreDate.ToString
                    End If

                End If
            End If


            MessageBox.Show(Message, "Game Over", MessageBoxButtons.OK, MessageBoxIcon.Information)

            lblTimer.Visible = False
            ' With ClickCount back at zero, the next click on the picture starts a new game and
            ' timer.
            ClickCount = 0
            lblCount.Text = "0"
            StartTime = Nothing
            lblStart.Visible = True

            If ScoreTableExists = True Then
                ViewHighscores()
            End If

        End If
    End Sub


    Private Sub ViewHighscores()
        Dim dt As New DataTable
        ' Shows the trimmed FullName, or UserName when FullName is blank; the left join keeps
        ' scores whose user row is missing, and the highest score comes first.
        Dim sql As String = "Select (case when ltrim(rtrim(u.FullName)) = '' " & _
                                "             then ltrim(rtrim(u.UserName)) " & _
                                "             else ltrim(rtrim(u.FullName)) end) as 'User', " & _
                            "       s.Score From UserScore s  " & _
                            " Left Outer Join Users u on s.User_SysRef = u.SysRef Where Type = 'ClickIt' Order By Score desc"
        dt = GetList2(sql, Nothing, Nothing, False, 60, "", "SQL", Nothing, "ConnectionString")

        Dim frm = New BRIVOBEXFrmViewTable("Highscores", dt, Nothing, False, FormWindowState.Normal, True, True, True) With {.Height = 600, .Width = 300}
        frm.Show()
    End Sub

    Private Sub btnViewScores_Click(sender As Object, e As EventArgs) Handles btnViewScores.Click
        ViewHighscores()
    End Sub
End Class
