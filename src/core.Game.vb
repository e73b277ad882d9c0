Imports System.Xml
Partial Public Class core
    Inherits System.Windows.Forms.Form

    Public destination As String = "" ' destination to send message
    Public Spiritsdelay As Integer = 0 ' delay in sleep in sec
    ''' <summary>
    ''' Set to True by activate_question and to False by disactivate_question, this marks whether a
    ''' question is open.
    ''' </summary>
    Public question_active_now = False ' true/false
    Public psku_active = False 'state of rabbit
    ''' <summary>
    ''' Any value other than 0 counts as True when tested as a condition. See the blitz branch of
    ''' activate_question.
    ''' </summary>
    Public team_answering_activity = -1 'if >-1 then rabbit is sleeping
    Public cp As New portclass("")

    'GLOBAL VARIABLES------------------
    Public u_id = ""
    ''' <summary>
    ''' The u_ fields start empty and are filled only when doAuth_NEW gets an OK reply.
    ''' </summary>
    Public u_name = ""
    Public u_mail = ""
    Public u_dmipid = ""
    Public u_group = ""
    Public mainhost = "quiz-server.example"
    Public apikey = ""
    Public isAuth = False
    Public isMyGames = False,isGame =False,isFreeAnswer=False
    ''' <summary>
    ''' While connected_game_id stays 0, getGameTasks_NEW makes no request.
    ''' </summary>
    Public connected_game_id = 0, connected_project_name = "", connected_game_name = "", connected_game_info = ""
    ''' <summary>
    ''' disactivate_question compares this value with each team client's team number as strings to
    ''' choose which team gets the answer-accepted light.
    ''' </summary>
    Public lastanswered = 0
    ''' <summary>
    ''' disactivate_question resets stavka to 0 and stavka_maker to -1, along with every team
    ''' client's own stavka.
    ''' </summary>
    Public stavka = 0,stavka_maker = -1
    ''' <summary>
    ''' teamname(99) gives a 100-element array indexed 0 to 99.
    ''' </summary>
    Public teamname(99) As String,gamedir As String = ""

    Public questionarray As ListBox = New ListBox 'массив для дополнительных сообщений чтеца
    Public isgamestarted As Boolean = False

    ''' <summary>
    ''' A CSS block kept as a VB string literal, where doubled quotes stand for the quote marks
    ''' inside the type attribute.
    ''' </summary>
    Public stylesheet As String = "
<style type=""text/css"">
    .seen{background: #E7E7E7 !important;} 
    .teamscorescore{height: 25px;text-align: left;padding: 2px 5px;background: #BDBDBD;color: #000;font-family: sans-serif;font-size: 0.8em;font-weight: bold;width:50%;float:left;} 
    .teamscorename{height: 25px;text-align: right;padding: 2px 5px;background: #3A3A3A;color: #fff;font-family: sans-serif;font-size: 0.8em;width:50%;float:left;} 
    .teamscorehandler{height: 25px;text-align: right;padding: 2px 5px;background: #3A3A3A;color: #fff;font-family: sans-serif;font-size: 0.8em;width:25%;float:left;} 
    .roundname{font-size: 2em;display: block;padding: 10px 5px;font-weight: bold;font-family: sans-serif;} 
    .menutable{width: 100%;} 
    .themetitle{width: 180px;height: 55px;text-align: right;padding: 5px 10px;background: #166C0D;color: #fff;font-family: sans-serif;}
    .menucost{display: inline-block;background: #1FB008;height: 25px;width: 55px;text-align: center;border: 0px;padding: 0px;margin: 0px;color: #fff;font-weight: bold;font-size: 1.5em;padding-top: 15px;padding-bottom: 15px;} 
    .menuanswer{display: block;background: #1FB008;height: 25px;text-align: left;border: 0px;padding: 0px;margin: 0px;color: #fff;font-size: 1em;padding-top: 15px;padding-bottom: 15px;} 
    .q_title{font-size: 1.5em;font-family: sans-serif;background: #00801F;color: #fff;padding: 10px;} 
    .q_text{font-family: sans-serif;font-size: 1.6em;}
    .armageddon{background:#8a0000;}
</style>"

    Public question2 As String = "", answer2 As String = ""
    Public question3 As String = "", answer3 As String = ""

    'variables for db usage
    Public games As New DataTable
    Public rounds As New DataTable
    Public game_topics As New DataTable

    'variables for server 

    ' новый, единственный правильный способ работать со сценарием
    Public Spirit As New voice
    Public Scenario As New scenario
    ''' <summary>
    ''' Runs Scenario.command_action on the form's UI thread through a synchronous Invoke, handing
    ''' on the raw XML string and the optional sending client. Nothing runs when the form has no
    ''' window handle yet, so a message that arrives before the form is shown is dropped. Any
    ''' exception, including one thrown inside command_action, is caught and passed to
    ''' CLIENT_msg_Invoke as its message text.
    ''' </summary>
    Public Sub scenario_invoke(ByVal xml As String, Optional ByVal cli As Class_Server.handleClinet = Nothing)
        Try
            ' Control.Invoke throws when no window handle exists, so this check keeps early or
            ' late calls from failing.
            If Me.IsHandleCreated Then
                Me.Invoke(New Class_Server.StatusInvoker3(AddressOf Scenario.command_action), xml, cli)
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as scenario_invoke, but passes an already parsed XDocument to
    ''' Scenario.client_scenario.
    ''' </summary>
    Public Sub client_scenario_invoke(tst As XDocument, Optional cli As Class_Server.handleClinet = Nothing)
        Try
            If Me.IsHandleCreated Then
                Me.Invoke(New Class_Server.StatusInvoker5(AddressOf Scenario.client_scenario), tst, cli)
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as client_scenario_invoke, but sends the document to
    ''' Scenario.Spirit_scenario instead.
    ''' </summary>
    Public Sub spirit_scenario_invoke(tst As XDocument, Optional cli As Class_Server.handleClinet = Nothing)
        Try
            If Me.IsHandleCreated Then
                Me.Invoke(New Class_Server.StatusInvoker5(AddressOf Scenario.Spirit_scenario), tst, cli)
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns "ok" when the API replies with status OK, and otherwise returns a human-readable
    ''' error string, so callers must compare against "ok" rather than test for success. On OK it
    ''' copies id, name, email, dmipid and group from root/user into the u_ fields, one field at a
    ''' time. If a later element is missing, .Value on Nothing throws, the fields assigned before it
    ''' keep their new values, and the catch returns the failure text with ex.Message.
    ''' </summary>
    Public Function doAuth_NEW(key)
        Dim exitcode As String
        Try
            ' The token is put into the query string as it is, with no URL encoding, and
            ' XDocument.Load fetches and parses it in one step. A network failure or malformed XML
            ' lands in the catch.
            api_auth = XDocument.Load("https://" & mainhost & "/api.php?get=auth&token=" & key.ToString)
            If api_auth.Element("root").Element("status") = "OK" Then
                u_id = api_auth.Element("root").Element("user").Element("id").Value
                u_name = api_auth.Element("root").Element("user").Element("name").Value
                u_mail = api_auth.Element("root").Element("user").Element("email").Value
                u_dmipid = api_auth.Element("root").Element("user").Element("dmipid").Value
                u_group = api_auth.Element("root").Element("user").Element("group").Value
                exitcode = "ok"
            Else
                exitcode = "Ошибка доступа, возможно, ключ доступа введён с ошибкой."
            End If


        Catch ex As Exception
            exitcode = "Запрос авторизации не выполнен. Что-то пошло не так. " & ex.Message
        End Try
        Return exitcode
    End Function

    ''' <summary>
    ''' Only the status element is checked here. The loaded document stays in api_myGames, and the
    ''' function returns "ok" or an error string in the same way as doAuth_NEW.
    ''' </summary>
    Public Function doMyGames_NEW(key)
        Dim exitcode As String
        Try
            api_myGames = XDocument.Load("https://" & mainhost & "/api.php?get=myGames&token=" & key)
            If api_myGames.Element("root").Element("status") = "OK" Then
                exitcode = "ok"
            Else
                exitcode = "Ошибка доступа, возможно, ключ доступа введён с ошибкой."
            End If
        Catch ex As Exception
            exitcode = "Запрос получения игр не выполнен. Что-то пошло не так. " & ex.Message
        End Try
        Return exitcode
    End Function

    ''' <summary>
    ''' Gives three different failure texts: no game id, a status of ERROR (the game has no rounds
    ''' or tasks), and any other non-OK status (treated as an authorization problem). Exceptions add
    ''' ex.Message to a fourth text.
    ''' </summary>
    Public Function getGameTasks_NEW(key)
        Dim exitcode As String
        ' connected_game_id is used as a Boolean, so 0 (the initial value) skips the request
        ' entirely, while any nonzero id, even a negative one, goes ahead.
        If connected_game_id Then
            Try
                api_gamestasks = XDocument.Load("https://" & mainhost & "/api.php?get=gamestasks&id=" & connected_game_id.ToString & "&token=" & key.ToString)
                If api_gamestasks.Element("root").Element("status") = "OK" Then

                    exitcode = "ok"

                ElseIf api_gamestasks.Element("root").Element("status") = "ERROR" Then
                    exitcode = "Выбранная игра не содержит раундов и/или заданий для них"
                Else
                    exitcode = "Не удалось получить данные, вероятно, проблема в авторизации"
                End If
            Catch ex As Exception
                exitcode = "Запрос получения заданий не выполнен. Что-то пошло не так. " & ex.Message
            End Try
        Else
            exitcode = "Не получен идентификатор игры для загрузки заданий."
        End If
        Return exitcode
    End Function
    ''' <summary>
    ''' Switches the form into question mode: it locks the round, grid and open controls, enables
    ''' the answer and team controls, builds the question page, and then tells every spirit client
    ''' to prepare. Label2's text selects the say_prepare value: cat_in_the_bag -1, auction -2,
    ''' armageddon -3, blitz -4, blind -5, any other text 0. The spirit messages go out only while
    ''' _SERVER.isStarted; the button states change either way.
    ''' </summary>
    Public Sub activate_question()
        question_active_now = True
        DataGridView2.Enabled = False
        activeround.Enabled = False
        end_round_button.Enabled = False
        Team_Activate_Button.Enabled = True
        q_open_button.Enabled = False
        Accept_team_answer_button.Enabled = True
        decline_team_answer_button.Enabled = True
        q_deactivate_button.Enabled = True
        ansbutton.Enabled = True
        ' The same Label2 text serves as the page type for createQUESTIONpage and as the key for
        ' the branch below, so both must agree on the type names.
        createQUESTIONpage(Label2.Text.ToString)

        If Label2.Text.ToString = "cat_in_the_bag" Then
            If _SERVER.isStarted Then
                Dim send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>-1</value>
                                        </content>
                                    </root>"

                ' Each branch queues the message to all spirits and then calls execute_queue right
                ' away, keeping the two calls in the same order.
                _SERVER.Send_to_all_spirits_queue(send_xml_message)
                _SERVER.execute_queue()
            End If
        ElseIf Label2.Text.ToString = "auction" Then
            If _SERVER.isStarted Then
                Dim send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>-2</value>
                                        </content>
                                    </root>"

                _SERVER.Send_to_all_spirits_queue(send_xml_message)
                _SERVER.execute_queue()
            End If
        ElseIf Label2.Text.ToString = "armageddon" Then
            If _SERVER.isStarted Then
                Dim send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>-3</value>
                                        </content>
                                    </root>"

                _SERVER.Send_to_all_spirits_queue(send_xml_message)
                _SERVER.execute_queue()
            End If
        ElseIf Label2.Text.ToString = "blitz" Then
            If _SERVER.isStarted Then
                Dim activegridindex As Integer = 0
                If DataGridView2.SelectedCells.Count > 0 Then
                    activegridindex = Convert.ToInt16(DataGridView2.SelectedCells(0).Value)
                End If

                ' team_answering_activity is tested as a Boolean, so the initial -1 counts as True
                ' and only 0 counts as False. With -1 and a selected team row, the list and the
                ' activate button are locked and the value becomes 0, so later blitz activations
                ' skip this block until something sets it nonzero again.
                If team_answering_activity Then
                    If ListView2.SelectedItems.Count > 0 Then
                        ListView2.Enabled = False
                        Team_Activate_Button.Enabled = False
                        team_answering_activity = 0
                    End If
                End If

                Dim send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>-4</value>
                                        </content>
                                    </root>"

                _SERVER.Send_to_all_spirits_queue(send_xml_message)
                _SERVER.execute_queue()
            End If
        ElseIf Label2.Text.ToString = "blind" Then
            If _SERVER.isStarted Then
                Dim send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>-5</value>
                                        </content>
                                    </root>"

                _SERVER.Send_to_all_spirits_queue(send_xml_message)
                _SERVER.execute_queue()
            End If
        Else 'starts for general question
            If _SERVER.isStarted Then
                Dim send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>0</value>
                                        </content>
                                    </root>"


                _SERVER.Send_to_all_spirits_queue(send_xml_message)
                _SERVER.execute_queue()


            End If
        End If


    End Sub
    ''' <summary>
    ''' Ends the current question. It clears every team client's stavka and the form's bet state,
    ''' sends light commands to team clients, counts down column 3 of each team row, restores the
    ''' round-navigation buttons, and re-renders the menu. It mirrors the button states set by
    ''' activate_question.
    ''' </summary>
    Public Sub disactivate_question()
        question_active_now = False

        Dim us As DictionaryEntry
        Dim uslst = _SERVER.User_List
        For Each us In uslst
            Dim client = DirectCast(us.Value, Class_Server.handleClinet)

            If client.GetClientRole.ToString = "team" Then

                client.stavka = 0
            End If
        Next

        EndAuct_btn.Enabled = False
        stavka = 0
        stavka_maker = -1


        ' The light messages sit inside the row loop, so they are queued once per ListView2 row.
        ' With 3 rows, each team client gets three copies. The team whose number equals
        ' lastanswered gets lights_ans_ok and every other team gets off_the_lights.
        For Each itm In ListView2.Items
            Try
                For Each us In uslst
                    Dim client = DirectCast(us.Value, Class_Server.handleClinet)
                    If client.GetClientRole.ToString = "team" Then
                        Dim messagetext = ""

                        If client.GetTeamNumber.ToString = lastanswered.ToString Then

                            messagetext = "<root><role>server</role><type>lights_ans_ok</type></root>"
                            _SERVER.Send_to_user_queue(client, messagetext)

                        Else
                            messagetext = "<root><role>server</role><type>off_the_lights</type></root>"
                            _SERVER.Send_to_user_queue(client, messagetext)
                        End If


                    End If
                Next
            Catch ex As Exception
                CLIENT_msg(ex.Message)
            End Try
            ' Column 3 holds a countdown as text, and VB converts it for the comparison and the
            ' subtraction. Starting from "2", it becomes 1, which is not "0", so only the team
            ' whose number matches column 0 of that row gets lights_team_falstart. On the next
            ' call it becomes 0, and SetTeamFalstart(False) then runs on every team client, not
            ' only that row's team.
            If itm.SubItems(3).Text > 0 Then
                itm.SubItems(3).Text -= 1
                Try
                    For Each us In uslst
                        Dim client = DirectCast(us.Value, Class_Server.handleClinet)
                        If client.GetClientRole.ToString = "team" Then
                            Dim messagetext = ""

                            If itm.SubItems(3).Text = "0" Then
                                client.SetTeamFalstart(False)
                            Else
                                If client.GetTeamNumber.ToString = itm.SubItems(0).Text Then
                                    messagetext = "<root><role>server</role><type>lights_team_falstart</type></root>"
                                    _SERVER.Send_to_user_queue(client, messagetext)
                                End If
                            End If

                        End If
                    Next
                Catch ex As Exception
                    CLIENT_msg(ex.Message)
                End Try
            End If
        Next

        DataGridView2.Enabled = True
        activeround.Enabled = True
        end_round_button.Enabled = True
        Team_Activate_Button.Enabled = False
        q_open_button.Enabled = True
        Accept_team_answer_button.Enabled = False
        decline_team_answer_button.Enabled = False
        q_deactivate_button.Enabled = False
        ansbutton.Enabled = False
        ' Sent last, after the controls are re-enabled, to show the "menu" view with argument 0.
        XML2render("menu", 0)


    End Sub

    ''' <summary>
    ''' Moves each item found in group 1 back to group 0. It sets column 4 to the waiting text and
    ''' clears columns 5 and 6, then re-enables the list, which activate_question's blitz branch may
    ''' have disabled.
    ''' </summary>
    Public Sub deactivate_all_teams()
        For Each itm In ListView2.Items
            ' IndexOfKey looks the item up by its Name within group 1 and returns -1 when it is
            ' absent. Items outside group 1 are left as they are.
            If Not ListView2.Groups(1).Items.IndexOfKey(itm.name) < 0 Then
                itm.SubItems(4).Text = "Ожидание"
                itm.SubItems(5).Text = ""
                itm.SubItems(6).Text = ""
                itm.Group = ListView2.Groups(0)
            End If
        Next
        ListView2.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds a spoken results sequence for spirit clients, but only while the game is started and
    ''' the server is running. It queues say_listen_results, and then for each connected client that
    ''' has a row in ListView2 it queues say_team with its team number, a 380 wait, say_digit with
    ''' column 2 of that row, and a 1000 wait. Unlike activate_question, it never calls
    ''' execute_queue.
    ''' </summary>
    Public Sub result_compile()
        If isgamestarted And _SERVER.isStarted Then
            Try
                Dim us As DictionaryEntry
                Dim uslst = _SERVER.User_List
                Dim send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_listen_results</type>
                                    </root>"

                _SERVER.Send_to_all_spirits_queue(send_xml_message)

                For Each us In uslst
                    Dim client = DirectCast(us.Value, Class_Server.handleClinet)

                    ' Rows are keyed by the client ID as a string, so connected clients without a
                    ' row, such as spirits, are skipped. The order in which teams are announced
                    ' follows the order in which User_List is enumerated.
                    If ListView2.Items.IndexOfKey(client.ID.ToString) > -1 Then
                        send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_team</type>
                                        <content>
                                            <team>" & client.GetTeamNumber.ToString & "</team>
                                        </content>
                                    </root>"

                        _SERVER.Send_to_all_spirits_queue(send_xml_message)
                        send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>wait</type>
                                        <content>
                                            <value>380</value>
                                        </content>
                                    </root>"
                        _SERVER.Send_to_all_spirits_queue(send_xml_message)

                        send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>say_digit</type>
                                        <content>
                                            <digit>" & ListView2.Items(ListView2.Items.IndexOfKey(client.ID.ToString)).SubItems(2).Text & "</digit>
                                        </content>
                                    </root>"
                        _SERVER.Send_to_all_spirits_queue(send_xml_message)

                        send_xml_message = "<root>
                                        <role>spirit</role>
                                        <type>wait</type>
                                        <content>
                                            <value>1000</value>
                                        </content>
                                    </root>"
                        _SERVER.Send_to_all_spirits_queue(send_xml_message)
                    End If

                Next

            Catch ex As Exception
                CLIENT_msg(ex.Message)
            End Try
        End If
    End Sub

End Class
