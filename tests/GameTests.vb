''' <summary>The game from the host's tabs, with team copies and a voice station.</summary>
Public Class GameTests

    Private Shared Function Said(ByVal g As Game, ByVal type As String) As List(Of String)
        ' Said waits for at least one frame of the type at the voice station, then returns every
        ' such frame's trimmed content, with "" for a frame that has no content element.
        Return g.WaitGot(g.Voice, type).Select(Function(x) If(x.Root.Element("content") Is Nothing, "", x.Root.Element("content").Value.Trim)).ToList()
    End Function

    Private Shared Sub Press(ByVal team As AppCopy)
        ' Press clicks the answer button of that team copy's client window.
        team.Act(Sub(f) INTELLECT_.My.MyProject.Forms.client_window.Button1.PerformClick())
    End Sub

    <Fact>
    Public Sub ChoosingARoundAndACellShowsTheTopicsAndTheQuestion()
        Dim g As New Game(1, False)
        Try
            ' The pack holds two rounds, listed in activeround by name.
            Assert.Equal({"Первый раунд", "Второй раунд"}, g.Host.Ask(Function(f) f.activeround.Items.Cast(Of Object).Select(Function(x) x.ToString).ToArray()))
            ' A topic row holds the topic name followed by one cost per task; this one has -1 in
            ' its fourth task column.
            Assert.Equal({"История", "10", "20", "30", "-1", "50"}, g.Host.Ask(Function(f) f.game_topics.Rows(0).ItemArray.Select(Function(x) x.ToString).ToArray()))
            g.Choose(0, 3)
            ' Cell (0,3) shows task id 103 along with its type, question and answer.
            Assert.Equal({"103", "2", "normal", "Вопрос 3", "Киев"}, g.Host.Ask(Function(f) {f.Label23.Text, f.Label3.Text, f.Label2.Text, f.Label20.Text, f.TextBox4.Text}))
            g.Choose(2, 1)
            Assert.Equal("blitz", g.Host.Ask(Function(f) f.Label2.Text))
            ' Once a cell is chosen, ToolStripButton2 and ToolStripButton4 must both be enabled.
            Assert.True(g.Host.Ask(Function(f) f.ToolStripButton2.Enabled And f.ToolStripButton4.Enabled))
            ' Changing the round reloads game_topics from that round's topics.
            g.Host.Act(Sub(f) f.activeround.SelectedIndex = 1)
            Assert.Equal("Наука", g.Host.Ask(Function(f) f.game_topics.Rows(0)(0).ToString))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub StartingTheGameSendsThePackAndTheMenuAndTheRoundToTheVoice()
        Dim g As New Game(1, False)
        Try
            g.Host.Act(Sub(f) f.ToolStripButton3.PerformClick())
            ' Starting sends the pack once, then the menu page, then round 1 to the voice station.
            Assert.Single(g.WaitGot(g.Teams(0), "game_content"))
            Assert.Equal("menu", g.WaitGot(g.Teams(0), "newpage2")(0).Root.Element("d_type").Value)
            Assert.Equal({"1"}, Said(g, "say_round"))
            Assert.NotNull(g.Teams(0).Ask(Function(f) f.api_gamestasks))
            g.Host.Act(Sub(f)
                           f.activeround.SelectedIndex = 1
                           ' ToolStripButton8 re-sends the pack for the newly chosen round, so a
                           ' second game_content frame arrives.
                           f.ToolStripButton8.PerformClick()
                       End Sub)
            Assert.Equal(2, g.WaitGot(g.Teams(0), "game_content", 2).Count)
            ' Said returns all say_round frames recorded so far, so the test checks that 2 is
            ' contained rather than equal.
            Assert.Contains("2", Said(g, "say_round"))
        Finally
            g.Close()
        End Try
    End Sub
End Class
