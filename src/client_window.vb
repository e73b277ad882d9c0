''' <summary>
''' The window of a team, scoreboard or presenter copy. It shows the pages the host sends; the
''' host's messages (scenario.vb, Sub command_action) show and hide the answer button and the panels, whose
''' buttons send what the host's client_scenario reads from a team.
''' </summary>
Public Class client_window
    ' Set by connect_confirmation.
    Public team As String = ""
    Public team_name As String = ""
    Public role As String = ""

    ' 1 once this page's free answer was sent; every new page sets it back to 0.
    Public answered As Integer = 0

    ' 0: answer button, 1: free answer or a special panel, 2: free answer with a cost.
    Public mode As Integer = 0

    ' Sends one message to the host; content is already escaped XML, or "" for none.
    Private Sub send_to_host(type As String, Optional content As String = "")
        If core._CLIENT Is Nothing Then Exit Sub
        Dim xml As String = "<root><role>client</role><type>" & type & "</type>"
        If content <> "" Then xml &= "<content>" & content & "</content>"
        Try
            core._CLIENT.Send(xml & "</root>" & "`~`")
        Catch ex As Exception
            core.CLIENT_msg(ex.Message)
        End Try
    End Sub

    ' The answer button. Not guarded by answered: the host takes the first press and ignores the
    ' rest, and after a wrong answer it lets the others press again on the same page.
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        send_to_host("team_answer")
    End Sub

    ' Free answer, once per page; the cost goes only while its box is shown (mode 2).
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If answered = 1 Or TextBox1.Text.Trim = "" Then Exit Sub
        Dim content As String = "<answer>" & System.Security.SecurityElement.Escape(TextBox1.Text) & "</answer>"
        If Panel2.Visible Then
            content &= "<cost>" & System.Security.SecurityElement.Escape(TextBox2.Text.Trim) & "</cost>"
        End If
        send_to_host("free_answer", content)
        answered = 1
    End Sub

    ' Cat in the bag: the team that gets the question.
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If ComboBox1.SelectedIndex < 0 Then Exit Sub
        send_to_host("cat_ready", System.Security.SecurityElement.Escape(ComboBox1.Text))
    End Sub

    ' Auction stake.
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        send_to_host("auction_ready", CInt(NumericUpDown1.Value).ToString)
    End Sub

    ' Bonuses: the host closes the panel when it applies one.
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        send_to_host("bonus_imun")
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        send_to_host("bonus_double")
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        send_to_host("bonus_pig")
    End Sub
End Class
