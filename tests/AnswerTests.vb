''' <summary>Questions and answers from the host's tool strip and the team windows.</summary>
Public Class AnswerTests

    ''' <summary>
    ''' Maps each message that WaitGot returns for this link and type to its content text, trimmed,
    ''' or to an empty string when the message has no content element.
    ''' </summary>
    Private Shared Function Values(ByVal g As Game, ByVal who As Object, ByVal type As String, Optional ByVal count As Integer = 1) As String()
        Return g.WaitGot(who, type, count).Select(Function(x) If(x.Root.Element("content") Is Nothing, "", x.Root.Element("content").Value.Trim)).ToArray()
    End Function

    ' A console message's receipt over each link (all by default): the host has handled what the link
    ' sent before, the link got what the host sent before. Logs are cleared: under Mono a log box that
    ' scrolls can deadlock copies sharing a process.
    Private Shared Sub Sync(ByVal g As Game, ByVal ParamArray links As Object())
        ' With no links given, the default is every team plus the voice link.
        If links.Length = 0 Then links = g.Teams.Cast(Of Object).Concat({g.Voice}).ToArray()
        g.Host.Act(Sub(f) f.TextBox12.Clear())
        For Each who In links
            ' One more than the replies seen so far, so the assert below needs exactly one new
            ' reply to this round trip.
            Dim n = g.Got(who, "consolemessageforclient").Count + 1
            ' The voice link is raw, so the console message is written directly with its `~`
            ' terminator. Team copies type "." into their console box and press its send button.
            If who Is g.Voice Then
                g.Voice.Send("<root><role>client</role><type>consolemessageforserver</type><content><message/></content></root>`~`")
            Else
                CType(who, AppCopy).Act(Sub(f)
                                            f.TextBox9.Clear()
                                            f.TextBox11.Text = "."
                                            f.Button30.PerformClick()
                                        End Sub)
            End If
            Assert.Equal(n, g.WaitGot(who, "consolemessageforclient", n).Count)
        Next
    End Sub

    Private Shared Sub Press(ByVal g As Game, ByVal team As AppCopy)
        ' After the click, syncing that team makes the host's handling of the press finish before
        ' the caller asserts.
        team.Act(Sub(f) INTELLECT_.My.MyProject.Forms.client_window.Button1.PerformClick())
        Sync(g, team)
    End Sub

    ' Forgets the frames so far, opens the cell's question, returns the say_prepare value.
    Private Shared Function Open(ByVal g As Game, ByVal row As Integer, ByVal col As Integer) As String
        ' Syncing before Forget lets frames from the previous step arrive and be dropped, so they
        ' are not counted in this question's frames.
        Sync(g)
        g.Forget()
        g.Choose(row, col)
        g.Host.Act(Sub(f) f.q_open_button.PerformClick())
        ' The first say_prepare content is the cell's type code: "0" for ordinary questions, and
        ' the negative codes listed in the first test for the special ones.
        Return Values(g, g.Voice, "say_prepare")(0)
    End Function

    Private Shared Function Page(ByVal g As Game, ByVal team As AppCopy, ByVal count As Integer) As XElement
        ' The count-th newpage2 that the team got since the last Forget, i.e. one built by
        ' XML2render.
        Return g.WaitGot(team, "newpage2", count)(count - 1).Root
    End Function

    ' The voice station hears the deactivation and who chooses next; the teams get the menu.
    Private Shared Sub Deactivate(ByVal g As Game)
        Sync(g)
        g.Forget()
        g.Host.Act(Sub(f) f.q_deactivate_button.PerformClick())
        ' Expects team 1 to hold the choice, which is true in the tests that call this because
        ' team 1 took the turn earlier.
        Assert.Equal({"", "1"}, {Values(g, g.Voice, "say_deactivate")(0), Values(g, g.Voice, "say_choise")(0)})
        ' Each team gets exactly one newpage2 frame, and it is the menu.
        Assert.Equal({"menu", "menu"}, g.Teams.Select(Function(t) Page(g, t, 1).Element("d_type").Value))
        Assert.True(g.Host.Ask(Function(f) f.q_open_button.Enabled AndAlso f.question_active_now = False))
    End Sub

    <Fact>
    Public Sub EachTypeOpensWithItsAnnouncementAndTeamMessageAndIsDeactivated()
        Dim g = New Game()
        Try
            ' w1 and w2 are the team windows, read directly to check which panels each question
            ' type shows.
            Dim t1 = g.Teams(0), t2 = g.Teams(1), w1 = t1.Window(), w2 = t2.Window()
            ' 101, mode 0: the answer button; team 1 answers and takes the turn.
            Assert.Equal("0", Open(g, 0, 1))
            ' The mode goes to every team. Team 2 is checked because it does not answer and so
            ' keeps the opened state.
            Assert.Equal({"0"}, Values(g, t2, "change_team_mode"))
            Assert.Single(g.WaitGot(t2, "normal_question"))
            Assert.True(w2.Button1.Visible AndAlso Not w2.Panel1.Visible)
            Press(g, t1)
            ' Accepting team 1 gives it the turn, which Deactivate and the cat and blitz cells
            ' rely on later.
            g.Host.Act(Sub(f) f.Accept_team_answer_button.PerformClick())

            Assert.Equal("0", Open(g, 0, 2))        ' 102, mode 1: the free answer
            Assert.Equal({"1"}, Values(g, t2, "change_team_mode"))
            Assert.Single(Values(g, g.Voice, "say_free_answer"))
            Assert.True(w2.Panel1.Visible AndAlso Not w2.Panel2.Visible AndAlso Not w2.Button1.Visible)
            Deactivate(g)
            Assert.Equal("0", Open(g, 0, 3))        ' 103, mode 2: with its cost box
            Assert.Equal({"2"}, Values(g, t2, "change_team_mode"))
            Assert.True(w2.Panel1.Visible AndAlso w2.Panel2.Visible)
            Deactivate(g)
            Assert.Equal("-3", Open(g, 0, 5))       ' armageddon: the free answer too
            Assert.Single(g.WaitGot(t2, "armageddon"))
            Assert.True(w2.Panel1.Visible AndAlso Not w2.Button1.Visible)
            Deactivate(g)
            Assert.Equal("-5", Open(g, 1, 1))       ' blind: the answer button again
            Assert.Single(g.WaitGot(t2, "normal_question"))
            Assert.True(w2.Button1.Visible AndAlso Not w2.Panel1.Visible)
            Deactivate(g)
            Assert.Equal("-1", Open(g, 1, 2))       ' cat in the bag: the team with the turn picks from the others
            ' The list offered to the team with the turn holds only the other teams, as "number -
            ' name".
            Assert.Equal({"2 - Команда 2"}, Values(g, t1, "open_cat_panel"))
            Assert.True(w1.Panel3.Visible)
            ' Syncing first makes the empty check below mean team 2 got no panel, not just a late
            ' one.
            Sync(g, t2)
            Assert.Empty(g.Got(t2, "open_cat_panel"))
            Deactivate(g)
            Assert.Equal("-2", Open(g, 1, 3))       ' auction: every team's bid panel
            Assert.True(g.Teams.All(Function(t) g.WaitGot(t, "open_auction_panel").Count = 1 AndAlso t.Window().Panel4.Visible))
            Deactivate(g)
            Assert.Equal("-4", Open(g, 2, 1))       ' blitz: the team with the turn answers at once
            Assert.Single(g.WaitGot(t1, "lights_team_ans"))
            ' Row values as the tests use them: answering flag, total, ban flag, state, answer,
            ' cost. A blitz puts team 1 straight into answering with cost 40.
            Assert.Equal({"1", "10", "0", "Отвечает", "", "40"}, g.Row(1))
            Deactivate(g)
            ' Deactivating clears the state and cost but keeps the total of 10.
            Assert.Equal({"0", "10", "0", "Ожидание", "", ""}, g.Row(1))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheFirstPressAnswersAnEarlyOneIsAFalseStartAndTheOperatorCanPickATeam()
        ' Three teams, so that a first press, a banned press and a late press can all be seen.
        Dim g = New Game(3)
        Try
            Dim t = g.Teams
            Press(g, t(1))                          ' no question open yet
            ' A press with no question open bans team 2. The ban shows in the third value.
            Assert.Equal({"0", "0", "1", "Ожидание", "", ""}, g.Row(2))
            Assert.Single(g.WaitGot(t(1), "lights_team_falstart"))
            Assert.Equal({"2"}, Values(g, g.Voice, "say_team_banned"))

            Open(g, 0, 1)
            ' A banned team's press does not make it answer.
            Press(g, t(1))                          ' banned for this question
            Assert.Equal("0", g.Row(2)(0))
            Press(g, t(0))
            Press(g, t(2))                          ' too late
            ' Only the first valid press answers. The cost shown is 10 for question 101.
            Assert.Equal({"1", "0", "0", "Отвечает", "", "10"}, g.Row(1))
            Assert.Equal("0", g.Row(3)(0))
            Assert.Equal({0, 1}, {g.Got(t(1), "off_the_lights").Count, g.Got(t(0), "off_the_lights").Count})
            Assert.Single(g.WaitGot(t(0), "lights_team_ans"))
            Assert.Equal({"1"}, Values(g, g.Voice, "say_answering_team"))
            ' Deactivated directly, because the Deactivate helper asserts team 1's choice and
            ' state that this test does not set up.
            g.Host.Act(Sub(f) f.q_deactivate_button.PerformClick())
            Assert.Equal("0", g.Row(2)(2))          ' the ban lasted one question

            Open(g, 1, 1)
            g.Host.Act(Sub(f)
                           ' The operator selects the row whose text is "3" and activates it,
                           ' giving team 3 the answer without any press.
                           f.ListView2.Items.Cast(Of ListViewItem).First(Function(x) x.Text = "3").Selected = True
                           f.Team_Activate_Button.PerformClick()
                       End Sub)
            Assert.Equal({"1", "0", "0", "Отвечает", "", "10"}, g.Row(3))
            Assert.Equal({"3"}, Values(g, g.Voice, "say_answering_team"))
            ' While team 3 is answering, team 1's press is ignored.
            Press(g, t(0))
            Assert.Equal("0", g.Row(1)(0))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AcceptingAddsTheCostAndASecondRightAnswerInARowOpensTheBonusPanel()
        Dim g = New Game()
        Try
            Dim t1 = g.Teams(0), t2 = g.Teams(1)
            Open(g, 0, 1)
            Press(g, t1)
            g.Host.Act(Sub(f) f.Accept_team_answer_button.PerformClick())
            ' After acceptance the row is back to waiting with the 10 points added.
            Assert.Equal({"0", "10", "0", "Ожидание", "", ""}, g.Row(1))
            Assert.Equal({""}, Values(g, g.Voice, "say_monetka"))
            Assert.Equal({"1"}, Values(g, g.Voice, "say_choise"))
            ' The second newpage2 on team 2 carries team 1's result, which comes from the kopilka
            ' set by accept_teams_costs.
            Assert.Equal("10", Page(g, t2, 2).Element("teams").Elements("team").First(Function(x) x.Element("team_number").Value = "1").Element("result").Value)
            Sync(g)
            ' The first accepted answer opens no bonus panel.
            Assert.Empty(g.Got(t1, "open_bonus_panel"))

            Open(g, 1, 1)
            Press(g, t1)
            g.Host.Act(Sub(f) f.Accept_team_answer_button.PerformClick())
            ' The second right answer in a row for the same team brings the total to 20 and,
            ' through the lastanswered check, opens the bonus panel.
            Assert.Equal("20", g.Row(1)(1))
            Assert.Single(g.WaitGot(t1, "open_bonus_panel"))
            Assert.True(t1.Window().Panel5.Visible)
            Assert.Single(Values(g, g.Voice, "say_bonus_activated"))
            Assert.Contains("Команда #1 Команда 1 верно ответила на вопрос! +10 Б. (Всего: 20 Б.)", Values(g, t2, "server_notify"))
            Sync(g)
            ' The bonus panel goes only to the team that earned it.
            Assert.Empty(g.Got(t2, "open_bonus_panel"))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DecliningChargesTheCostOrNothingAndReopensAnsweringButClosesABlitz()
        Dim g = New Game(3)
        Try
            Dim t = g.Teams
            Open(g, 0, 1)
            Press(g, t(0))
            g.Host.Act(Sub(f) f.decline_team_answer_button.PerformClick())  ' combo index 0: charged
            ' Totals may go below zero: 0 minus a cost of 10 gives -10.
            Assert.Equal({"0", "-10", "0", "Ожидание", "", ""}, g.Row(1))
            Assert.Single(Values(g, g.Voice, "say_wrong"))
            ' After a decline, answering reopens, so the next press from team 2 answers.
            Press(g, t(1))
            Assert.Equal({"1", "0", "0", "Отвечает", "", "10"}, g.Row(2))
            g.Host.Act(Sub(f)
                           f.ToolStripComboBox5.SelectedIndex = 1  ' nothing charged
                           f.decline_team_answer_button.PerformClick()
                       End Sub)
            Assert.Equal({"0", "0", "0", "Ожидание", "", ""}, g.Row(2))
            ' Team 3 presses after two declines. Its accepted answer gives it 10 points and the
            ' turn for the blitz.
            Press(g, t(2))
            Assert.Equal("Отвечает", g.Row(3)(3))
            g.Host.Act(Sub(f) f.Accept_team_answer_button.PerformClick())

            Open(g, 2, 1)                           ' blitz: team 3 has the turn
            Assert.Equal("Отвечает", g.Row(3)(3))
            ' Declining a blitz closes the whole question rather than reopening answering: the
            ' total stays 10 and the choice stays with team 3.
            g.Host.Act(Sub(f) f.decline_team_answer_button.PerformClick())
            Assert.Equal({"0", "10", "0", "Ожидание", "", ""}, g.Row(3))
            Assert.True(g.Host.Ask(Function(f) f.q_open_button.Enabled AndAlso f.question_active_now = False AndAlso Not f.Team_Activate_Button.Enabled))
            Assert.Equal({"3"}, Values(g, g.Voice, "say_choise"))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FreeAnswersFillTheListAndTheAnswerPagesReachTheTeams()
        Dim g = New Game()
        Try
            Dim t = g.Teams
            Open(g, 0, 3)                           ' 103, mode 2, cost 30
            ' Team 2 leaves its cost empty; the row then shows the question's cost of 30.
            For Each a In {(t(0), "Киев", "25"), (t(1), "Москва", "")}
                ' Waits for the question page so the window is ready before the answer is typed.
                Page(g, a.Item1, 1)
                a.Item1.Act(Sub(f)
                                Dim w = INTELLECT_.My.MyProject.Forms.client_window
                                w.TextBox1.Text = a.Item2
                                w.TextBox2.Text = a.Item3
                                w.Button2.PerformClick()
                            End Sub)
                Sync(g, a.Item1)
            Next
            Assert.Equal({"1", "0", "0", "Отвечает", "Киев", "25"}, g.Row(1))
            Assert.Equal({"1", "0", "0", "Отвечает", "Москва", "30"}, g.Row(2))
            ' The voice station hears each team as its free answer arrives.
            Assert.Equal({"1", "2"}, Values(g, g.Voice, "say_team", 2))

            ' This button sends the answers page, built by XML2render with type "answers", to the
            ' teams.
            g.Host.Act(Sub(f) f.ToolStripButton13.PerformClick())
            Dim answers = Page(g, t(1), 2)
            Assert.Equal("answers", answers.Element("d_type").Value)
            ' Sorted because the team order follows the server's user list, not team numbers.
            Assert.Equal({"1 Киев 25", "2 Москва 30"}, answers.Element("teams").Elements("team").Select(Function(x) x.Element("team_number").Value & " " & x.Element("team_answer").Value & " " & x.Element("team_cost").Value).OrderBy(Function(s) s))
            ' ansbutton sends the right answer page for the open question, 103 at index 0.
            g.Host.Act(Sub(f) f.ansbutton.PerformClick())
            Dim right = Page(g, t(1), 3)
            Assert.Equal({"right_answer", "103", "0"}, {right.Element("d_type").Value, right.Element("question").Value, right.Element("question_index").Value})
            Assert.Equal({"0", "2", "2"}, Values(g, g.Voice, "say_prepare", 3))
        Finally
            g.Close()
        End Try
    End Sub
End Class
