Partial Public Class core
    Inherits System.Windows.Forms.Form

    'Пересчёт и начисление очков тимам (параметр "+" - добавляются, "-" - отнимаются, "-0" снимается 0б.
    Public Sub accept_teams_costs(Optional acc_mode As String = "+")
        ' Runs once for each item in the second group of ListView2 and uses that row's texts:
        ' SubItems(0) is the team number, SubItems(1) the name, SubItems(2) the running total and
        ' SubItems(6) the cost of the current question. Both numbers are parsed with
        ' Convert.ToInt32, so text that is not an integer throws FormatException. An acc_mode
        ' other than "+", "-" or "-0" leaves every row unchanged.
        For Each current As Object In ListView2.Groups(1).Items
            If acc_mode = "+" Then
                ' The total is written back first, so the notification and kopilka below see the
                ' new value. For example, a total of 10 and a cost of 10 give 20.
                current.SubItems(2).Text = (Convert.ToInt32(current.SubItems(2).Text) + Convert.ToInt32(current.SubItems(6).Text)).ToString
                ' Only connected clients whose role is team and whose number matches the row are
                ' touched. A row with no such client still has its total changed and still gets
                ' the notification, but no kopilka, bonus or lastanswered update.
                For Each d As DictionaryEntry In _SERVER.User_List
                    Dim cli As Class_Server.handleClinet = CType(d.Value, Class_Server.handleClinet)
                    If (cli.GetClientRole = "team") And (cli.GetTeamNumber.ToString = current.SubItems(0).Text) Then
                        If lastanswered.ToString = current.SubItems(0).Text.ToString And cli.bonus_counter = 0 Then
                            cli.bonus_counter = 1
                            ' Spirit stations are told only while the server is started. The
                            ' team's open_bonus_panel message is queued either way.
                            If _SERVER.isStarted Then
                                Dim notify As String = "<root>
                                        <role>spirit</role>
                                        <type>say_bonus_activated</type>
                                    </root>"
                                _SERVER.Send_to_all_spirits_queue(notify)
                            End If

                            _SERVER.Send_to_user_queue(cli, "<root><role>server</role><type>open_bonus_panel</type></root>")
                        End If
                        ' kopilka mirrors the list total for this client. XML2render sends it as
                        ' the team's result.
                        cli.kopilka = Convert.ToInt32(current.SubItems(2).Text)
                        Me.lastanswered = cli.GetTeamNumber
                        Me.lastanswered_ID = cli.ID
                    End If
                Next
                Me.Scenario.send_notify_queue("all", "Команда #" & current.SubItems(0).Text & " " & current.SubItems(1).Text & " верно ответила на вопрос! +" & Convert.ToInt32(current.SubItems(6).Text) & " Б. (Всего: " & current.SubItems(2).Text & " Б.)")
            ElseIf acc_mode = "-" Then
                ' Computed once from the old total, so each matching client writes the same value
                ' rather than subtracting again. For example, 0 minus a cost of 10 gives -10.
                Dim sustr As Integer = Convert.ToInt32(current.SubItems(2).Text) - Convert.ToInt32(current.SubItems(6).Text)
                Dim imune As Boolean = False
                For Each d As DictionaryEntry In _SERVER.User_List
                    Dim cli As Class_Server.handleClinet = CType(d.Value, Class_Server.handleClinet)
                    If (cli.GetClientRole.ToString() = "team") And (cli.GetTeamNumber.ToString = current.SubItems(0).Text.ToString) Then
                        ' Immunity absorbs exactly one wrong answer. The flag is cleared and the
                        ' total stays as it was.
                        If cli.bonus_imune Then
                            cli.bonus_imune = False
                            imune = True
                        Else
                            current.SubItems(2).Text = sustr.ToString
                        End If
                        ' Synced in both branches, so after an immune answer kopilka still equals
                        ' the unchanged total.
                        cli.kopilka = Convert.ToInt32(current.SubItems(2).Text)
                    End If
                Next
                ' The message reports either the cost taken or the rescue by immunity; both show
                ' the current total.
                If imune = False Then
                    Me.Scenario.send_notify_queue("all", "Команда #" & current.SubItems(0).Text & " " & current.SubItems(1).Text & " ошиблась с ответом! -" & Convert.ToInt32(current.SubItems(6).Text) & " Б. (Всего: " & current.SubItems(2).Text & " Б.)")
                Else
                    Me.Scenario.send_notify_queue("all", "Команда #" & current.SubItems(0).Text & " " & current.SubItems(1).Text & " ошиблась с ответом, но её спас иммунитет (Всего: " & current.SubItems(2).Text & " Б.)")
                End If
            ElseIf acc_mode = "-0" Then
                ' "-0" changes no total and no client. It only announces a wrong answer with
                ' nothing charged.
                Me.Scenario.send_notify_queue("all", "Команда #" & current.SubItems(0).Text & " " & current.SubItems(1).Text & " ошиблась с ответом! -0 Б. (Всего: " & current.SubItems(2).Text & " Б.)")
            End If
        Next
    End Sub

    'Формирование стандартного заголовка страницы
    Public Function getHeadInfo(Optional teamname As String = "")
        ' With no round selected the header is empty. Otherwise it is, for example, "Team, Game,
        ' Round 1"; with the default teamname it starts with ", ".
        Dim head As String
        head = ""
        If activeround.SelectedIndex >= 0 Then
            head = teamname & ", " & connected_game_name & ", " & activeround.SelectedItem.ToString()
        End If
        Return head
    End Function

    'Формирование стандартного подвала страницы
    Public Function getFootInfo()
        Dim foot As String
        foot = ""

        ' Takes only clients with the team role whose ID is a key in ListView2. The score comes
        ' from the list's SubItems(2), not from kopilka, and the team name is HTML-encoded.
        For Each d As DictionaryEntry In _SERVER.User_List
            Dim cli As Class_Server.handleClinet = CType(d.Value, Class_Server.handleClinet)
            If cli.GetClientRole = "team" Then
                If ListView2.Items.IndexOfKey(cli.ID) > -1 Then
                    foot = foot & "<div class=""teamscorehandler"">
                                                <div class=""teamscorename"">#" & cli.GetTeamNumber & " " & System.Net.WebUtility.HtmlEncode(cli.GetTeamName.ToString) & "</div>
                                                <div class=""teamscorescore"">" & ListView2.Items.Item(ListView2.Items.IndexOfKey(cli.ID)).SubItems(2).Text.ToString & "</div>
                                            </div>"
                End If
            End If
        Next
        ' The wrapper is added even when no team matched, giving an empty container.
        foot = "<div class=""teamscoreallhandler"">" & foot & "</div>"
        Return foot
    End Function

    'Отправка собранной страницы клиентам
    Public Sub buildpage(ByVal cli As Class_Server.handleClinet)
        Dim html_page As String
        html_page = ""
        ' Wraps the client's own tablo_header, tablo_body and tablo_bottom into one HTML document
        ' (15%/70%/15% bands) inside a CDATA "newpage" message. It is only queued; the caller must
        ' run _SERVER.execute_queue, as createNULLpage does.
        html_page = "<root>
                   <role>server</role>
                   <type>newpage</type>
                   <content>
                        <![CDATA[ <html><head>" & stylesheet & "</head><body><div style=""width:100%;height:15%;"" >" & cli.tablo_header & "</div><div style=""width:100%;height:70%;"" >" & cli.tablo_body & "</div><div style=""width:100%;height:15%;"" >" & cli.tablo_bottom & "</div></body></html> ]]>
                   </content>
              </root>"

        ' Any exception while queueing is swallowed, so a loop over many clients goes on past a
        ' failing one.
        Try
            Me._SERVER.Send_to_user_queue(cli, html_page)
        Catch ex As Exception
        End Try


    End Sub

    'Создание страницы из шаблона
    Public Sub XML2render(type As String, Optional qindex As Integer = 0)
        ' Builds one "newpage2" message that buildpage_new reads back by the same element names.
        ' round is the selected index plus 1, so no selection gives 0. question is the text of
        ' Label23.
        Dim xmlpage As String
        'CONSTRUCT ROOT
        xmlpage = "<root>
	                  <role>server</role>
	                  <type>newpage2</type>
                      <d_type>" & type & "</d_type>
                      <round>" & (Me.activeround.SelectedIndex + 1).ToString & "</round>
                      <question>" & Me.Label23.Text & "</question>
                      <question_index>" & qindex.ToString & "</question_index>
                      <seen_questions>"
        ' Every id in questionarray goes into seen_questions via ToString, with no escaping.
        ' buildpage_new turns this list into the menu.
        For Each i As Object In questionarray.Items
            xmlpage = xmlpage & "     <q_id>" & i.ToString & "</q_id>"
        Next

        'ADD TEAMS
        xmlpage = xmlpage & "   </seen_questions>
                      <teams>"
        ' Unlike getFootInfo, the role is not checked: any client whose ID keys an item in
        ' ListView2 gets a team entry. result is kopilka, and team_cost and team_answer are
        ' SubItems(6) and (5), XML-escaped.
        For Each d As DictionaryEntry In _SERVER.User_List
            Dim cli As Class_Server.handleClinet = CType(d.Value, Class_Server.handleClinet)
            If ListView2.Items.IndexOfKey(cli.ID.ToString) > -1 Then
                xmlpage = xmlpage & "<team><team_number>" & cli.GetTeamNumber.ToString & "</team_number><team_name>" & System.Security.SecurityElement.Escape(cli.GetTeamName.ToString) & "</team_name><result>" & cli.kopilka.ToString & "</result><team_cost>" & System.Security.SecurityElement.Escape(ListView2.Items.Item(ListView2.Items.IndexOfKey(cli.ID.ToString)).SubItems(6).Text) & "</team_cost><team_answer>" & System.Security.SecurityElement.Escape(ListView2.Items.Item(ListView2.Items.IndexOfKey(cli.ID.ToString)).SubItems(5).Text) & "</team_answer></team>"
            End If
        Next

        'CONSTRUCT EOF
        xmlpage = xmlpage & "   </teams>
                   </root>"

        'SEND PAGE

        _SERVER.Send_to_all_teams_queue(xmlpage)
        ' The same message is queued for team, tablo and dictor clients. Nothing leaves until
        ' execute_queue flushes the queues.
        _SERVER.Send_to_all_tablo_queue(xmlpage)
        _SERVER.Send_to_all_dictor_queue(xmlpage)
        _SERVER.execute_queue()
    End Sub

    'Обновление страницы
    Public Sub buildpage_new(page As XDocument)
        ' d_type chooses the body builder. A type not listed below leaves the body empty, but the
        ' header and footer are still drawn.
        Dim ptype As Object = page.Element("root").Element("d_type").Value
        Dim head As Object = ""
        Dim body As Object = ""
        Dim foot As Object = ""
        ' The header comes from this copy's client_window fields, not from the message.
        head = client_window.team_name & " (# " & client_window.team & "), " & Me.connected_game_name
        If ptype = "menu" Then
            Dim q As New ListBox
            For Each qid As XElement In page.Element("root").Element("seen_questions").Elements("q_id")
                q.Items.Add(qid.Value.ToString)
            Next
            ' The seen question ids are copied into a new ListBox for createMENUpage_new. round
            ' must be non-negative integer text, or Convert.ToUInt32 throws.
            body = createMENUpage_new(Convert.ToUInt32(page.Element("root").Element("round").Value), q)
        End If

        If ptype = "question" Then
            ' round, question and question_index are all parsed as UInt32, so the question text
            ' sent from Label23 must be a plain non-negative number here.
            body = createQUESTIONpage_new(Convert.ToUInt32(page.Element("root").Element("round").Value), Convert.ToUInt32(page.Element("root").Element("question").Value), Convert.ToUInt32(page.Element("root").Element("question_index").Value))
        End If

        If ptype = "top" Then
            body = create_top_teams_page_new(page)
        End If

        If ptype = "answers" Then
            body = Me.create_answer_page_new(page)
        End If

        If ptype = "right_answer" Then
            body = Me.create_right_answer_page_new(Convert.ToUInt32(page.Element("root").Element("round").Value), Convert.ToUInt32(page.Element("root").Element("question").Value), Convert.ToUInt32(page.Element("root").Element("question_index").Value))
        End If

        ' The footer is rebuilt from the message's teams, using each team's result (its kopilka on
        ' the host). All three values are HTML-encoded.
        For Each team As XElement In page.Element("root").Element("teams").Elements("team")
            foot = foot & "<div class=""teamscorehandler"">
                                                <div class=""teamscorename"">#" & System.Net.WebUtility.HtmlEncode(team.Element("team_number").Value) & " " & System.Net.WebUtility.HtmlEncode(team.Element("team_name").Value) & "</div>
                                                <div class=""teamscorescore"">" & System.Net.WebUtility.HtmlEncode(team.Element("result").Value) & "</div>
                                            </div>"
        Next

        foot = "<div class=""teamscoreallhandler"">" & foot & "</div>"

        Dim result
        result = "<html><head>" + stylesheet + "</head><body><div style=""width:100%;height:15%;"" >" + head + "</div><div style=""width:100%;height:70%;"" >" + body + "</div><div style=""width:100%;height:15%;"" >" + foot + "</div></body></html>"

        ' Setting DocumentText replaces the whole shown page.
        client_window.WebBrowser1.DocumentText = result.ToString
        client_window.WebBrowser1.Update()
        ' Every new page resets answered to 0, whatever its type.
        client_window.answered = 0
    End Sub

    'Заглушка
    Public Sub createNULLpage()
        ' Every client in User_List gets the same welcome texts, whatever its role. Each page is
        ' queued by buildpage.
        For Each d As DictionaryEntry In _SERVER.User_List
            Dim cli As Class_Server.handleClinet = CType(d.Value, Class_Server.handleClinet)
            cli.tablo_body = "Приветствуем Вас в системе Интеллект+ !"
            cli.tablo_header = "Пожалуйста, дождитесь инструкций от организаторов и ничего не трогайте до этого момента!"
            cli.tablo_bottom = "Система ожидает настройки и активации"
            Me.buildpage(cli)
        Next
        ' A single flush after the loop sends all the queued pages.
        _SERVER.execute_queue()
    End Sub
End Class
