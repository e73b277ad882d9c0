''' <summary>
''' Starts copies of the app in a given role and checks what each comes up with. A server copy
''' reports destination "server" and gets three tabs, and a team copy gets only the client tab and
''' is shown. A server form is built with its ListView groups and combo items, and the mode box
''' starts at index 0. Both tests close their copies in Finally, so a failed assertion still closes
''' them.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub PickingARoleGivesCoreThatRolesTabsAndDestination()
        Dim host As New AppCopy("server")
        Dim team As New AppCopy("team")
        Try
            Assert.Equal("server", host.Ask(Function(f) f.destination))
            Assert.Equal({"ServerTab", "ServerSettingsTab", "GameAdmin"}, host.Ask(Function(f) f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Name).ToArray()))
            Assert.Equal("team", team.Ask(Function(f) f.destination))
            Assert.Equal({"ClientTab"}, team.Ask(Function(f) f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Name).ToArray()))
            Assert.True(team.Ask(Function(f) f.Visible))
        Finally
            host.Close()
            team.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheFormComesUpWithItsGroupsAndItems()
        Dim host As New AppCopy("server")
        Try
            Assert.Equal(5, host.Ask(Function(f) f.ListView1.Groups.Count))
            Assert.Equal(3, host.Ask(Function(f) f.ListView2.Groups.Count))
            Assert.Equal(2, host.Ask(Function(f) f.ToolStripComboBox5.Items.Count))
            Assert.Equal(3, host.Ask(Function(f) f.ToolStripComboBox6.Items.Count))
            Assert.Equal(0, host.Ask(Function(f) f.ToolStripComboBox6.SelectedIndex))
        Finally
            host.Close()
        End Try
    End Sub
End Class
