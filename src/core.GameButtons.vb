' Runs the host's game controls: operator actions in the team lists, the stake grid and the
' toolbar move the game through its phases. These are starting a round, opening a question,
' letting one team answer, accepting or declining the answer, auctions, bonuses and ending the
' round. Each step changes the form's shared state (team_answering_activity, isgamestarted,
' lastanswered, stavka, stavka_maker) and the ListView2 groups and sub-items, then builds small
' XML messages for _SERVER. Most handlers pass several messages to the queue methods and then call
' execute_queue once at the end. A background worker reads lines from a serial port and turns each
' one into a client answer or a scenario command.
Imports System
Imports System.Data
Imports system.xml
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets
Partial Public Class core
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls UpdateStatus on the UI thread through Invoke with the text as its only argument, so
    ''' worker threads can use it. Nothing happens until the window handle exists. Invoke waits
    ''' until the UI thread has run the delegate, and any exception is sent to CLIENT_msg_Invoke as
    ''' text instead of being thrown.
    ''' </summary>
    Public Sub SERVER_msg(ByVal t As String)
        Try
            If Me.IsHandleCreated() Then
                Me.Invoke(New Class_Server.StatusInvoker(AddressOf UpdateStatus), New Object() {t})
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub


    Private Sub Button34_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Button35_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button36_Click(sender As Object, e As EventArgs)
    End Sub


    Private Sub ListView2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView2.SelectedIndexChanged
        ' ListView2 columns as used here: 0 is the team number, 2 the bank, 3 the false-start
        ' value, 4 the status text, 5 a text shown on demand and 6 the stake. Converting to Int32
        ' and back to text tidies the number, so "050" shows as "50". Setting ToolStripTextBox7
        ' and 8 fires their TextChanged handlers, which write the same values back to the row and
        ' the team's client.
        If ListView2.SelectedItems.Count > 0 Then
            ToolStripTextBox7.Text = Convert.ToInt32(ListView2.SelectedItems(0).SubItems(2).Text)
            ToolStripTextBox8.Text = Convert.ToInt32(ListView2.SelectedItems(0).SubItems(3).Text)
            Label1.Text = ListView2.SelectedItems(0).SubItems(0).Text
        End If

    End Sub

    Private Sub Button33_Click(sender As Object, e As EventArgs)

    End Sub


    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        Dim message As String = ""
        ' SecurityElement.Escape replaces characters such as < and & in the operator's text, so
        ' the message still parses as XML whatever is typed.
        message = "<root>
                <role>server</role>
                <type>consolemessageforclient</type>
                <content>
                    <message>Сервер сообщает всем: " & System.Security.SecurityElement.Escape(ToolStripTextBox1.Text) & "</message>
                </content>
             </root>"
        ' The `~` marker is added after the XML here, and the box is cleared only after the send
        ' call returns.
        _SERVER.Send_all(message & "`~`")

        ToolStripTextBox1.Text = ""

    End Sub

    Private Sub Button32_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' The kick uses the item's Name, which is the key of the ListView1 row, not its
            ' visible text.
            _SERVER.userkick(ListView1.SelectedItems(0).Name)
        End If
    End Sub

    Private Sub ToolStripButton14_Click(sender As Object, e As EventArgs) Handles ToolStripButton14.Click

        Try
            ' Moves the team's row in ListView1 into group 4 and drops its row from ListView2,
            ' matching the two lists by the shared item key. If ListView1 has no item with that
            ' key, IndexOfKey returns -1 and the indexer throws. The empty Catch then skips the
            ' removal, so the ListView2 row stays.
            If ListView2.SelectedItems.Count > 0 Then
                ListView1.Items(ListView1.Items.IndexOfKey(ListView2.SelectedItems(0).Name)).Group = ListView1.Groups(4)
                ListView2.Items.RemoveByKey(ListView2.SelectedItems(0).Name)
            End If

        Catch ex As Exception
        End Try

    End Sub




    Private Sub ToolStripButton15_Click(sender As Object, e As EventArgs) Handles ToolStripButton15.Click
        If ListView2.SelectedItems.Count > 0 Then
            ' Shows column 5 of the selected team row in a message box.
            MsgBox(ListView2.SelectedItems(0).SubItems(5).Text)
        End If
    End Sub


    Private Sub Team_Activate_Button_Click(sender As Object, e As EventArgs) Handles Team_Activate_Button.Click


        ' The selected grid cell holds the question's stake. It must convert to Int16 (-32768 to
        ' 32767), so "300" gives 300. With no selected cell the stake stays 0.
        Dim stavka As Integer = 0
        If DataGridView2.SelectedCells.Count > 0 Then
            stavka = Convert.ToInt16(DataGridView2.SelectedCells(0).Value)
        End If


        ' team_answering_activity works as a flag: 1 lets the operator pick a team and 0 blocks
        ' it. Any nonzero value counts as True in this If.
        If team_answering_activity Then
            If ListView2.SelectedItems.Count > 0 Then
                ' Group 1 of ListView2 is the "answering" group that the accept and decline
                ' handlers read. Disabling the list and this button and setting the flag to 0 lets
                ' only one team be answering at a time.
                ListView2.SelectedItems(0).Group = ListView2.Groups(1)
                ListView2.Enabled = False
                Team_Activate_Button.Enabled = False
                team_answering_activity = 0 'disable answering

                If _SERVER.isStarted Then
                    Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_answering_team</type>
                                        <content>
                                            <team>" & ListView2.SelectedItems(0).SubItems(0).Text.ToString & "</team>
                                        </content>
                                    </root>"
                    _SERVER.Send_to_all_spirits_queue(spiritmes)
                    _SERVER.execute_queue()
                End If



                ListView2.SelectedItems(0).SubItems(4).Text = "Отвечает"
                ' The stake saved in column 6 stays with the row, so the team's answer can be
                ' scored later.
                ListView2.SelectedItems(0).SubItems(6).Text = stavka


            End If
        End If
    End Sub


    Private Sub Accept_team_answer_button_Click(sender As Object, e As EventArgs) Handles Accept_team_answer_button.Click

        Dim stavka As Integer = 0
        If DataGridView2.SelectedCells.Count > 0 Then
            stavka = Convert.ToInt16(DataGridView2.SelectedCells(0).Value)
        End If


        ' Acts only when a team is in the answering group. The "+" passed to accept_teams_costs is
        ' the counterpart of the "-" and "-0" used when an answer is declined. After scoring, all
        ' teams are deactivated and the question is closed.
        If ListView2.Groups(1).Items.Count > 0 Then
            accept_teams_costs("+")
            deactivate_all_teams()
            disactivate_question()
            team_answering_activity = 0
            Team_Activate_Button.Enabled = False
            If _SERVER.isStarted Then
                ' The spirit messages are queued in this order and sent by the one execute_queue
                ' call below: the coin message, then the blitz win (only when Label2 reads
                ' "blitz"), then the choice for the team in lastanswered.
                Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_monetka</type>
                                        <content></content>
                                    </root>"
                _SERVER.Send_to_all_spirits_queue(spiritmes)

                If Label2.Text.ToString = "blitz" Then
                    spiritmes = "<root>
                                        <role>spirit</role>
                                        <type>say_blitzwin</type>
                                        <content></content>
                                    </root>"
                    _SERVER.Send_to_all_spirits_queue(spiritmes)
                End If

                spiritmes = "<root>
                                        <role>spirit</role>
                                        <type>say_choise</type>
                                        <content>
                                            <team>" & lastanswered.ToString & "</team>
                                        </content>
                                    </root>"

                _SERVER.Send_to_all_spirits_queue(spiritmes)
                _SERVER.execute_queue()
            End If

        End If

    End Sub

    Private Sub ToolStripComboBox6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox6.SelectedIndexChanged
        If isgamestarted Then
            ' Only while a game is running. The combo index goes straight to change_team_mode with
            ' "not_q", so index 2 calls change_team_mode(2, "not_q"). An index of -1 (nothing
            ' selected) changes nothing.
            If ToolStripComboBox6.SelectedIndex = 0 Then
                change_team_mode(0, "not_q")
            ElseIf ToolStripComboBox6.SelectedIndex = 1 Then
                change_team_mode(1, "not_q")
            ElseIf ToolStripComboBox6.SelectedIndex = 2 Then
                change_team_mode(2, "not_q")
            End If
        End If
    End Sub


    Private Sub ToolStripButton13_Click(sender As Object, e As EventArgs) Handles ToolStripButton13.Click
        ' The prepare message carries the fixed value 2. The answers screen is rendered only when
        ' the server is running, together with the message.
        If _SERVER.isStarted Then
            Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>" & 2 & "</value>
                                        </content>
                                    </root>"
            _SERVER.Send_to_all_spirits_queue(spiritmes)
            XML2render("answers", 0)
        End If
    End Sub

    Private Sub decline_team_answer_button_Click(sender As Object, e As EventArgs) Handles decline_team_answer_button.Click
        Dim i As DictionaryEntry
        Dim hs As Hashtable = _SERVER.User_List

        ' Step one: for every team in the answering group, find the connected clients whose role
        ' is "team" and whose team number matches column 0, and queue a lights-off message for
        ' each. An error while looking through the client table is reported, and the loop goes on
        ' to the next answering team.
        For Each item As Object In ListView2.Groups(1).Items

            Try
                For Each i In hs
                    Dim tmp_c As Class_Server.handleClinet
                    tmp_c = CType(i.Value, Class_Server.handleClinet)
                    If tmp_c.GetClientRole.ToString = "team" And (item.SubItems(0).Text = tmp_c.GetTeamNumber.ToString) Then
                        Dim m As String = ""
                        m = "<root><role>server</role><type>off_the_lights</type></root>"
                        _SERVER.Send_to_user_queue(tmp_c, m)
                    End If
                Next
            Catch ex As Exception
                CLIENT_msg_Invoke(ex.Message)
            End Try

        Next


        Dim spiritmes As String = ""

        ' Step two depends on ToolStripComboBox5. Index 0 scores the declined answer with "-" and
        ' index 1 with "-0". In both cases answering is opened again (flag 1, button enabled) so
        ' another team can be chosen. Any other index skips scoring and leaves the answering state
        ' as it is.
        If ToolStripComboBox5.SelectedIndex = 0 Then

            If ListView2.Groups(1).Items.Count > 0 Then
                accept_teams_costs("-")
                deactivate_all_teams()
                team_answering_activity = 1
                Team_Activate_Button.Enabled = True
                If _SERVER.isStarted Then
                    spiritmes = "<root>
                                        <role>spirit</role>
                                        <type>say_wrong</type>
                                    </root>"
                    _SERVER.Send_to_all_spirits_queue(spiritmes)
                End If
            End If


        ElseIf ToolStripComboBox5.SelectedIndex = 1 Then
            If ListView2.Groups(1).Items.Count > 0 Then
                accept_teams_costs("-0")
                deactivate_all_teams()
                team_answering_activity = 1
                Team_Activate_Button.Enabled = True
                If _SERVER.isStarted Then
                    spiritmes = "<root>
                                        <role>spirit</role>
                                        <type>say_wrong</type>
                                    </root>"
                    _SERVER.Send_to_all_spirits_queue(spiritmes)
                End If
            End If


        End If


        ' Step three, blitz only: it runs after step two and overrides it, setting the flag back
        ' to 0 and closing the question. For example, with index 0 and a blitz question, answering
        ' is first reopened and then shut. In team mode 0, if a team has answered before
        ' (lastanswered > 0), the choice goes to that team.
        If Label2.Text.ToString = "blitz" Then
            If isgamestarted Then
                deactivate_all_teams()
                disactivate_question()
                team_answering_activity = 0
                If _SERVER.isStarted Then
                    spiritmes = ""
                    If ToolStripComboBox6.SelectedIndex = 0 And lastanswered > 0 Then
                        spiritmes = "<root>
                                        <role>spirit</role>
                                        <type>say_choise</type>
                                        <content>
                                            <team>" & lastanswered.ToString & "</team>
                                        </content>
                                    </root>"
                        _SERVER.Send_to_all_spirits_queue(spiritmes)
                    End If

                End If


            End If
        End If

        ' A single execute_queue at the end sends everything queued by all three steps together.
        If _SERVER.isStarted Then
            _SERVER.execute_queue()
        End If

    End Sub

    Private Sub ToolStripTextBox7_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox7.TextChanged

        Try
            ' Typing into the bank box updates the selected row and the kopilka field of each
            ' matching team client. A value that is not a whole number, such as an empty box while
            ' editing, makes Convert.ToInt32 throw. The empty Catch then keeps the old values
            ' until the text parses again.
            If ListView2.SelectedItems.Count > 0 Then

                ListView2.SelectedItems(0).SubItems(2).Text = Convert.ToInt32(ToolStripTextBox7.Text)

                Dim i As DictionaryEntry
                Dim hs As Hashtable = _SERVER.User_List
                For Each i In hs
                    Dim tmp_c As Class_Server.handleClinet
                    tmp_c = CType(i.Value, Class_Server.handleClinet)
                    If tmp_c.GetClientRole = "team" And tmp_c.GetTeamNumber.ToString = ListView2.SelectedItems(0).SubItems(0).Text Then
                        tmp_c.kopilka = Convert.ToInt32(ListView2.SelectedItems(0).SubItems(2).Text)

                    End If
                Next

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolStripTextBox8_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox8.TextChanged
        Try
            If ListView2.SelectedItems.Count > 0 Then
                ' Converts the false-start value through UInt32, so a negative value throws and is
                ' ignored, and "007" is stored as "7". The comparison with "0" below uses this
                ' stored text, so "00" turns the false start off and "007" turns it on.
                ListView2.SelectedItems(0).SubItems(3).Text = Convert.ToUInt32(ToolStripTextBox8.Text)
                Dim i As DictionaryEntry
                Dim hs As Hashtable = _SERVER.User_List
                For Each i In hs
                    Dim tmp_c As Class_Server.handleClinet
                    tmp_c = CType(i.Value, Class_Server.handleClinet)
                    If tmp_c.GetClientRole.ToString = "team" And tmp_c.GetTeamNumber.ToString = ListView2.SelectedItems(0).SubItems(0).Text Then
                        Dim comand As String = ""
                        ' A value of 0 clears the team's false-start flag and turns its lights
                        ' off. Any other value sets the flag and shows the false-start lights.
                        ' Both messages end with the `~` marker and are sent by the execute_queue
                        ' after the loop.
                        If ListView2.SelectedItems(0).SubItems(3).Text = "0" Then
                            tmp_c.SetTeamFalstart(False)

                            comand = "<root><role>server</role><type>off_the_lights</type></root>`~`"
                            _SERVER.Send_to_user_queue(tmp_c, comand)
                        Else
                            tmp_c.SetTeamFalstart(True)
                            comand = "<root><role>server</role><type>lights_team_falstart</type></root>`~`"
                            _SERVER.Send_to_user_queue(tmp_c, comand)
                        End If

                    End If
                Next

                _SERVER.execute_queue()

            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub ToolStripButton12_Click(sender As Object, e As EventArgs) Handles ToolStripButton12.Click
        ' The spirit message is sent only when the server is running, and execute_queue runs right
        ' after the queue call.
        If _SERVER.isStarted Then
            Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_breakfast</type>
                                    </root>"
            _SERVER.Send_to_all_spirits_queue(spiritmes)
            _SERVER.execute_queue()


        End If
    End Sub

    Private Sub end_round_button_Click(sender As Object, e As EventArgs) Handles end_round_button.Click
        ' The spirit message and result_compile run only while the server is running. The "top"
        ' screen is rendered either way.
        If _SERVER.isStarted Then
            Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_round_ended</type>
                                    </root>"
            _SERVER.Send_to_all_spirits_queue(spiritmes)
            result_compile()

        End If
        XML2render("top", 0)
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click


        ' Starting a round switches the toolbar into its in-game state and sets isgamestarted,
        ' which the question, mode and deactivate handlers require. Clearing questionarray
        ' restarts the list of questions opened in this round.
        ToolStripButton3.Enabled = False
        ToolStripButton8.Enabled = True
        end_round_button.Enabled = True

        isgamestarted = True
        questionarray.Items.Clear()

        If _SERVER.isStarted Then


            ' The same api_gamestasks text goes to the team, board and announcer clients. The
            ' spirit message sends the round number counted from 1, so a selected round index of 0
            ' is sent as "1".
            Dim gameTasks As String = api_gamestasks.ToString
            _SERVER.Send_to_all_teams_queue(gameTasks)
            _SERVER.Send_to_all_tablo_queue(gameTasks)
            _SERVER.Send_to_all_dictor_queue(gameTasks)

            Dim spiritmes As String = "<root>
                                <role>spirit</role>
                                <type>say_round</type>
                                <content>
                                    <value>" & (activeround.SelectedIndex + 1).ToString & "</value>
                                </content>
                            </root>"
            _SERVER.Send_to_all_spirits_queue(spiritmes)
        End If

        XML2render("menu", 0)

    End Sub

    Private Sub q_open_button_Click(sender As Object, e As EventArgs) Handles q_open_button.Click


        If isgamestarted Then

            ' Label4 holds "0" while a question is open without a finished auction.
            ' EndAuct_btn_Click sets it to "1".
            Label4.Text = "0"
            If DataGridView2.SelectedCells.Count > 0 Then
                Dim stavka As Object = Convert.ToInt16(DataGridView2.SelectedCells(0).Value)
            End If
            ' And binds tighter than AndAlso, so the value and column tests run only when a cell
            ' is selected. Cells in column 0 and empty cells never open a question.
            If DataGridView2.SelectedCells.Count > 0 AndAlso DataGridView2.SelectedCells(0).Value <> "" And DataGridView2.SelectedCells(0).ColumnIndex > 0 Then
                ' questionarray records each question label once, however many times the question
                ' is reopened.
                If Not questionarray.Items.Contains(Label23.Text) Then
                    questionarray.Items.Add(Label23.Text)

                Else
                End If
                isFreeAnswer = False
                ' In normal mode, Label3 holds the question type as text, and it is compared with
                ' numbers. Type 0 keeps answering exclusive, while 1 and 2 set isFreeAnswer. Other
                ' question kinds leave the team mode unchanged and isFreeAnswer False.
                If Label2.Text.ToString = "normal" Then
                    If Label3.Text.ToString = 0 Then
                        change_team_mode(0, "q")
                        isFreeAnswer = False
                    ElseIf Label3.Text.ToString = 1 Then
                        change_team_mode(1, "q")
                        isFreeAnswer = True
                    ElseIf Label3.Text.ToString = 2 Then
                        change_team_mode(2, "q")
                        isFreeAnswer = True
                    End If
                End If

                ' Before answering opens, lights are turned off for teams that are "Not_banned",
                ' and the answer button is enabled. Types 1 and 2 also tell the spirits that the
                ' answer is free.
                Scenario.off_all_lights_queue("Not_banned")
                team_answering_activity = 1
                Team_Activate_Button.Enabled = True

                If Label3.Text.ToString = 0 Then

                ElseIf Label3.Text.ToString = 1 Then
                    If _SERVER.isStarted Then
                        Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_free_answer</type>
                                    </root>"
                        _SERVER.Send_to_all_spirits_queue(spiritmes)
                    End If
                ElseIf Label3.Text.ToString = 2 Then
                    If _SERVER.isStarted Then
                        Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_free_answer</type>
                                    </root>"
                        _SERVER.Send_to_all_spirits_queue(spiritmes)
                    End If
                End If

                activate_question()

            End If
        End If

    End Sub

    Private Sub q_deactivate_button_Click(sender As Object, e As EventArgs) Handles q_deactivate_button.Click
        ' Closing a question clears the answering state and the auction marker, then tells the
        ' spirits. In team mode 0, when a team has answered before, the spirits also get the
        ' choice for lastanswered, and everything is sent by one execute_queue.
        If isgamestarted Then
            deactivate_all_teams()
            disactivate_question()
            Label4.Text = "0"
            team_answering_activity = 0
            If _SERVER.isStarted Then
                Dim spiritmes As String = ""
                spiritmes = "<root>
                                        <role>spirit</role>
                                        <type>say_deactivate</type>
                                    </root>"
                _SERVER.Send_to_all_spirits_queue(spiritmes)


                If ToolStripComboBox6.SelectedIndex = 0 And lastanswered > 0 Then
                    spiritmes = "<root>
                                        <role>spirit</role>
                                        <type>say_choise</type>
                                        <content>
                                            <team>" & lastanswered.ToString & "</team>
                                        </content>
                                    </root>"
                    _SERVER.Send_to_all_spirits_queue(spiritmes)
                End If

                _SERVER.execute_queue()
            End If

        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Blocks on ReadLine until one full line arrives from the serial port. A failed read, such
        ' as a timeout, tries again while the port is open. The loop stops after the first line it
        ' reads, so each run of the worker gives at most one line. If the port closes first,
        ' e.Result stays Nothing.
        While cp.port1.IsOpen
            Try
                Dim DataLine As String = cp.port1.ReadLine()
                e.Result = DataLine

            Catch ex As Exception
                Continue While
            End Try

            Exit While
        End While

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' The worker is restarted before the line is handled, so the port is listened to again
        ' right away. A line of "1" becomes a team_answer message for the server through _CLIENT.
        ' Any other trimmed line goes to Scenario.command_action as a command, and errors from
        ' either path are reported, not thrown.
        If cp.port1.IsOpen Then
            BackgroundWorker1.RunWorkerAsync()
            Dim com As String = Trim(e.Result.ToString)

            If com = "1" Then
                Try

                    Dim sender1 As String = "<root><role>client</role><type>team_answer</type></root>"
                    _CLIENT.Send(sender1 & "`~`")

                Catch ex As Exception
                    CLIENT_msg_Invoke(ex.Message)
                End Try
            Else
                Try

                    Scenario.command_action(com, Nothing)

                Catch ex As Exception
                    CLIENT_msg_Invoke(ex.Message)
                End Try
            End If
        Else
            ' Once the port is closed, the worker is not restarted. The tray shows a notice, and
            ' psku_active is set to False, which Timer1 reads.
            ToolStripStatusLabel3.Text = "ПСКУ не подключено"
            NotifyIcon1.BalloonTipTitle = "ПСКУ"
            NotifyIcon1.BalloonTipText = "Персональное сигнально-коммуникационное отключено."
            NotifyIcon1.ShowBalloonTip(1000)
            psku_active = False
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' While psku_active is False, each tick closes the port if it is open, so the port stays
        ' closed until something sets the flag again.
        If cp.port1.IsOpen And (psku_active = False) Then
            cp.port1.Close()
        End If
    End Sub

    Private Sub ToolStripStatusLabel4_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel4.Click
        ' The label always starts with the loopback address, and each IPv4 address of the host is
        ' added with spaces around it. If the host has any non-IPv4 address and no IPv4 address at
        ' all, Label1 reports that there is no network. For a host with one IPv6 and one IPv4
        ' address, the label gets the loopback plus that one IPv4 address.
        ToolStripStatusLabel4.Text = "127.0.0.1"
        For Each ip As IPAddress In System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName).AddressList()
            If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                ToolStripStatusLabel4.Text &= " " & ip.ToString & " "
            ElseIf Not Array.Exists(System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName).AddressList(), Function(a) a.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork) Then
                Label1.Text = "нет подключения к сети"
            End If
        Next

    End Sub


    Private Sub EndAuct_btn_Click(sender As Object, e As EventArgs) Handles EndAuct_btn.Click

        ' stavka and stavka_maker are form-level auction fields: the highest bid and the team
        ' number of the bidder, with -1 meaning no bid. A positive bid is written into the
        ' selected stake cell. With no bidder recorded, the team in lastanswered is taken as the
        ' winner.
        If stavka > 0 Then
            DataGridView2.SelectedCells(0).Value = stavka
        End If

        If stavka_maker = -1 Then
            stavka_maker = lastanswered
        End If
        Try
            Dim tmp As Class_Server.handleClinet
            Dim tmp_c As Class_Server.handleClinet = Nothing
            Dim bidder_found As Boolean = False
            Dim i As DictionaryEntry

            Dim hs As Hashtable = _SERVER.User_List
            ' Exit For keeps tmp_c on the bidder's client and bidder_found True. Without a match, tmp_c
            ' ends on whatever client came last, so bidder_found alone must guard its use.
            For Each i In hs
                tmp_c = CType(i.Value, Class_Server.handleClinet)
                If tmp_c.GetClientRole.ToString = "team" Then
                    If tmp_c.GetTeamNumber = stavka_maker Then
                        bidder_found = True
                        Exit For
                    Else

                        bidder_found = False
                    End If
                End If

            Next

            ' The auction is marked finished, the spirits are told the stake was accepted, and the
            ' auction fields and each team client's stavka are reset before the winner is handled.
            ' From here on the local stake comes from the grid cell, not from the fields.
            Label4.Text = "1"

            If _SERVER.isStarted Then
                Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_stavka_accepted</type>
                                    </root>"

                _SERVER.Send_to_all_spirits_queue(spiritmes)
            End If
            EndAuct_btn.Enabled = False
            stavka = 0
            stavka_maker = -1

            For Each i In hs
                tmp = CType(i.Value, Class_Server.handleClinet)
                If tmp.GetClientRole.ToString = "team" Then
                    tmp.stavka = 0
                End If
            Next


            ' The winner must both be found among the clients and have a ListView2 row keyed by
            ' its client ID. The winner's row moves to the answering group and the team's answer
            ' lights are queued. All teams are told the auction is closed, and a notice names the
            ' team.
            If bidder_found And ListView2.Items.IndexOfKey(tmp_c.ID) > -1 Then
                deactivate_all_teams()



                team_answering_activity = 0
                ListView2.Items(ListView2.Items.IndexOfKey(tmp_c.ID)).Group = ListView2.Groups(1)
                ListView2.Items(ListView2.Items.IndexOfKey(tmp_c.ID)).SubItems(4).Text = "Отвечает"
                Dim comand As String = "<root>
                                        <role>server</role>
                                        <type>lights_team_ans</type>
                                    </root>"
                _SERVER.Send_to_user_queue(tmp_c, comand)
                comand = "<root>
                                        <role>server</role>
                                        <type>close_auction</type>
                                    </root>"
                _SERVER.Send_to_all_teams_queue(comand)

                Scenario.send_notify_queue("all", ("Отвечает команда #" & tmp_c.GetTeamNumber & " " & tmp_c.GetTeamName).ToString)

                ' This local stavka hides the form field of the same name. It reads the stake back
                ' from the cell written above, so a bid of 400 ends up as 400 in column 6.
                Dim stavka As Integer = 0
                If DataGridView2.SelectedCells.Count > 0 Then
                    stavka = Convert.ToInt16(DataGridView2.SelectedCells(0).Value)
                End If
                ListView2.Items(ListView2.Items.IndexOfKey(tmp_c.ID)).SubItems(6).Text = stavka
                If _SERVER.isStarted Then
                    Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_answering_team</type>
                                        <content>
                                            <team>" & tmp_c.GetTeamNumber.ToString & "</team>
                                        </content>
                                    </root>"
                    _SERVER.Send_to_all_spirits_queue(spiritmes)
                End If

                ' As with a manually chosen team, the list is locked and the question screen is
                ' rendered with 1 as its second argument.
                ListView2.Enabled = False
                XML2render("question", 1)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ToolStripButton16_Click(sender As Object, e As EventArgs) Handles ToolStripButton16.Click
        Dim tmp_c As Class_Server.handleClinet = Nothing
        Dim i As DictionaryEntry
        Dim hs As Hashtable = _SERVER.User_List
        ' Every team client gets its bonus counter set to 0 and a queued message to close its
        ' bonus panel. The spirit notice is added only when the server is running, and one
        ' execute_queue sends it all.
        For Each i In hs
            tmp_c = CType(i.Value, Class_Server.handleClinet)
            If tmp_c.GetClientRole.ToString = "team" Then
                tmp_c.bonus_counter = 0 'Close bonus
                _SERVER.Send_to_user_queue(tmp_c, "<root><role>server</role><type>close_bonus_panel</type></root>")

            End If

        Next
        If _SERVER.isStarted Then
            Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_bonus_killed</type>
                                    </root>"
            _SERVER.Send_to_all_spirits_queue(spiritmes)
        End If

        _SERVER.execute_queue()

    End Sub

End Class
