''' <summary>
''' Routes XML messages of the form root/role/type/content for a quiz game and applies each one to
''' shared state on core and client_window. command_action parses the text and branches on role.
''' Client messages go to client_scenario, which updates team rows in core's ListViews, changes
''' fields such as team_answering_activity and queues replies through Send_to_user_queue and
''' Send_to_all_spirits_queue; core._SERVER.execute_queue is then called once the handler returns.
''' Spirit messages go to Spirit_scenario, which maps each type onto a voice method. Server and psku
''' messages change client_window panels, show balloon notices or write command lines to
''' core.cp.port1.
''' </summary>
Public Class scenario
    ''' <summary>
    ''' Builds one server_notify message and queues it for every connected client whose role is
    ''' "team"; spirits and other roles get nothing. msg is escaped, so "A&lt;B" is sent as
    ''' "A&amp;lt;B". The Try covers the whole loop, so an exception from one client ends the loop
    ''' and is discarded, and the clients after it are skipped.
    ''' </summary>
    Public Sub send_notify_queue(trgt As String, msg As String)
        Try
            For Each DE As DictionaryEntry In core._SERVER.User_List
                Dim cLI As Class_Server.handleClinet = DE.Value
                ' The text does not depend on the client, so each team receives identical content.
                ' A Nothing msg makes msg.ToString throw, which the outer Catch absorbs before
                ' anything is sent.
                Dim TEXT As String = "<root><role>server</role><type>server_notify</type><content>" + System.Security.SecurityElement.Escape(msg.ToString) + "</content></root>"
                If cLI.GetClientRole.ToString = "team" Then
                    core._SERVER.Send_to_user_queue(cLI, TEXT)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Queues off_the_lights to every team client. With the default empty msg no team is skipped.
    ''' With "Not_banned", teams whose false-start flag is set keep their state; that flag is set by
    ''' the false-start branch of client_scenario.
    ''' </summary>
    Public Sub off_all_lights_queue(Optional msg As String = "")
        Try
            For Each DE As DictionaryEntry In core._SERVER.User_List
                Dim cLI As Class_Server.handleClinet = DE.Value
                ' VB's And evaluates both operands, so GetTeamFalstart is called on every entry,
                ' including non-team roles. The role filter below still decides who is actually
                ' sent the message.
                If (msg = "Not_banned") And (cLI.GetTeamFalstart) Then Continue For
                Dim TEXT As String = "<root><role>server</role><type>off_the_lights</type></root>"
                If cLI.GetClientRole.ToString = "team" Then
                    core._SERVER.Send_to_user_queue(cLI, TEXT)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles one parsed client message by testing root/type against each known value in turn; an
    ''' unknown type does nothing. Most branches dereference cli, so callers must pass the sending
    ''' client. The cat_ready and game_content branches are the only ones that do not use it.
    ''' Exceptions from branches without their own Try reach command_action's handler, which reports
    ''' them through CLIENT_msg.
    ''' </summary>
    Public Sub client_scenario(tst As XDocument, Optional cli As Class_Server.handleClinet = Nothing)
        If tst.Element("root").Element("type").Value.ToString = "clientconnect" Then
            Try
                ' Each value is stored on cli and then copied into the ListView1 row keyed by
                ' cli.ID: role to sub-item 4, name to 3 and team number to 5. If the row is
                ' missing, IndexOfKey returns -1 and the indexer throws. The Catch then reports
                ' the error, and any values already stored on cli stay set.
                cli.SetClientRole(tst.Element("root").Element("content").Element("role").Value.ToString)
                core.ListView1.Items(core.ListView1.Items.IndexOfKey(cli.ID)).SubItems(4).Text = cli.GetClientRole
                cli.SetTeamName(tst.Element("root").Element("content").Element("name").Value.ToString)
                core.ListView1.Items(core.ListView1.Items.IndexOfKey(cli.ID)).SubItems(3).Text = cli.GetTeamName
                ' Convert.ToInt32 throws on non-numeric text such as "three". By then role and
                ' name are already set, and the confirmation below is not sent.
                cli.SetTeamNumber(Convert.ToInt32(tst.Element("root").Element("content").Element("team").Value))
                core.ListView1.Items(core.ListView1.Items.IndexOfKey(cli.ID)).SubItems(5).Text = cli.GetTeamNumber
                ' The confirmation echoes the values as stored on cli rather than the raw request.
                ' The name and role are escaped; the team number is an integer and needs no
                ' escaping.
                Dim TEXT As String = "<root>
                                        <role>server</role>
                                        <type>connect_confirmation</type>
                                        <content>
                                            <name>" + System.Security.SecurityElement.Escape(cli.GetTeamName) + "</name>
                                            <role>" + System.Security.SecurityElement.Escape(cli.GetClientRole) + "</role>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                core._SERVER.Send_to_user_queue(cli, TEXT)
                Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_team</type>
                                        <content>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                ' Every spirit client is told the team number of the newly connected team.
                core._SERVER.Send_to_all_spirits_queue(spiritmes)
            Catch ex As Exception
                core.CLIENT_msg(ex.Message)
            End Try
        ElseIf tst.Element("root").Element("type").Value.ToString = "team_answer" Then
            ' A press is accepted only while team_answering_activity is 1 and the round is not a
            ' free-answer round. The else branch runs for every other combination and handles a
            ' press that arrives too early.
            If (core.team_answering_activity = 1) And (core.isFreeAnswer = False) Then
                Try
                    If core.ListView2.Items.IndexOfKey(cli.ID) > -1 Then

                        ' Sub-item 3 holds 0 for a team that is allowed to answer. The false-start
                        ' branch below sets it to 1, so a penalised team's presses are ignored
                        ' here. Non-numeric text makes ToInt32 throw into the silent Catch.
                        If (Convert.ToInt32(core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(3).Text) = 0) Then

                            ' Cleared before anything is queued. The first accepted press
                            ' therefore locks out every later team_answer, which now fails the
                            ' test above.
                            core.team_answering_activity = 0

                            ' Moving the row into Groups(1) marks it as the answering team. The
                            ' bonus branches read Groups(1).Items(0) to decide which team may use
                            ' a bonus.
                            core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).Group = core.ListView2.Groups(1)
                            core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(4).Text = "Отвечает"

                            Dim TEXT As String = "<root>
                                        <role>server</role>
                                        <type>lights_team_ans</type>
                                    </root>"
                            core._SERVER.Send_to_user_queue(cli, TEXT)

                            Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_answering_team</type>
                                        <content>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                            core._SERVER.Send_to_all_spirits_queue(spiritmes)

                            Me.send_notify_queue("all", ("Отвечает команда #" & cli.GetTeamNumber & " " + cli.GetTeamName).ToString)

                            Dim index As Integer = 0
                            ' The value of the first selected cell in DataGridView2 is recorded on
                            ' the team row. Convert.ToInt16 throws for values outside
                            ' -32768..32767 or for non-numeric text. The empty Catch then leaves
                            ' the earlier steps in place, but sub-item 6 is not written and
                            ' ListView2 stays enabled.
                            index = Convert.ToInt16(core.DataGridView2.SelectedCells(0).Value)
                            core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(6).Text = index
                            ' Disabling ListView2 freezes the team list while one team answers.
                            core.ListView2.Enabled = False
                        End If
                    End If
                Catch ex As Exception

                End Try
            Else
                ' This is a false start: a press while activity is not 1, no question is active
                ' and the round is not free-answer. A press while a question is active but
                ' answering is closed does nothing here.
                If (core.question_active_now = False) And (core.isFreeAnswer = False) Then
                    If core.ListView2.Items.IndexOfKey(cli.ID) > -1 Then
                        ' The Text is compared with the number 0 through VB's implicit conversion.
                        ' Writing 1 means each team is penalised at most once until sub-item 3 is
                        ' reset; a second early press finds 1 and is ignored.
                        If core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(3).Text = 0 Then
                            core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(3).Text = 1
                            Dim TEXT As String = "<root>
                                        <role>server</role>
                                        <type>lights_team_falstart</type>
                                    </root>"
                            ' The flag is what off_all_lights_queue("Not_banned") checks, so this
                            ' team is skipped by that call. Unlike the accepted-press branch, no
                            ' Try surrounds this code, so a failure goes up to command_action.
                            cli.SetTeamFalstart(True)
                            core._SERVER.Send_to_user_queue(cli, TEXT)
                            Me.send_notify_queue("all", ("Команда #" & cli.GetTeamNumber & " " + cli.GetTeamName + " оштрафована на 1 вопрос за фальстарт!").ToString)
                            Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_team_banned</type>
                                        <content>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                            core._SERVER.Send_to_all_spirits_queue(spiritmes)
                        End If
                    End If
                End If
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "cat_ready" Then
            Try
                Dim team_found As Boolean = False
                Dim tCLI As Class_Server.handleClinet = Nothing
                For Each DE As DictionaryEntry In core._SERVER.User_List
                    tCLI = DE.Value
                    If tCLI.GetClientRole.ToString = "team" Then
                        If tst.Element("root").Element("content").Value.ToString = tCLI.GetTeamNumber.ToString + " - " + tCLI.GetTeamName Then
                            team_found = True
                            Exit For
                        Else
                            team_found = False
                        End If
                    End If
                Next
                ' Label4 is set to "1" whether or not a team matched.
                core.Label4.Text = "1"

                ' And evaluates both operands, so with an empty User_List tCLI is Nothing and
                ' tCLI.ID throws. The empty Catch then ends the branch with only Label4 changed.
                ' Unlike team_answer, sub-item 3 is not checked, so the chosen team becomes the
                ' answerer even if it had a false start.
                If team_found And (core.ListView2.Items.IndexOfKey(tCLI.ID) > -1) Then
                    ' All teams are deactivated first and activity is set to 0. A team_answer
                    ' press arriving later is then treated as closed.
                    core.deactivate_all_teams()
                    core.team_answering_activity = 0
                    core.ListView2.Items(core.ListView2.Items.IndexOfKey(tCLI.ID)).Group = core.ListView2.Groups(1)
                    core.ListView2.Items(core.ListView2.Items.IndexOfKey(tCLI.ID)).SubItems(4).Text = "Отвечает"

                    Dim TEXT As String = "<root>
                                        <role>server</role>
                                        <type>lights_team_ans</type>
                                    </root>"
                    core._SERVER.Send_to_user_queue(tCLI, TEXT)
                    Me.send_notify_queue("all", ("Отвечает команда #" & tCLI.GetTeamNumber & " " + tCLI.GetTeamName).ToString)

                    Dim index As Integer = 0
                    ' The same Int16 conversion as in team_answer applies. If it throws, the
                    ' spirit message, the ListView2 lock and XML2render below are all skipped.
                    index = Convert.ToInt16(core.DataGridView2.SelectedCells(0).Value)
                    core.ListView2.Items(core.ListView2.Items.IndexOfKey(tCLI.ID)).SubItems(6).Text = index


                    Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_answering_team</type>
                                        <content>
                                            <team>" + tCLI.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                    core._SERVER.Send_to_all_spirits_queue(spiritmes)
                    core.ListView2.Enabled = False
                    ' Rendering of the question view happens last, after the answering team is
                    ' fixed and the list is disabled.
                    core.XML2render("question", 1)
                End If
            Catch ex As Exception

            End Try
        ElseIf tst.Element("root").Element("type").Value.ToString = "auction_ready" Then
            Dim bid_rejected As Boolean = False
            ' A bid passes the first test only if it is above the sender's own cli.stavka and no
            ' more than cli.kopilka. Example: stavka 100, kopilka 500, bid 300 passes; bid 600
            ' fails. Non-numeric content throws into command_action's handler, because this branch
            ' has no Try.
            If (Convert.ToInt32(tst.Element("root").Element("content").Value) > cli.stavka) And (cli.kopilka >= Convert.ToInt32(tst.Element("root").Element("content").Value)) Then
                ' Stored before the comparison with other teams, so cli.stavka keeps the new value
                ' even when the loop below sets bid_rejected.
                cli.stavka = Convert.ToInt32(tst.Element("root").Element("content").Value)

                Dim CLL As Class_Server.handleClinet = Nothing

                For Each DE As DictionaryEntry In core._SERVER.User_List
                    CLL = DE.Value
                    ' Other teams are compared by team number, not by client. A rival at or above
                    ' the new value rejects the bid: with the bid 300, a rival at 300 rejects it
                    ' and a rival at 250 does not.
                    If (CLL.GetClientRole.ToString = "team") And (Not (CLL.GetTeamNumber = cli.GetTeamNumber)) Then
                        If CLL.stavka >= cli.stavka Then
                            bid_rejected = True
                            Exit For
                        End If
                    End If
                Next

            Else
                bid_rejected = True
            End If

            If Not (bid_rejected) Then
                ' Only an accepted bid becomes the game-wide core.stavka, with stavka_maker set to
                ' the bidder's team number. The spirits and every team are then told the new
                ' value.
                core.stavka = Convert.ToInt32(tst.Element("root").Element("content").Value)
                core.stavka_maker = cli.GetTeamNumber

                Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_make_stavka</type>
                                        <content>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                            <stavka>" + core.stavka.ToString + "</stavka>
                                        </content>
                                    </root>"
                core._SERVER.Send_to_all_spirits_queue(spiritmes)
                Me.send_notify_queue("all", ("Команда #" + cli.GetTeamNumber.ToString + " " + cli.GetTeamName.ToString + " сделала ставку " & core.stavka))
            End If

        ElseIf tst.Element("root").Element("type").Value.ToString = "bonus_imun" Then
            ' Each bonus branch uses the same gate. No team may be answering, it must not be a
            ' free-answer round, a question must be active and the sender's bonus_counter must be
            ' exactly 1. Groups(1) must also hold at least one row, or Items(0) below would throw.
            If (core.team_answering_activity = 0) And (core.isFreeAnswer = False) And (core.question_active_now = True) And (cli.bonus_counter = 1) And (core.ListView2.Groups(1).Items.Count > 0) Then
                ' Only the team at the head of Groups(1) may use the bonus. Its sub-item 0 is
                ' compared with the sender's team number as text.
                If core.ListView2.Groups(1).Items(0).SubItems(0).Text = cli.GetTeamNumber.ToString Then
                    ' Setting bonus_counter to 0 makes the bonus single-use, because every bonus
                    ' branch requires 1. close_bonus_panel tells the client to hide its bonus
                    ' panel.
                    cli.bonus_counter = 0
                    cli.bonus_imune = True
                    Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_get_imun</type>
                                        <content>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                    core._SERVER.Send_to_all_spirits_queue(spiritmes)
                    core._SERVER.Send_to_user_queue(cli, "<root><role>server</role><type>close_bonus_panel</type></root>")
                    Dim notice As String = "Команда #" + cli.GetTeamNumber.ToString + " " + cli.GetTeamName.ToString + " " + "использовала иммунитет"
                    Me.send_notify_queue("all", notice)
                End If
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "bonus_double" Then
            If (core.team_answering_activity = 0) And (core.isFreeAnswer = False) And (core.question_active_now = True) And (cli.bonus_counter = 1) And (core.ListView2.Groups(1).Items.Count > 0) Then
                If core.ListView2.Groups(1).Items(0).SubItems(0).Text = cli.GetTeamNumber.ToString Then
                    cli.bonus_counter = 0
                    ' The selected question value is doubled, e.g. 200 becomes 400. It is copied
                    ' into sub-item 6 of the answering row, which the answering branches fill from
                    ' the same cell. The notice reports the new value.
                    core.DataGridView2.SelectedCells(0).Value = Convert.ToInt32(core.DataGridView2.SelectedCells(0).Value) * 2
                    core.ListView2.Groups(1).Items(0).SubItems(6).Text = core.DataGridView2.SelectedCells(0).Value.ToString
                    Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_get_bonus_double</type>
                                        <content>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                    core._SERVER.Send_to_all_spirits_queue(spiritmes)
                    core._SERVER.Send_to_user_queue(cli, "<root><role>server</role><type>close_bonus_panel</type></root>")
                    Dim notice As String = "Команда #" + cli.GetTeamNumber.ToString + " " + cli.GetTeamName.ToString + " " + "использовала удвоение стоимости вопроса, теперь вопрос стоит " + core.DataGridView2.SelectedCells(0).Value.ToString
                    Me.send_notify_queue("all", notice)
                End If
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "game_content" Then
            ' The incoming document is reparsed from its text, so core.api_gamestasks holds a
            ' separate copy rather than the message object.
            core.api_gamestasks = XDocument.Parse(tst.ToString)

        ElseIf (tst.Element("root").Element("type").Value.ToString = "bonus_pig") Then
            ' This bonus also needs Label2's text to be "normal", on top of the gate shared with
            ' the other bonus branches.
            If (core.team_answering_activity = 0) And (core.isFreeAnswer = False) And (core.Label2.Text.ToString = "normal") And (core.question_active_now = True) And (cli.bonus_counter = 1) And (core.ListView2.Groups(1).Items.Count > 0) Then
                If core.ListView2.Groups(1).Items(0).SubItems(0).Text = cli.GetTeamNumber.ToString Then
                    cli.bonus_counter = 0
                    Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_get_bonus_pig</type>
                                        <content>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                    core._SERVER.Send_to_all_spirits_queue(spiritmes)
                    core._SERVER.Send_to_user_queue(cli, "<root><role>server</role><type>close_bonus_panel</type></root>")
                    Dim notice As String = "Команда #" + cli.GetTeamNumber.ToString + " " + cli.GetTeamName.ToString + " " + "хочет подложить свинтуса другой команде."
                    Me.send_notify_queue("all", notice)

                    Try
                        ' The outer loop matches every entry with the sender's team number, the
                        ' sender's own entry included. One open_cat_panel message goes to cli for
                        ' each match. The inner loop lists every other team-role client as "number
                        ' - name".
                        For Each DE As DictionaryEntry In core._SERVER.User_List
                            Dim cCLI As Class_Server.handleClinet = DE.Value
                            If cCLI.GetTeamNumber.ToString = cli.GetTeamNumber.ToString Then
                                Dim cl As String = ""
                                For Each WW As DictionaryEntry In core._SERVER.User_List
                                    Dim ccCLI As Class_Server.handleClinet = WW.Value
                                    If (ccCLI.GetClientRole = "team") And Not (cCLI.GetTeamNumber = ccCLI.GetTeamNumber) Then
                                        ' The entry is escaped here, and the client's parser
                                        ' unescapes it when filling ComboBox1. The text the client
                                        ' later returns in cat_ready therefore matches the
                                        ' unescaped form compared in that branch.
                                        cl += "<team>" + System.Security.SecurityElement.Escape(ccCLI.GetTeamNumber.ToString + " - " + ccCLI.GetTeamName) + "</team>"
                                    End If
                                Next

                                core._SERVER.Send_to_user_queue(cli, "<root><role>server</role><type>open_cat_panel</type><content>" + cl + "</content></root>")

                            End If
                        Next

                    Catch ex As Exception
                        ' This box appears on the machine handling the message, not on the client.
                        MsgBox("Клиенты не подключены к игре.")
                    End Try
                End If
            End If


        ElseIf tst.Element("root").Element("type").Value.ToString = "consolemessageforserver" Then
            ' The sender's message is logged on this side, then echoed back to the sender escaped
            ' inside a consolemessageforclient reply that the client shows through CLIENT_msg.
            core.SERVER_msg("Команда " + cli.Number + ": " + tst.Element("root").Element("content").Element("message").Value.ToString)
            Dim TEXT As String = ""
            TEXT = "<root>
                            <role>server</role>
                            <type>consolemessageforclient</type>
                            <content>
                                <message>Доставлено серверу: " + System.Security.SecurityElement.Escape(tst.Element("root").Element("content").Element("message").Value.ToString) + "</message>
                            </content>
                         </root>"
            core._SERVER.Send_to_user_queue(cli, TEXT.ToString)

        ElseIf tst.Element("root").Element("type").Value.ToString = "free_answer" Then
            ' The answer element is required; if it is missing, .Value throws and command_action
            ' reports the error.
            Dim ANSWER As String = tst.Element("root").Element("content").Element("answer").Value.ToString
            Dim answer_cost As Integer = 0
            Try
                ' A missing or non-numeric cost leaves answer_cost at 0. Example: "300" gives 300,
                ' while "abc", "0" or no cost element fall back to the selected DataGridView2
                ' value below.
                answer_cost = Convert.ToInt32(tst.Element("root").Element("content").Element("cost").Value.ToString)
            Catch ex As Exception

            End Try
            ' Unlike team_answer, activity is not reset and isFreeAnswer is not checked. Every
            ' eligible team that sends an answer joins Groups(1), with its answer text in sub-item
            ' 5 and its cost in sub-item 6. Sub-item 3 must still be 0.
            If core.team_answering_activity = 1 Then
                If core.ListView2.Items.IndexOfKey(cli.ID) > -1 Then
                    If Convert.ToInt32(core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(3).Text) = 0 Then

                        core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).Group = core.ListView2.Groups(1)
                        core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(4).Text = "Отвечает"

                        Dim index As Integer = 0
                        If Not answer_cost = 0 Then
                            index = answer_cost
                        Else
                            index = Convert.ToInt16(core.DataGridView2.SelectedCells(0).Value)
                        End If
                        core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(5).Text = ANSWER
                        core.ListView2.Items(core.ListView2.Items.IndexOfKey(cli.ID)).SubItems(6).Text = index

                        Dim spiritmes As String = "<root>
                                        <role>spirit</role>
                                        <type>say_team</type>
                                        <content>
                                            <team>" + cli.GetTeamNumber.ToString + "</team>
                                        </content>
                                    </root>"
                        core._SERVER.Send_to_all_spirits_queue(spiritmes)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new voice object is made on each call, with its delay taken from core.Spiritsdelay. Each
    ''' type calls the matching voice method with text read from content. Types guarded by
    ''' HasElements fall back to -1 (0 for say_prepare) when content has no child elements;
    ''' say_round and wait do nothing then. Unknown types are ignored.
    ''' </summary>
    Public Sub Spirit_scenario(tst As XDocument, Optional cli As Class_Server.handleClinet = Nothing)
        Dim voice As New voice
        voice.voice_delay = core.Spiritsdelay
        If tst.Element("root").Element("type").Value.ToString = "say_team" Then
            If tst.Element("root").Element("content").HasElements Then
                voice.say_team(tst.Element("root").Element("content").Element("team").Value.ToString)
            Else : voice.say_team(-1)
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_get_imun" Then
            If tst.Element("root").Element("content").HasElements Then
                voice.say_get_imun(tst.Element("root").Element("content").Element("team").Value.ToString)
            Else : voice.say_get_imun(-1)
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_choise" Then
            If tst.Element("root").Element("content").HasElements Then
                voice.say_choise(tst.Element("root").Element("content").Element("team").Value.ToString)
            Else : voice.say_choise(-1)
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_prepare" Then
            If tst.Element("root").Element("content").HasElements Then
                voice.say_prepare(tst.Element("root").Element("content").Element("value").Value.ToString)
            Else : voice.say_prepare(0)
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_get_bonus_double" Then
            If tst.Element("root").Element("content").HasElements Then
                voice.say_get_bonus_double(tst.Element("root").Element("content").Element("team").Value.ToString)
            Else : voice.say_get_bonus_double(-1)
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_get_bonus_pig" Then
            If tst.Element("root").Element("content").HasElements Then
                voice.say_get_bonus_pig(tst.Element("root").Element("content").Element("team").Value.ToString)
            Else : voice.say_get_bonus_pig(-1)
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_round" Then
            If tst.Element("root").Element("content").HasElements Then
                voice.say_round(tst.Element("root").Element("content").Element("value").Value.ToString)
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_answering_team" Then
            ' This and the following types with arguments read their child elements without a
            ' HasElements check. A missing element throws into command_action's handler.
            voice.say_answering_team(tst.Element("root").Element("content").Element("team").Value.ToString)
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_digit" Then
            voice.say_digit(tst.Element("root").Element("content").Element("digit").Value.ToString, False)
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_team_banned" Then
            voice.say_team_banned(tst.Element("root").Element("content").Element("team").Value.ToString)
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_wrong" Then
            voice.say_wrong()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_bonus_killed" Then
            voice.say_bonus_killed()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_breakfast" Then
            voice.say_breakfast()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_blitzwin" Then
            voice.say_blitzwin()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_deactivate" Then
            voice.say_deactivate()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_stavka_accepted" Then
            voice.say_stavka_accepted()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_bonus_activated" Then
            voice.say_bonus_activated()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_free_answer" Then
            voice.say_free_answer()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_round_ended" Then
            voice.say_round_ended()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_listen_results" Then
            voice.say_listen_results()
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_monetka" Then
            voice.say_monetka()
        ElseIf tst.Element("root").Element("type").Value.ToString = "wait" Then
            If tst.Element("root").Element("content").HasElements Then
                voice.wait(tst.Element("root").Element("content").Element("value").Value.ToString)
            End If
        ElseIf tst.Element("root").Element("type").Value.ToString = "say_make_stavka" Then
            ' Both values come from the say_make_stavka message that client_scenario builds for an
            ' accepted bid.
            voice.say_make_stavka(tst.Element("root").Element("content").Element("team").Value.ToString, tst.Element("root").Element("content").Element("stavka").Value.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Entry point for one received message. Text that is not well-formed XML makes XDocument.Parse
    ''' throw. Like any other exception here, it is shown through CLIENT_msg. Roles other than
    ''' client, spirit, server and psku are ignored.
    ''' </summary>
    Public Sub command_action(xml As String, Optional cli As Class_Server.handleClinet = Nothing)
        Try
            Dim tst As XDocument = XDocument.Parse(xml)
            If tst.Element("root").Element("role").Value.ToString = "client" Then
                Me.client_scenario(tst, cli)
                ' execute_queue runs only after a client message, once all replies for that
                ' message have been queued. The spirit and server branches send nothing through
                ' the queue.
                core._SERVER.execute_queue()
            ElseIf tst.Element("root").Element("role").Value.ToString = "spirit" Then
                Me.Spirit_scenario(tst, cli)
            ElseIf tst.Element("root").Element("role").Value.ToString = "server" Then
                ' The server branch handles messages sent to this program in its client role. A
                ' confirmation for a spirit role changes nothing. Any other role opens
                ' client_window and stores the team, name and role echoed by the server.
                If tst.Element("root").Element("type").Value.ToString = "connect_confirmation" Then
                    If Not (tst.Element("root").Element("content").Element("role").Value.ToString = "spirit") Then
                        client_window.Show()
                        client_window.team = tst.Element("root").Element("content").Element("team").Value.ToString
                        client_window.team_name = tst.Element("root").Element("content").Element("name").Value.ToString
                        client_window.role = tst.Element("root").Element("content").Element("role").Value.ToString
                    End If
                ElseIf tst.Element("root").Element("type").Value.ToString = "server_notify" Then
                    core.NotifyIcon1.BalloonTipText = tst.Element("root").Element("content").Value.ToString
                    ' The notice text is shown in a tray balloon, with 1500 passed as the timeout
                    ' in milliseconds.
                    core.NotifyIcon1.ShowBalloonTip(1500)
                ElseIf tst.Element("root").Element("type").Value.ToString = "newpage" Then
                    client_window.WebBrowser1.DocumentText = tst.Element("root").Element("content").Value.ToString
                    client_window.WebBrowser1.Update()
                    ' Loading a page resets answered to 0 on client_window.
                    client_window.answered = 0
                ElseIf tst.Element("root").Element("type").Value.ToString = "newpage2" Then
                    core.buildpage_new(tst)
                ElseIf tst.Element("root").Element("type").Value.ToString = "consolemessageforclient" Then
                    core.CLIENT_msg(tst.Element("root").Element("content").Element("message").Value.ToString)
                ElseIf tst.Element("root").Element("type").Value.ToString = "lights_team_ans" Then
                    Try
                        ' Each lights type writes one fixed command line to core.cp.port1. Write
                        ' errors are swallowed, so a lights failure never stops message handling.
                        core.cp.port1.Write("1 0 255 0" + vbNewLine)
                    Catch ex As Exception

                    End Try
                ElseIf tst.Element("root").Element("type").Value.ToString = "lights_team_falstart" Then
                    Try
                        core.cp.port1.Write("2 1 200 200 0 255 0 0" + vbNewLine)
                    Catch ex As Exception

                    End Try
                ElseIf tst.Element("root").Element("type").Value.ToString = "lights_ans_ok" Then
                    Try
                        core.cp.port1.Write("5" + vbNewLine)
                    Catch ex As Exception

                    End Try
                ElseIf tst.Element("root").Element("type").Value.ToString = "off_the_lights" Then
                    Try
                        core.cp.port1.Write("0" + vbNewLine)
                    Catch ex As Exception

                    End Try
                ElseIf tst.Element("root").Element("type").Value.ToString = "change_team_mode" Then
                    ' The content text is compared with 0, 1 and 2 through VB's implicit
                    ' conversion. Mode 0 shows only Button1, mode 1 shows Panel1 without Panel2,
                    ' and mode 2 shows both panels. A non-numeric value throws after mode is
                    ' already assigned, and the panels stay unchanged.
                    Dim vvalue As String = tst.Element("root").Element("content").Value.ToString
                    Try
                        client_window.mode = vvalue
                        If vvalue = 0 Then

                            client_window.Panel1.Hide()
                            client_window.Button1.Show()
                        End If
                        If vvalue = 1 Then
                            client_window.Panel1.Show()
                            client_window.Button1.Hide()
                            client_window.Panel2.Hide()
                        End If
                        If vvalue = 2 Then

                            client_window.Panel1.Show()
                            client_window.Button1.Hide()
                            client_window.Panel2.Show()
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf tst.Element("root").Element("type").Value.ToString = "open_cat_panel" Then
                    client_window.Panel3.Show()
                    client_window.Button1.Hide()
                    ' The combo box is cleared first, so only teams from this message are listed.
                    ' The first entry is preselected when the list is not empty, so the panel
                    ' never starts with no choice.
                    client_window.ComboBox1.Items.Clear()
                    client_window.mode = 1
                    For Each xld As XElement In tst.Element("root").Element("content").Elements("team")
                        client_window.ComboBox1.Items.Add(xld.Value.ToString)
                    Next
                    If client_window.ComboBox1.Items.Count > 0 Then
                        client_window.ComboBox1.SelectedIndex = 0
                    End If
                ElseIf tst.Element("root").Element("type").Value.ToString = "open_auction_panel" Then
                    client_window.Panel4.Show()
                    client_window.Button1.Hide()
                    client_window.mode = 1
                ElseIf tst.Element("root").Element("type").Value.ToString = "open_bonus_panel" Then
                    client_window.Panel5.Show()
                ElseIf tst.Element("root").Element("type").Value.ToString = "close_bonus_panel" Then
                    Try
                        client_window.Panel5.Hide()
                    Catch ex As Exception

                    End Try
                ElseIf tst.Element("root").Element("type").Value.ToString = "armageddon" Then
                    ' This is the same layout as change_team_mode 1.
                    client_window.Panel1.Show()
                    client_window.Button1.Hide()
                    client_window.Panel2.Hide()
                    client_window.mode = 1
                ElseIf tst.Element("root").Element("type").Value.ToString = "normal_question" Then
                    ' This returns to the mode-0 layout and hides Panels 1 to 4. Panel5, the bonus
                    ' panel, is left as it was.
                    client_window.Panel1.Hide()
                    client_window.Button1.Show()
                    client_window.Panel2.Hide()
                    client_window.Panel3.Hide()
                    client_window.Panel4.Hide()
                    client_window.mode = 0
                ElseIf tst.Element("root").Element("type").Value.ToString = "close_auction" Then
                    client_window.Panel4.Hide()
                    client_window.Button1.Show()
                    client_window.mode = 0
                End If
            ElseIf tst.Element("root").Element("role").Value.ToString = "psku" Then
                If tst.Element("root").Element("type").Value.ToString = "device_info" Then
                    ' There is no Try here, so a write failure on core.cp.port1 ends up in the
                    ' outer Catch. psku_active has already been set to True by then.
                    core.psku_active = True
                    core.cp.port1.WriteLine("rand" + vbNewLine)
                    core.cp.port1.WriteLine("rand" + vbNewLine)
                End If
            End If
        Catch ex As Exception
            core.CLIENT_msg(ex.Message)
        End Try
    End Sub

End Class
