''' <summary>The client copies: team terminal, scoreboard and presenter pages, voice station, notices.</summary>
Public Class ClientTests

    <Fact>
    Public Sub RegisteringATeamOpensItsWindowWithItsNumberAndName()
        ' Game(1, False) registers one team and enters it into the game with the pack loaded, but
        ' never clicks start, so the team's client window is open and no question has been sent
        ' yet.
        Dim g As New Game(1, False)
        Try
            ' Ask runs the lambda on the team copy's own UI thread, so client_window here is that
            ' copy's default instance; the expected values are its number, its name, its role and
            ' its visibility.
            Assert.Equal({"1", "Команда 1", "team", "True"}, g.Teams(0).Ask(Function(f)
                                                                                Dim w = INTELLECT_.My.MyProject.Forms.client_window
                                                                                Return {w.team, w.team_name, w.role, w.Visible.ToString}
                                                                            End Function))
            ' The host's ListView1 keeps the client's registered name in sub-item 3.
            Assert.Equal("Команда 1", g.Host.Ask(Function(f) f.ListView1.Items(0).SubItems(3).Text))
        Finally
            ' Closing in Finally stops every copy's UI thread even when an assertion fails, so the
            ' next test can start on its own port.
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ScoreboardAndPresenterBuildTheirPagesFromTheHostsMessages()
        Dim g As New Game(1, False)
        ' The scoreboard and presenter copies connect to the hub of a game that is not yet
        ' started, so the start click below is what sends them the pack.
        Dim tablo = AppCopy.Client("tablo", g.Port)
        Dim dictor = AppCopy.Client("dictor", g.Port)
        Try
            ' The presenter registers from the Команда menu; the scoreboard announces itself on connect.
            dictor.Act(Sub(f) f.ПрименитьToolStripMenuItem.PerformClick())
            For Each c In {tablo, dictor}
                Assert.True(c.WaitUntil(Function(f) INTELLECT_.My.MyProject.Forms.client_window.Visible))
                ' Setting answered to 1 makes the later wait for 0 prove that a fresh page
                ' actually arrived after the question was opened.
                c.Act(Sub(f) INTELLECT_.My.MyProject.Forms.client_window.answered = 1)
            Next
            ' The start button sends the pack to every client, as GameTests checks with the
            ' game_content frame.
            g.Host.Act(Sub(f) f.ToolStripButton3.PerformClick())
            ' Row 0 is the first topic and column 1 its first task.
            g.Choose(0, 1)
            g.Host.Act(Sub(f) f.q_open_button.PerformClick())
            For Each c In {tablo, dictor}
                ' Each page sets answered back to 0, and the copy holds the pack the pages come from.
                Assert.True(c.WaitUntil(Function(f) INTELLECT_.My.MyProject.Forms.client_window.answered = 0 AndAlso f.api_gamestasks IsNot Nothing))
                ' The page builders read the copy's own api_gamestasks, so the question text, its
                ' answer and the topic name can only appear if the pack reached this copy.
                Assert.Contains("В каком году основан Санкт-Петербург?", c.Ask(Function(f) CStr(f.createQUESTIONpage_new(1, 101, 0))))
                Assert.Contains("1703", c.Ask(Function(f) CStr(f.create_right_answer_page_new(1, 101, 0))))
                Assert.Contains("История", c.Ask(Function(f) CStr(f.createMENUpage_new(1, New ListBox))))
            Next
        Finally
            tablo.Close() : dictor.Close() : g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AVoiceStationSpeaksTheHostsAnnouncements()
        Dim g As New Game(1, False)
        Dim spirit = AppCopy.Client("spirit", g.Port)
        Try
            Dim heard As New List(Of String)
            ' The handler is added on the station's UI thread, and the lock keeps it and the check
            ' in WaitUntil from touching heard at the same time.
            spirit.Act(Sub(f) AddHandler f._CLIENT.OnRead, Sub(d)
                                                              SyncLock heard
                                                                  heard.Add(d)
                                                              End SyncLock
                                                          End Sub)
            ' The host shows the station only after it registered, with both name and role set to
            ' spirit.
            Assert.True(g.Host.WaitUntil(Function(f) f.ListView1.Items.Cast(Of ListViewItem).Any(Function(x) x.SubItems(4).Text = "spirit" AndAlso x.SubItems(3).Text = "spirit")))
            ' The station's own handler speaks first; the frame reaches the one added here only
            ' once the clips of twenty, odna, tisyacha, five have been played.
            Dim sw = Diagnostics.Stopwatch.StartNew()
            g.Host.Act(Sub(f)
                           f.ToolStripTextBox6.Text = "21005"
                           f.ПроизнестиЧислоToolStripMenuItem.PerformClick()
                       End Sub)
            ' local is how long the click held the host's UI thread; the test expects at least 1.5
            ' s there.
            Dim local = sw.ElapsedMilliseconds
            Assert.True(spirit.WaitUntil(Function(f)
                                             SyncLock heard
                                                 Return heard.Any(Function(h) h.Contains("<digit>21005</digit>"))
                                             End SyncLock
                                         End Function))
            Assert.InRange(local, 1500, 10000)
            ' The total must reach at least 3 s, because the frame reaches the handler added here
            ' only after the station's own handler has spoken.
            Assert.InRange(sw.ElapsedMilliseconds, 3000, 20000)
        Finally
            spirit.Close() : g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub HostNoticesShowAsBalloonTips()
        Dim g As New Game(2)
        Try
            g.Choose(0, 1)
            g.Host.Act(Sub(f) f.q_open_button.PerformClick())
            ' Team 2 presses its answer button on the open question.
            g.Teams(1).Act(Sub(f) INTELLECT_.My.MyProject.Forms.client_window.Button1.PerformClick())
            ' Only team 1's copy keeps its tray icon (Game clears it on the others), so the notice
            ' about team 2 is read from team 1's balloon.
            Assert.True(g.Teams(0).WaitUntil(Function(f) f.NotifyIcon1.BalloonTipText = "Отвечает команда #2 Команда 2"))
        Finally
            g.Close()
        End Try
    End Sub
End Class
