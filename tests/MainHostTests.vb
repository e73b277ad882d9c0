''' <summary>Games from the main host with a key, against the stand-in in stubs/MainHost.</summary>
Public Class MainHostTests

    <Fact>
    Public Sub AKeyListsThatUsersGamesAndChoosingOneLoadsItsRounds()
        Dim port = AppCopy.FreePort()
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        ' MainHost.exe runs under mono as a separate process, given the port and the data folder,
        ' with its standard output redirected.
        Dim stand = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & IO.Path.Combine(dir, "MainHost.exe") & """ " & port & " """ & IO.Path.Combine(dir, "data") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading one line waits until the process has written its first output line, before any
        ' copy tries to reach it.
        stand.StandardOutput.ReadLine()
        ' The variable is set before the host copy is created, pointing it at that process.
        Environment.SetEnvironmentVariable("INTELLECT_MAINHOST", "localhost:" & port)
        Dim host As New AppCopy("server")
        Try
            ' connect opens the settings tab, enters the key, clicks connect and returns the
            ' Название column of DataGridView1.
            Dim connect = Function(key As String) host.Ask(Function(f)
                                                               f.TabControl1.SelectedTab = f.ServerSettingsTab
                                                               f.ToolStripTextBox4.Text = key
                                                               f.ConnectToMainHostBtn.PerformClick()
                                                               Return f.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Название").Value.ToString).ToArray()
                                                           End Function)
            ' A wrong key: the access error in the log, no games.
            Assert.Empty(connect("no-such-key"))
            Assert.Contains("Ошибка доступа", host.Ask(Function(f) f.TextBox9.Text))

            ' Ivan's key lists his two games; the second has no rounds.
            Assert.Equal(2, connect("key-ivan").Length)
            Assert.Equal("Получено игр: 2", host.Ask(Function(f) f.ToolStripLabel5.Text))
            ' Choosing a game with no rounds only writes a notice to the log.
            host.Act(Sub(f) f.DataGridView1.CurrentCell = f.DataGridView1.Rows(1).Cells(0))
            Assert.Contains("не содержит раундов", host.Ask(Function(f) f.TextBox9.Text))
            host.Act(Sub(f) f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells(0))
            Assert.Equal(2, host.Ask(Function(f) f.activeround.Items.Count))
            ' The first game loads the same two rounds and the same first topic row as the local
            ' pack file.
            Assert.Equal({"История", "10", "20", "30", "-1", "50"}, host.Ask(Function(f) f.game_topics.Rows(0).ItemArray.Select(Function(x) x.ToString).ToArray()))
        Finally
            host.Close()
            ' Clearing the variable and killing the process in Finally keeps both from leaking
            ' into the next test.
            Environment.SetEnvironmentVariable("INTELLECT_MAINHOST", Nothing)
            stand.Kill()
        End Try
    End Sub
End Class
