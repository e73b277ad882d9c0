''' <summary>The round's special parts from the host's tool strips and the team windows.</summary>
Public Class RoundTests

    ' The team window of the copy whose UI thread runs this.
    Private Shared Function Win() As client_window
        ' The f passed to team callbacks goes unused in favour of this, so call Win only inside a
        ' team copy's Act, Ask or WaitUntil; on another thread it would return a different window.
        Return INTELLECT_.My.MyProject.Forms.client_window
    End Function

    ' The voice station's frames of a type: each one's content values joined by "|".
    Private Shared Function Said(g As Game, type As String, Optional count As Integer = 1) As String()
        ' Waits for count frames of the type on the voice station and flattens each one. A frame
        ' with no content element maps to an empty string, so the result still has one entry per
        ' frame. For example, a say_make_stavka frame with content children 1 and 50 becomes
        ' "1|50".
        Return g.WaitGot(g.Voice, type, count).Select(Function(x) If(x.Root.Element("content") Is Nothing, "", String.Join("|", x.Root.Element("content").Elements().Select(Function(e) e.Value.Trim)))).ToArray()
    End Function

    ' Question 101 (cost 10) opens and team n presses first; with accept the host takes the answer.
    Private Shared Sub Answer(g As Game, n As Integer, Optional accept As Boolean = False)
        ' The question is opened before the team presses, so the press lands on an open question.
        g.Choose(0, 1)
        g.Host.Act(Sub(f) f.q_open_button.PerformClick())
        g.Teams(n - 1).Act(Sub(f) Win.Button1.PerformClick())
        ' The host lists the pressing team in ListView2's second group. Waiting for that item
        ' makes sure the press has reached the host before any accept click.
        Assert.True(g.Host.WaitUntil(Function(f) f.ListView2.Groups(1).Items.Count = 1))
        ' Each accept on this question adds 10 to the bank, so two accepts leave 20, which the
        ' bonus tests build on.
        If accept Then g.Host.Act(Sub(f) f.Accept_team_answer_button.PerformClick())
    End Sub

    ' Team 1 answers right twice in a row, so its bonus panel opens, and is answering a third question.
    Private Shared Sub WithBonus(g As Game)
        ' Two accepted answers in a row and then an open third press. The bank is 20 when the
        ' bonus panel appears.
        Answer(g, 1, True)
        Answer(g, 1, True)
        Answer(g, 1)
        ' Waits for the panel instead of a fixed delay, because it opens only after the streak has
        ' reached the team.
        Assert.True(g.Teams(0).WaitUntil(Function(f) Win.Panel5.Visible))
    End Sub

    ' The operator selects team n's row in ListView2 and types its bank.
    Private Shared Sub Bank(g As Game, n As Integer, value As String)
        ' All steps run in one UI call, with the selection set before the text. Every other row is
        ' deselected, so a later Bank for team 2 leaves team 1's value in place, as the bid test
        ' needs.
        g.Host.Act(Sub(f)
                       For Each it As ListViewItem In f.ListView2.Items
                           ' Matches on the item's first-column text, so n = 2 selects the row
                           ' whose text is "2".
                           it.Selected = it.Text = n.ToString
                       Next
                       f.ToolStripTextBox7.Text = value
                   End Sub)
    End Sub

    <Fact>
    Public Sub BlitzTasksOneTwoAndThreeShowTheirQuestionAndReachTheTeams()
        Dim g = New Game(1)
        Try
            ' Choose(2, 1) selects a question that has three task buttons on the host strip.
            g.Choose(2, 1)
            g.Host.Act(Sub(f) f.q_open_button.PerformClick())
            ' All three clicks run inside one Ask, so each task's number, question and answer are
            ' read right after its own click, before the next one.
            Dim shown = g.Host.Ask(Function(f) {f.ToolStripButton1, f.ToolStripButton2, f.ToolStripButton4}.Select(Function(b)
                                                                                                             b.PerformClick()
                                                                                                             Return f.Label4.Text & "|" & f.TextBox2.Text & "|" & f.TextBox4.Text
                                                                                                         End Function).ToArray())
            Assert.Equal({"1|2 + 2?|4", "2|3 × 3?|9", "3|10 − 1?|9"}, shown)
            ' Four say_prepare frames are expected for the opening plus three task clicks.
            Assert.Equal({"-4", "0", "-6", "-7"}, Said(g, "say_prepare", 4))
            ' A menu page, then question pages with indexes 0 to 3: four question pages for the
            ' opening and the three clicks.
            Dim pages = g.WaitGot(g.Teams(0), "newpage2", 5).Select(Function(x) x.Root.Element("d_type").Value & x.Root.Element("question_index").Value)
            Assert.Equal({"menu0", "question0", "question1", "question2", "question3"}, pages)
            ' Only three normal_question frames arrive, one fewer than the question pages.
            Assert.Equal(3, g.Got(g.Teams(0), "normal_question").Count)
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheHostClosesTheAuctionAndTheTopBidderAnswersAtItsStake()
        Dim g = New Game(1)
        Try
            ' The bank of 100 is set first so that the stake of 50 is covered.
            Bank(g, 1, "100")
            g.Choose(1, 3)
            g.Host.Act(Sub(f) f.q_open_button.PerformClick())
            ' Panel4 is the bid panel; the press button stays hidden while bids are open.
            Assert.True(g.Teams(0).WaitUntil(Function(f) Win.Panel4.Visible And Not Win.Button1.Visible))
            g.Teams(0).Act(Sub(f)
                               Win.NumericUpDown1.Value = 50
                               Win.Button4.PerformClick()
                           End Sub)
            Assert.Equal({"1|50"}, Said(g, "say_make_stavka"))
            g.Host.Act(Sub(f) f.EndAuct_btn.PerformClick())
            ' When the auction closes, the bank stays 100, the team is marked as answering, and
            ' the stake of 50 becomes the cost in the last column.
            Assert.Equal({"1", "100", "0", "Отвечает", "", "50"}, g.Row(1))
            Assert.Equal("50", g.Host.Ask(Function(f) f.DataGridView2.Rows(1).Cells(3).Value.ToString))
            Assert.Equal({"1"}, Said(g, "say_answering_team"))
            ' Once the auction is closed, the press button comes back and the bid panel hides.
            Assert.True(g.Teams(0).WaitUntil(Function(f) Win.Button1.Visible And Not Win.Panel4.Visible))
            g.Host.Act(Sub(f) f.Accept_team_answer_button.PerformClick())
            ' 100 + 50 = 150, so the accept adds the stake.
            Assert.Equal("150", g.Row(1)(1))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ABidIsTakenOnlyIfTheBankCoversItAndItTopsEveryOtherBid()
        ' The parameterless Game gives two teams here, since Teams(1) is used.
        Dim g = New Game()
        Try
            Bank(g, 1, "100")
            Bank(g, 2, "30")
            g.Choose(1, 3)
            g.Host.Act(Sub(f) f.q_open_button.PerformClick())
            For Each t In g.Teams
                Assert.True(t.WaitUntil(Function(f) Win.Panel4.Visible))
            Next
            Dim bid = Sub(n As Integer, stake As Integer) g.Teams(n - 1).Act(Sub(f)
                                                                                Win.NumericUpDown1.Value = stake
                                                                                Win.Button4.PerformClick()
                                                                            End Sub)
            bid(2, 40) ' more than its bank
            bid(2, 30)
            ' Only the bid of 30 produced a frame, so the bid of 40 was dropped.
            Assert.Equal({"2|30"}, Said(g, "say_make_stavka"))
            bid(1, 30) ' not above team 2's
            bid(1, 50)
            ' The tie at 30 produced no frame, so an equal stake does not displace the top bid.
            Assert.Equal({"2|30", "1|50"}, Said(g, "say_make_stavka", 2))
            g.Host.Act(Sub(f) f.EndAuct_btn.PerformClick())
            Assert.Equal({"1", "100", "0", "Отвечает", "", "50"}, g.Row(1))
            ' The outbid team 2 is not flagged in the first column.
            Assert.Equal("0", g.Row(2)(0))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheCatInTheBagGoesFromTheLastRightTeamToTheTeamItChooses()
        Dim g = New Game()
        Try
            ' Team 1 answers right first and so becomes the last right team.
            Answer(g, 1, True)
            g.Choose(1, 2)
            g.Host.Act(Sub(f) f.q_open_button.PerformClick())
            Assert.True(g.Teams(0).WaitUntil(Function(f) Win.Panel3.Visible))
            ' The chooser lists only the other team, so the giver cannot pick itself.
            Assert.Equal({"2 - Команда 2"}, g.Teams(0).Ask(Function(f) Win.ComboBox1.Items.Cast(Of Object).Select(Function(x) x.ToString).ToArray()))
            g.Teams(0).Act(Sub(f) Win.Button3.PerformClick())
            ' The first frame names team 1 from its earlier press; the second names team 2, which
            ' received the cat.
            Assert.Equal({"1", "2"}, Said(g, "say_answering_team", 2))
            ' Team 2 gets the question at cost 20 with its bank still 0. Team 1 is unflagged and
            ' keeps the 10 from its earlier answer.
            Assert.Equal({"1", "0", "0", "Отвечает", "", "20"}, g.Row(2))
            Assert.Equal({"0", "10"}, g.Row(1).Take(2))
            g.Host.Act(Sub(f) f.Accept_team_answer_button.PerformClick())
            ' 0 + 20 = 20.
            Assert.Equal("20", g.Row(2)(1))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ThePigHandsTheQuestionOnAndTheHostCanTakeEveryBonusAway()
        Dim g = New Game()
        Try
            WithBonus(g)
            g.Teams(0).Act(Sub(f) Win.Button7.PerformClick())
            Assert.Equal({"1"}, Said(g, "say_get_bonus_pig"))
            ' The pig closes the bonus panel and opens the chooser with team 2 preselected.
            Assert.True(g.Teams(0).WaitUntil(Function(f) Win.Panel3.Visible And Not Win.Panel5.Visible And Win.ComboBox1.Text = "2 - Команда 2"))

            g.Host.Act(Sub(f) f.ToolStripButton16.PerformClick())
            Assert.Single(Said(g, "say_bonus_killed"))
            Assert.Single(g.WaitGot(g.Teams(1), "close_bonus_panel"))
            ' Team 1 ends up with two close_bonus_panel frames, one more than team 2.
            Assert.Equal(2, g.WaitGot(g.Teams(0), "close_bonus_panel", 2).Count)
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ImmunityKeepsTheScoreOnceWhenADeclineChargesTheCost()
        Dim g = New Game(1)
        Try
            WithBonus(g)
            g.Teams(0).Act(Sub(f) Win.Button5.PerformClick())
            Assert.Equal({"1"}, Said(g, "say_get_imun"))
            Assert.True(g.Teams(0).WaitUntil(Function(f) Not Win.Panel5.Visible))
            ' The decline would charge 10, but immunity keeps the bank at 20 and resets the team
            ' to waiting.
            g.Host.Act(Sub(f) f.decline_team_answer_button.PerformClick())
            Assert.Equal({"0", "20", "0", "Ожидание", "", ""}, g.Row(1))
            ' Spent: the next declined answer is charged.
            g.Teams(0).Act(Sub(f) Win.Button1.PerformClick())
            Assert.True(g.Host.WaitUntil(Function(f) f.ListView2.Groups(1).Items.Count = 1))
            g.Host.Act(Sub(f) f.decline_team_answer_button.PerformClick())
            ' Immunity is now spent: 20 − 10 = 10.
            Assert.Equal("10", g.Row(1)(1))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DoubleDoublesTheCostOfTheQuestion()
        Dim g = New Game(1)
        Try
            WithBonus(g)
            g.Teams(0).Act(Sub(f) Win.Button6.PerformClick())
            Assert.Equal({"1"}, Said(g, "say_get_bonus_double"))
            ' The cost column shows 20, twice the question's 10.
            Assert.Equal("20", g.Row(1)(5))
            Assert.Equal("20", g.Host.Ask(Function(f) f.DataGridView2.Rows(0).Cells(1).Value.ToString))
            g.Host.Act(Sub(f) f.Accept_team_answer_button.PerformClick())
            ' The bank of 20 plus the doubled cost of 20 gives 40.
            Assert.Equal("40", g.Row(1)(1))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EndingTheRoundReadsOutEachTeamsScoreAndSendsTheResultsPage()
        Dim g = New Game()
        Dim heard As New List(Of String)
        ' A single read can carry several XML frames separated by "`~`". They are split, empty
        ' pieces are dropped, and each frame is kept as its type plus its content.
        AddHandler g.Voice.OnRead, Sub(data)
                                       ' The handler and the wait below both touch heard, so each
                                       ' access takes the lock.
                                       SyncLock heard
                                           heard.AddRange(Split(data, "`~`").Where(Function(s) s <> "").Select(Function(s) XDocument.Parse(s).Root).Select(Function(x) (x.Element("type").Value & " " & x.Element("content")?.Value).Trim))
                                       End SyncLock
                                   End Sub
        Try
            Bank(g, 1, "120")
            g.Host.Act(Sub(f)
                           f.end_round_button.PerformClick()
                           f.ToolStripButton12.PerformClick()
                       End Sub)
            Dim said As String() = {}
            ' Waits up to 8 seconds for say_breakfast. Only what follows say_round_ended is kept,
            ' so earlier frames don't count.
            SpinWait.SpinUntil(Function()
                                   SyncLock heard
                                       said = heard.SkipWhile(Function(s) s <> "say_round_ended").ToArray()
                                   End SyncLock
                                   Return said.Contains("say_breakfast")
                               End Function, 8000)
            ' Each team is read as its number, a short wait, its score, then a longer wait: team 1
            ' says 120 and team 2 says 0.
            Dim t1 = "say_team 1,wait 380,say_digit 120,wait 1000,", t2 = "say_team 2,wait 380,say_digit 0,wait 1000,"
            ' Either team order is accepted, since the order of reading is not fixed.
            Assert.Contains(String.Join(",", said), {"say_round_ended,say_listen_results," & t1 & t2 & "say_breakfast", "say_round_ended,say_listen_results," & t2 & t1 & "say_breakfast"})
            For Each t In g.Teams
                ' The last of the two newpage2 frames to each team is the results page.
                Dim top = g.WaitGot(t, "newpage2", 2).Last().Root
                Assert.Equal("top", top.Element("d_type").Value)
                ' Sorted, so the order of the team elements does not matter.
                Assert.Equal({"1 120", "2 0"}, top.Element("teams").Elements("team").Select(Function(x) x.Element("team_number").Value & " " & x.Element("result").Value).OrderBy(Function(s) s).ToArray())
            Next
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheOperatorEditsATeamByHandAndTakesItOutOfTheGame()
        Dim g = New Game(1)
        Try
            Bank(g, 1, "55")
            ' Typing 2 fills the third column and sends lights_team_falstart to the team.
            g.Host.Act(Sub(f) f.ToolStripTextBox8.Text = "2")
            Assert.Equal({"0", "55", "2", "Ожидание", "", ""}, g.Row(1))
            Assert.Single(g.WaitGot(g.Teams(0), "lights_team_falstart"))
            ' Reads the server's client list directly: the single team client's kopilka matches
            ' the typed bank, and its falstart flag is set.
            Assert.Equal("55 True", g.Host.Ask(Function(f) f._SERVER.User_List.Values.Cast(Of Class_Server.handleClinet).Where(Function(c) c.GetClientRole = "team").Select(Function(c) c.kopilka & " " & c.GetTeamFalstart).Single()))
            g.Host.Act(Sub(f) f.ToolStripTextBox8.Text = "0")
            ' With no cost in column 6 yet, adding or taking it leaves the bank as it is.
            g.Host.Act(Sub(f)
                           f.ToolStripButton20.PerformClick()
                           f.ToolStripButton17.PerformClick()
                       End Sub)
            Assert.Equal("55", g.Row(1)(1))

            ' Team 1 answers question 102 in free-answer mode; the operator adds and takes its cost.
            g.Choose(0, 2)
            g.Host.Act(Sub(f) f.q_open_button.PerformClick())
            ' Panel1 is the free-answer input on the team window.
            Assert.True(g.Teams(0).WaitUntil(Function(f) Win.Panel1.Visible))
            g.Teams(0).Act(Sub(f)
                               Win.TextBox1.Text = "Гагарин"
                               Win.Button2.PerformClick()
                           End Sub)
            Assert.True(g.Host.WaitUntil(Function(f) f.ListView2.Groups(1).Items.Count = 1))
            ' The typed answer appears in the fifth column and the cost of 20 in the last column.
            Assert.Equal({"1", "55", "0", "Отвечает", "Гагарин", "20"}, g.Row(1))
            g.Host.Act(Sub(f) f.ToolStripButton20.PerformClick())
            ' 55 + 20 = 75, and taking the cost back gives 55 again.
            Assert.Equal("75", g.Row(1)(1))
            g.Host.Act(Sub(f) f.ToolStripButton17.PerformClick())
            Assert.Equal("55", g.Row(1)(1))

            ' A pick from the mode box sends that mode to the teams.
            g.Host.Act(Sub(f) f.ToolStripComboBox6.SelectedIndex = 2)
            ' Index 2 shows Panel2 and sets the team window's mode to 2.
            Assert.True(g.Teams(0).WaitUntil(Function(f) Win.Panel2.Visible And Win.mode = 2))
            g.Host.Act(Sub(f) f.ToolStripComboBox6.SelectedIndex = 0)
            Assert.True(g.Teams(0).WaitUntil(Function(f) Win.Button1.Visible And Not Win.Panel1.Visible And Win.mode = 0))

            ' The answer in a message box, closed from here.
            g.Host.Form.BeginInvoke(New Action(Sub() g.Host.Form.ToolStripButton15.PerformClick()))
            Dim box As Form = Nothing
            Assert.True(g.Host.WaitUntil(Function(f)
                                             box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal)
                                             Return box IsNot Nothing
                                         End Function))
            ' Reads the box's non-public msgbox_text field by reflection; if no such field exists,
            ' the result is Nothing.
            Dim shownText = g.Host.Ask(Function(f) box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(box))
            g.Host.Act(Sub(f) box.Close())
            ' The assertion comes after the box is closed, so a failure does not leave the modal
            ' box open.
            Assert.Equal("Гагарин", shownText)

            g.Host.Act(Sub(f) f.ToolStripButton14.PerformClick())
            Assert.Equal(0, g.Host.Ask(Function(f) f.ListView2.Items.Count))
            ' The item whose sixth column reads "1" sits in ListView1's fifth group.
            Assert.Equal(4, g.Host.Ask(Function(f) f.ListView1.Groups.IndexOf(f.ListView1.Items.Cast(Of ListViewItem).First(Function(x) x.SubItems(5).Text = "1").Group)))
        Finally
            g.Close()
        End Try
    End Sub
End Class
