''' <summary>The hub and the links to it.</summary>
Public Class HubTests

    Private Shared Function Log(ByVal c As AppCopy) As String
        ' TextBox9 is the copy's log box.
        Return c.Ask(Function(f) f.TextBox9.Text)
    End Function

    <Fact>
    Public Sub ClientsAppearInTheListAndLeaveItWhenTheyGoOrAreKicked()
        Dim port As Integer
        Dim host = AppCopy.Host(port)
        Dim a = AppCopy.Client("team", port)
        Dim b = AppCopy.Client("team", port)
        Try
            ' Both team copies appear as soon as they connect, before either one registers.
            Assert.True(host.WaitUntil(Function(f) f.ListView1.Items.Count = 2))
            Assert.Equal("127.0.0.1", host.Ask(Function(f) f.ListView1.Items(0).SubItems(2).Text))
            ' A newly connected client lands in ListView1's group 4; the group-label test moves it
            ' to groups 0 to 3.
            Assert.Equal(4, host.Ask(Function(f) f.ListView1.Groups.IndexOf(f.ListView1.Items(0).Group)))
            ' Sub-item 1 tells the two clients apart even though both come from loopback.
            Assert.NotEqual(host.Ask(Function(f) f.ListView1.Items(0).SubItems(1).Text), host.Ask(Function(f) f.ListView1.Items(1).SubItems(1).Text))

            ' The client leaves by itself.
            a.Act(Sub(f) f.РазорватьСоединениеToolStripMenuItem.PerformClick())
            Assert.True(host.WaitUntil(Function(f) f.ListView1.Items.Count = 1))

            ' The operator kicks the other one.
            host.Act(Sub(f)
                         f.ListView1.Items(0).Selected = True
                         ' ToolStripButton7 drops the selected client from the hub.
                         f.ToolStripButton7.PerformClick()
                     End Sub)
            Assert.True(host.WaitUntil(Function(f) f.ListView1.Items.Count = 0))
            ' This wait's result is ignored; the next assertion accepts the reason in either the
            ' client's log or the host's TextBox12.
            b.WaitUntil(Function(f) f.TextBox9.Text.Contains("Подключение разорванно! Причина:"))
            Assert.Contains("Подключение разорванно! Причина:", Log(b) & host.Ask(Function(f) f.TextBox12.Text))
            ' After the drop, the client's connect menu item is shown again.
            Assert.True(b.Ask(Function(f) f.ВыплнитьПодключениеToolStripMenuItem.Available))
        Finally
            a.Close() : b.Close() : host.Close()
        End Try
    End Sub

    <Fact>
    Public Sub StoppingTheHubDropsItsClientsAndATeamInTheGameMovesToTheThirdGroup()
        Dim g As New Game(1, False)
        Try
            ' Row(1)(0) is the group index of team 1 in ListView2, where 0 means entered into the
            ' game.
            Assert.Equal("0", g.Row(1)(0))
            g.Host.Act(Sub(f) f.ОстановитьСерверToolStripMenuItem.PerformClick())
            Assert.True(g.Host.WaitUntil(Function(f) f.ListView1.Items.Count = 0))
            ' Stopping the hub moves the team that was in the game to group 2.
            Assert.Equal("2", g.Row(1)(0))
            Assert.True(g.Teams(0).WaitUntil(Function(f) f.TextBox9.Text.Contains("Подключение разорванно!")))
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GroupLabelsSortClientsAndTheFirstEntersTheTeamIntoTheGame()
        Dim port As Integer
        Dim host = AppCopy.Host(port)
        Dim a = AppCopy.Client("team", port)
        Try
            a.Act(Sub(f)
                      f.ToolStripTextBox11.Text = "Синие"
                      f.ToolStripTextBox12.Text = "7"
                      f.ПрименитьToolStripMenuItem.PerformClick()
                  End Sub)
            ' The host records the registered number 7 in sub-item 5.
            Assert.True(host.WaitUntil(Function(f) f.ListView1.Items.Count = 1 AndAlso f.ListView1.Items(0).SubItems(5).Text = "7"))
            ' groupAfter selects the client, clicks one group label and returns the group the item
            ' landed in.
            Dim groupAfter = Function(label As Func(Of core, ToolStripItem)) host.Ask(Function(f)
                                                                                           f.ListView1.Items(0).Selected = True
                                                                                           label(f).PerformClick()
                                                                                           Return f.ListView1.Groups.IndexOf(f.ListView1.Items(0).Group)
                                                                                       End Function)
            Assert.Equal(1, groupAfter(Function(f) f.ToolStripLabel2))
            Assert.Equal(2, groupAfter(Function(f) f.ToolStripLabel3))
            Assert.Equal(3, groupAfter(Function(f) f.ToolStripLabel7))
            Assert.Equal(4, groupAfter(Function(f) f.ToolStripLabel8))
            ' The labels for groups 1 to 4 never add the team to ListView2.
            Assert.Equal(0, host.Ask(Function(f) f.ListView2.Items.Count))
            Assert.Equal(0, groupAfter(Function(f) f.ToolStripLabel1))
            ' Only ToolStripLabel1 adds the team to ListView2, with number, name, score 0, false
            ' starts 0 and the waiting status.
            Assert.Equal({"7", "Синие", "0", "0", "Ожидание"}, host.Ask(Function(f) f.ListView2.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(5).Select(Function(s) s.Text).ToArray()))
        Finally
            a.Close() : host.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheHostsMessageReachesEveryClientAndTheBoxEmpties()
        Dim port As Integer
        ' Before the hub runs the button is off: the click does nothing and the copy stays up.
        Dim host As New AppCopy("server")
        host.Act(Sub(f)
                     f.ToolStripTextBox1.Text = "a<b & c"
                     ' MouseClick goes through the tool strip's mouse handling, which ignores the
                     ' disabled button, so the text stays in the box.
                     AppCopy.MouseClick(f.ToolStripButton6)
                 End Sub)
        Assert.Equal("a<b & c False", host.Ask(Function(f) f.ToolStripTextBox1.Text & " " & f.ToolStripButton6.Enabled))
        ' The same copy then starts its hub on a free port.
        AppCopy.Host(port, host)
        Dim a = AppCopy.Client("team", port)
        Dim b = AppCopy.Client("tablo", port)
        Try
            Assert.True(host.WaitUntil(Function(f) f.ListView1.Items.Count = 2))
            host.Act(Sub(f) AppCopy.MouseClick(f.ToolStripButton6))
            ' The < and & characters reach a team copy and a scoreboard copy unchanged.
            Assert.True(a.WaitUntil(Function(f) f.TextBox9.Text.Contains("Сервер сообщает всем: a<b & c")))
            Assert.True(b.WaitUntil(Function(f) f.TextBox9.Text.Contains("Сервер сообщает всем: a<b & c")))
            ' The host empties the message box after sending.
            Assert.Equal("", host.Ask(Function(f) f.ToolStripTextBox1.Text))
        Finally
            a.Close() : b.Close() : host.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AClientsConsoleMessageReachesTheHostAndComesBackAsAReceipt()
        Dim port As Integer
        Dim host = AppCopy.Host(port)
        Dim a = AppCopy.Client("team", port)
        Try
            ' The console send button is enabled once the copy is connected, even before it
            ' registers.
            Assert.True(a.Ask(Function(f) f.Button30.Enabled))
            a.Act(Sub(f)
                      f.TextBox11.Text = "Привет <всем>"
                      f.Button30.PerformClick()
                  End Sub)
            ' The host prefixes the text with the sender's team name, and the angle brackets
            ' survive the round trip.
            Assert.True(host.WaitUntil(Function(f) f.TextBox12.Text.Contains("Команда 1: Привет <всем>")))
            Assert.True(a.WaitUntil(Function(f) f.TextBox9.Text.Contains("Доставлено серверу: Привет <всем>")))
        Finally
            a.Close() : host.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ConnectingWhereNoHubListensLogsTheFailure()
        ' FreePort releases its listener before returning, so nothing accepts on that port and the
        ' connect click fails.
        Dim a = AppCopy.Client("team", AppCopy.FreePort())
        Try
            ' The log is read right after Client returns, so the failure has to be logged during
            ' the connect click itself.
            Assert.Contains("Не удалось установить подключение!", Log(a))
        Finally
            a.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheAddressListStartsWithLoopback()
        Dim host As New AppCopy("server")
        Try
            host.Act(Sub(f)
                         ' The label is cleared first, so the check proves that the click refilled
                         ' it.
                         f.ToolStripStatusLabel4.Text = ""
                         f.ToolStripStatusLabel4.PerformClick()
                     End Sub)
            Assert.StartsWith("127.0.0.1", host.Ask(Function(f) f.ToolStripStatusLabel4.Text))
        Finally
            host.Close()
        End Try
    End Sub
End Class
