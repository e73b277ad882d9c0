''' <summary>
''' The first form: the user picks what this copy is, the host or one of the client roles.
''' </summary>
Public Class startscreen

    Private Sub pick(ByVal role As String)
        core.destination = role
        ' core_Load closes this screen and takes every tab page off the form.
        core.Show()
        If role = "server" Then
            core.ServerTab.Parent = core.TabControl1
            core.ServerSettingsTab.Parent = core.TabControl1
            core.GameAdmin.Parent = core.TabControl1
        Else
            core.ClientTab.Parent = core.TabControl1
        End If
    End Sub

    Private Sub ServerButton_Click(sender As Object, e As EventArgs) Handles ServerButton.Click
        pick("server")
    End Sub

    Private Sub TeamButton_Click(sender As Object, e As EventArgs) Handles TeamButton.Click
        pick("team")
    End Sub

    Private Sub TabloButton_Click(sender As Object, e As EventArgs) Handles TabloButton.Click
        pick("tablo")
    End Sub

    Private Sub DictorButton_Click(sender As Object, e As EventArgs) Handles DictorButton.Click
        pick("dictor")
    End Sub

    Private Sub SpiritButton_Click(sender As Object, e As EventArgs) Handles SpiritButton.Click
        pick("spirit")
    End Sub
End Class
