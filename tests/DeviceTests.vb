''' <summary>The signalling device with no device on this machine.</summary>
Public Class DeviceTests

    <Fact>
    Public Sub WithNoDeviceTheMenuItemsEndInTheirMessages()
        Dim host As New AppCopy("server")
        Try
            ' With no device attached, the automatic search must end with the not-found status and
            ' leave psku_active False.
            host.Act(Sub(f) f.НайтиАвтоматическиToolStripMenuItem.PerformClick())
            Assert.Equal("ПСКУ не обнаружено", host.Ask(Function(f) f.ToolStripStatusLabel3.Text))
            Assert.False(host.Ask(Function(f) f.psku_active))

            host.Act(Sub(f)
                         ' Even with a number typed into ToolStripTextBox2, the connect must fail:
                         ' psku_active stays False, the status never says connected, and some
                         ' message lands in the log box.
                         f.ToolStripTextBox2.Text = "3"
                         f.ПодключитьToolStripMenuItem.PerformClick()
                     End Sub)
            Assert.False(host.Ask(Function(f) f.psku_active))
            Assert.NotEqual("ПСКУ подключено", host.Ask(Function(f) f.ToolStripStatusLabel3.Text))
            Assert.NotEqual("", host.Ask(Function(f) f.TextBox9.Text.Trim))

            ' Disconnecting sets the not-connected status even though nothing was connected.
            host.Act(Sub(f) f.ОтключитьПСКУToolStripMenuItem.PerformClick())
            Assert.Equal("ПСКУ не подключено", host.Ask(Function(f) f.ToolStripStatusLabel3.Text))
        Finally
            host.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LightCommandsFromTheHostDoNotBreakAClientWithNoDevice()
        Dim g As New Game(1)
        Try
            For Each t In {"lights_team_ans", "lights_team_falstart", "lights_ans_ok", "off_the_lights"}
                ' Each command goes to all clients as a raw frame, ending with the `~` separator
                ' that Game's recorder splits on.
                g.Host.Act(Sub(f) f._SERVER.Send_all("<root><role>server</role><type>" & t & "</type></root>`~`"))
            Next
            ' off_the_lights is sent last, so once exactly one of it has been recorded the team
            ' copy has had every light command.
            Assert.Single(g.WaitGot(g.Teams(0), "off_the_lights"))
            g.Teams(0).Act(Sub(f) f.Button30.PerformClick())
            Assert.True(g.Host.WaitUntil(Function(f) f.TextBox12.Text.Contains("Команда 1:")))
            ' After the light commands the team copy still sends a console message and writes no
            ' incoming-message line in its log.
            Assert.DoesNotContain("Входящее сообщение", g.Teams(0).Ask(Function(f) f.TextBox9.Text))
        Finally
            g.Close()
        End Try
    End Sub
End Class
