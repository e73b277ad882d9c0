Partial Public Class core
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only while isgamestarted is set. It finds the round by matching
    ''' activeround.SelectedIndex against the position of each round element, then scans again by
    ''' that round's id. For each topic it builds one table row, with one span per task. The
    ''' finished table is given as the body to every connected peer. With no selection
    ''' (SelectedIndex -1) nothing matches: the id stays 0, and an empty table with a blank round
    ''' name is still sent.
    ''' </summary>
    Public Sub createMENUpage()
        Dim active_round_name As String = ""
        Dim tablo_questionlist As String = ""
        If isgamestarted = True Then
            Dim activeround_number As Integer = 0
            If activeround.Items.Count > 0 Then
                ' The counter starts at -1 so that the first round element is position 0, in line
                ' with SelectedIndex. For example, SelectedIndex 2 stops on the third round.
                Dim i As Integer = -1
                For Each rounditem In api_gamestasks.Element("root").Element("rounds").Elements("round")
                    i = i + 1
                    If activeround.SelectedIndex = i Then
                        ' The id text is converted to Integer. Non-numeric text throws out of this
                        ' method, because this loop sits outside the Try. An id of 0 is treated
                        ' the same as no round found.
                        activeround_number = rounditem.Element("id").Value
                        active_round_name = rounditem.Element("name").Value
                        Exit For
                    End If
                Next
                If activeround_number <> 0 Then
                    ' The second pass matches by id, not by position. If two rounds share an id,
                    ' the topics of both are appended to the same table.
                    For Each roundit In api_gamestasks.Element("root").Element("rounds").Elements("round")
                        If roundit.Element("id").Value = activeround_number Then
                            For Each topicit In roundit.Element("topics").Elements("topic")
                                tablo_questionlist = tablo_questionlist & "<tr><td class=""themetitle"">" & topicit.Element("name").Value.ToString & "</td><td class=""questionlist"">"
                                For Each taskitem In topicit.Element("tasks").Elements("task")
                                    Dim questcolor As String = ""
                                    ' questionarray holds task ids as text. Contains compares
                                    ' whole strings, so only an id with identical text marks the
                                    ' task as "seen".
                                    If questionarray.Items.Contains(taskitem.Element("id").Value.ToString) Then
                                        questcolor = "seen"
                                    End If
                                    ' A free_answer of "2" hides the cost and shows "?". Every
                                    ' other value, including a missing-cost case, goes through the
                                    ' cost branch.
                                    If taskitem.Element("free_answer").Value.ToString = "2" Then
                                        tablo_questionlist = tablo_questionlist & "<span class=""menucost " & questcolor & " "">?</span>"
                                    Else
                                        ' The cost is written twice, as an extra CSS class and as
                                        ' the visible text. For example, cost 30 on a seen task
                                        ' gives class "menucost 30 seen " and text 30.
                                        tablo_questionlist = tablo_questionlist & "<span class=""menucost " & taskitem.Element("cost").Value.ToString & " " & questcolor & " "">" & taskitem.Element("cost").Value.ToString & "</span>"
                                    End If
                                Next
                                tablo_questionlist = tablo_questionlist & "</td></tr>"
                            Next
                        End If
                    Next
                End If
            End If
            ' The round name goes in a header div above the table. When no round matched, the
            ' header is empty and the table has no rows.
            tablo_questionlist = "<div class=""roundname"">" & active_round_name & "</div><table class=""menutable"">" & tablo_questionlist & "</table>"
            ' Any exception in the send loop skips the remaining peers and the execute_queue call.
            ' Whatever the real cause, it shows the same "not connected" message box.
            Try
                ' Every peer gets the same body and footer. Only tablo, dictor and team roles get
                ' a new header here, so a peer with any other role keeps its previous
                ' tablo_header.
                For Each mmember As DictionaryEntry In Me._SERVER.User_List
                    Dim client_item As Class_Server.handleClinet = mmember.Value
                    If client_item.GetClientRole = "tablo" Then
                        client_item.tablo_header = getHeadInfo("Табло, ").ToString
                    ElseIf client_item.GetClientRole = "dictor" Then
                        client_item.tablo_header = getHeadInfo("Ведущий, ").ToString
                    ElseIf client_item.GetClientRole = "team" Then
                        ' A team whose bonus_counter is 0 has close_bonus_panel queued before its
                        ' page is built.
                        If client_item.bonus_counter = 0 Then
                            Me._SERVER.Send_to_user_queue(client_item, "<root><role>server</role><type>close_bonus_panel</type></root>")
                        End If
                        ' The team header prefix has the form "#3, Name, " for team 3, and
                        ' getHeadInfo builds the header from it.
                        client_item.tablo_header = getHeadInfo("#" & client_item.GetTeamNumber.ToString & ", " & client_item.GetTeamName & ", ")
                    End If
                    client_item.tablo_body = tablo_questionlist
                    client_item.tablo_bottom = getFootInfo.ToString
                    ' buildpage runs only after header, body and footer are all assigned for this
                    ' peer.
                    buildpage(client_item)
                Next
                ' This is called once after the loop, so everything queued for all peers above is
                ' handled together.
                Me._SERVER.execute_queue()
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the same menu markup as createMENUpage, but it returns the string instead of sending
    ''' it, and it does not check isgamestarted. The round is picked by a 1-based position in
    ''' document order, and seen tasks come from qarray. For example, round_number 2 selects the
    ''' second round element. A value of 0, or one past the last round, leaves roundid 0 and gives
    ''' an empty table with a blank round name.
    ''' </summary>
    Function createMENUpage_new(round_number As Integer, qarray As ListBox)
        Dim active_round_name As String = ""
        Dim tablo_questionlist As String = ""
        Dim roundid As Integer = 0
        ' The counter is 1-based, so round_number N selects the same round that createMENUpage
        ' selects for SelectedIndex N-1.
        Dim counter As Integer = 0
        For Each roundita In api_gamestasks.Element("root").Element("rounds").Elements("round")
            counter = counter + 1
            If round_number = counter Then
                roundid = roundita.Element("id").Value
                active_round_name = roundita.Element("name").Value
                Exit For
            End If
        Next
        If roundid <> 0 Then
            For Each roundit In api_gamestasks.Element("root").Element("rounds").Elements("round")
                ' As in createMENUpage, any round sharing this id adds its topics to the table.
                If roundit.Element("id").Value = roundid Then
                    For Each topicit In roundit.Element("topics").Elements("topic")
                        tablo_questionlist = tablo_questionlist & "<tr><td class=""themetitle"">" & topicit.Element("name").Value.ToString & "</td><td class=""questionlist"">"
                        For Each taskitem In topicit.Element("tasks").Elements("task")
                            Dim questcolor As String = ""
                            If qarray.Items.Contains(taskitem.Element("id").Value.ToString) Then
                                questcolor = "seen"
                            End If
                            If taskitem.Element("free_answer").Value.ToString = "2" Then
                                tablo_questionlist = tablo_questionlist & "<span class=""menucost " & questcolor & " "">?</span>"
                            Else
                                tablo_questionlist = tablo_questionlist & "<span class=""menucost " & taskitem.Element("cost").Value.ToString & " " & questcolor & " "">" & taskitem.Element("cost").Value.ToString & "</span>"
                            End If
                        Next
                        tablo_questionlist = tablo_questionlist & "</td></tr>"
                    Next
                End If
            Next
        End If
        tablo_questionlist = "<div class=""roundname"">" & active_round_name & "</div><table class=""menutable"">" & tablo_questionlist & "</table>"
        Return tablo_questionlist
    End Function

    ''' <summary>
    ''' Builds a score table with one row per peer whose ID is a key in ListView2, showing the score
    ''' from column 2. It then sends the table to every peer, the same way createMENUpage does. Rows
    ''' follow User_List enumeration order, and nothing here sorts them by score. When activeround
    ''' is empty, no rows are built, but the empty table is still sent.
    ''' </summary>
    Public Sub create_top_teams_page()
        Dim active_round_name As String = ""
        Dim tablo_questionlist As String = ""
        If isgamestarted = True Then
            Dim activeround_number As Integer = 0
            If activeround.Items.Count > 0 Then
                Dim i As Integer = -1
                For Each rounditem In api_gamestasks.Element("root").Element("rounds").Elements("round")
                    i = i + 1
                    If activeround.SelectedIndex = i Then
                        activeround_number = rounditem.Element("id").Value
                        active_round_name = rounditem.Element("name").Value
                        Exit For
                    End If
                Next

                For Each mmember As DictionaryEntry In Me._SERVER.User_List
                    Dim client_item As Class_Server.handleClinet = mmember.Value
                    ' Peers without a ListView2 row keyed by their ID are skipped. This includes
                    ' teams never added from ListView1.
                    If Me.ListView2.Items.IndexOfKey(client_item.ID.ToString) > -1 Then
                        tablo_questionlist = tablo_questionlist & "<tr><td class=""themetitle"">#" & System.Net.WebUtility.HtmlEncode(client_item.GetTeamNumber.ToString) & " " & System.Net.WebUtility.HtmlEncode(client_item.GetTeamName.ToString) & "</td><td class=""questionlist"">"
                        ' Column 2 of ListView2 holds the score that the plus and minus buttons
                        ' change. It is HtmlEncoded before insertion.
                        tablo_questionlist = tablo_questionlist + "<span class=""menucost "">" + System.Net.WebUtility.HtmlEncode(Me.ListView2.Items(Me.ListView2.Items.IndexOfKey(client_item.ID.ToString)).SubItems(2).Text) + "</span>"
                        tablo_questionlist = tablo_questionlist & "</td></tr>"
                    End If
                Next
            End If
            ' The heading takes the selected round's name. It is blank if no round matched the
            ' selection.
            tablo_questionlist = "<div class=""roundname"">Результаты за " & active_round_name & "</div><table class=""menutable"">" & tablo_questionlist & "</table>"
            Try
                For Each mmember As DictionaryEntry In Me._SERVER.User_List
                    Dim client_item As Class_Server.handleClinet = mmember.Value
                    If client_item.GetClientRole = "tablo" Then
                        client_item.tablo_header = getHeadInfo("Табло, ").ToString
                    ElseIf client_item.GetClientRole = "dictor" Then
                        client_item.tablo_header = getHeadInfo("Ведущий, ").ToString
                    ElseIf client_item.GetClientRole = "team" Then
                        ' Unlike the menu page, this page queues no close_bonus_panel message for
                        ' teams.
                        client_item.tablo_header = getHeadInfo("#" & client_item.GetTeamNumber.ToString & ", " & client_item.GetTeamName & ", ")
                    End If
                    client_item.tablo_body = tablo_questionlist
                    client_item.tablo_bottom = getFootInfo.ToString
                    buildpage(client_item)
                Next
                Me._SERVER.execute_queue()
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the results table from a supplied XML document instead of from ListView2, and returns
    ''' it without sending. Each team element must have team_number, team_name and result children.
    ''' A missing one throws to the caller, since there is no Try. Rows appear in document order,
    ''' and the heading is fixed text without a round name.
    ''' </summary>
    Function create_top_teams_page_new(teamresults As System.Xml.Linq.XDocument)
        Dim active_round_name As String = ""
        Dim tablo_questionlist As String = ""
        Dim roundid As Integer = 0

        For Each teamresult In teamresults.Element("root").Element("teams").Elements("team")
            ' Number, name and result are all HtmlEncoded before they go into the markup.
            tablo_questionlist = tablo_questionlist & "<tr><td class=""themetitle"">#" & System.Net.WebUtility.HtmlEncode(teamresult.Element("team_number").Value) & " " & System.Net.WebUtility.HtmlEncode(teamresult.Element("team_name").Value) & "</td><td class=""questionlist"">"
            tablo_questionlist = tablo_questionlist + "<span class=""menucost "">" + System.Net.WebUtility.HtmlEncode(teamresult.Element("result").Value) + "</span>"
            tablo_questionlist = tablo_questionlist & "</td></tr>"
        Next

        tablo_questionlist = "<div class=""roundname"">Результаты за раунд</div><table class=""menutable"">" & tablo_questionlist & "</table>"
        Return tablo_questionlist
    End Function


    ''' <summary>
    ''' Shows each listed team's bet and answer, read from ListView2 columns 6 and 5, then sends the
    ''' table to every peer. active_round_name is never set here, so the heading always ends in a
    ''' trailing space. The row-building loop is outside the Try, so an exception there leaves the
    ''' method before anything is sent.
    ''' </summary>
    Public Sub create_answer_page()
        Dim active_round_name As String = ""
        Dim tablo_questionlist As String = ""
        If isgamestarted = True Then
            For Each mmember As DictionaryEntry In Me._SERVER.User_List
                Dim client_item As Class_Server.handleClinet = mmember.Value
                If Me.ListView2.Items.IndexOfKey(client_item.ID.ToString) > -1 Then
                    tablo_questionlist = tablo_questionlist & "<tr><td class=""themetitle"">#" & System.Net.WebUtility.HtmlEncode(client_item.GetTeamNumber.ToString) & " " & System.Net.WebUtility.HtmlEncode(client_item.GetTeamName.ToString) & "</td><td class=""questionlist"">"
                    ' For example, a bet of 20 and the answer "Paris" render as "Ставка:
                    ' 20<br>Paris" in one span.
                    tablo_questionlist = tablo_questionlist + "<span class=""menuanswer "">Ставка: " + System.Net.WebUtility.HtmlEncode(Me.ListView2.Items(Me.ListView2.Items.IndexOfKey(client_item.ID.ToString)).SubItems(6).Text) + "<br>" + System.Net.WebUtility.HtmlEncode(Me.ListView2.Items(Me.ListView2.Items.IndexOfKey(client_item.ID.ToString)).SubItems(5).Text) + "</span>"
                    tablo_questionlist = tablo_questionlist & "</td></tr>"
                End If
            Next
            tablo_questionlist = "<div class=""roundname"">Полученные ответы " & active_round_name & "</div><table class=""menutable"">" & tablo_questionlist & "</table>"
            Try
                For Each mmember As DictionaryEntry In Me._SERVER.User_List
                    Dim client_item As Class_Server.handleClinet = mmember.Value
                    If client_item.GetClientRole = "tablo" Then
                        client_item.tablo_header = getHeadInfo("Табло, ").ToString
                    ElseIf client_item.GetClientRole = "dictor" Then
                        client_item.tablo_header = getHeadInfo("Ведущий, ").ToString
                    ElseIf client_item.GetClientRole = "team" Then
                        client_item.tablo_header = getHeadInfo("#" & client_item.GetTeamNumber.ToString & ", " & client_item.GetTeamName & ", ")
                    End If
                    client_item.tablo_body = tablo_questionlist
                    client_item.tablo_bottom = getFootInfo.ToString
                    buildpage(client_item)
                Next
                Me._SERVER.execute_queue()
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the answers table built from XML teams, using team_cost as the bet and team_answer
    ''' as the answer. Each team element needs both of these plus team_number and team_name, or the
    ''' loop throws to the caller.
    ''' </summary>
    Function create_answer_page_new(teamsanswers As System.Xml.Linq.XDocument)
        Dim active_round_name As String = ""
        Dim tablo_questionlist As String = ""

        For Each teamsanswer In teamsanswers.Element("root").Element("teams").Elements("team")
            tablo_questionlist = tablo_questionlist & "<tr><td class=""themetitle"">#" & System.Net.WebUtility.HtmlEncode(teamsanswer.Element("team_number").Value) & " " & System.Net.WebUtility.HtmlEncode(teamsanswer.Element("team_name").Value) & "</td><td class=""questionlist"">"
            tablo_questionlist = tablo_questionlist + "<span class=""menuanswer "">Ставка: " + System.Net.WebUtility.HtmlEncode(teamsanswer.Element("team_cost").Value) + "<br>" + System.Net.WebUtility.HtmlEncode(teamsanswer.Element("team_answer").Value) + "</span>"
            tablo_questionlist = tablo_questionlist & "</td></tr>"
        Next
        tablo_questionlist = "<div class=""roundname"">Полученные ответы</div><table class=""menutable"">" & tablo_questionlist & "</table>"
        Return tablo_questionlist
    End Function

    ''' <summary>
    ''' Dispatches on q_type. Each branch queues team messages, sets isFreeAnswer, and calls
    ''' XML2render("question", n). n is 1, 2 or 3 for arm1 to arm3, and 0 for every other type. An
    ''' unrecognised q_type does nothing. This method never calls execute_queue itself.
    ''' </summary>
    Sub createQUESTIONpage(Optional q_type As String = "normal")
        If q_type = "normal" Or q_type = "armageddon" Then
            Try
                ' Label3 text is compared as a number. Non-numeric text throws into the Catch and
                ' shows the "not connected" box. When it is not 0, no mode message is sent, and
                ' both normal and armageddon count as free answer.
                If Me.Label3.Text.ToString = 0 Then
                    If q_type = "armageddon" Then
                        Me._SERVER.Send_to_all_teams_queue("<root><role>server</role><type>armageddon</type></root>")
                        isFreeAnswer = True
                    Else
                        Me._SERVER.Send_to_all_teams_queue("<root><role>server</role><type>normal_question</type></root>")
                        isFreeAnswer = False
                    End If
                Else
                    isFreeAnswer = True
                End If


                XML2render("question", 0)
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        ElseIf q_type = "blind" Then
            Try
                Me._SERVER.Send_to_all_teams_queue("<root><role>server</role><type>normal_question</type></root>")
                isFreeAnswer = False
                XML2render("question", 0)
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        ElseIf q_type = "arm1" Then
            Try
                Me._SERVER.Send_to_all_teams_queue("<root><role>server</role><type>normal_question</type></root>")
                isFreeAnswer = False
                XML2render("question", 1)
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        ElseIf q_type = "arm2" Then
            ' arm2 and arm3 copy their stored question and answer before the Try, so a Nothing
            ' value throws out of this method. arm1 leaves the text boxes as they are.
            Me.TextBox2.Text = Me.question2.ToString
            Me.TextBox4.Text = Me.answer2.ToString
            Try
                Me._SERVER.Send_to_all_teams_queue("<root><role>server</role><type>normal_question</type></root>")
                isFreeAnswer = False
                XML2render("question", 2)
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        ElseIf q_type = "arm3" Then
            Me.TextBox2.Text = Me.question3.ToString
            Me.TextBox4.Text = Me.answer3.ToString
            Try
                Me._SERVER.Send_to_all_teams_queue("<root><role>server</role><type>normal_question</type></root>")
                isFreeAnswer = False
                XML2render("question", 3)
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        ElseIf q_type = "cat_in_the_bag" Then
            Try
                ' Opens the choice panel for the peer whose team number text equals lastanswered.
                ' The outer match checks only the number, not the role.
                team_answering_activity = 0
                For Each mmember As DictionaryEntry In Me._SERVER.User_List
                    Dim client_item As Class_Server.handleClinet = mmember.Value
                    If client_item.GetTeamNumber.ToString = lastanswered.ToString Then
                        Dim s As String = ""

                        For Each mmember_second As DictionaryEntry In Me._SERVER.User_List
                            Dim client_second_item As Class_Server.handleClinet = mmember_second.Value
                            ' Other team-role peers are listed and the chooser's own number is
                            ' excluded. For example, with teams 1, 2 and 3 and lastanswered 2, the
                            ' content is "<team>1 - A</team><team>3 - C</team>", in User_List
                            ' order.
                            If (client_second_item.GetClientRole = "team") And (Not (client_item.GetTeamNumber = client_second_item.GetTeamNumber)) Then
                                s = s & "<team>" & client_second_item.GetTeamNumber.ToString & " - " & client_second_item.GetTeamName & "</team>"
                            End If
                        Next
                        Me._SERVER.Send_to_user_queue(client_item, "<root><role>server</role><type>open_cat_panel</type><content>" & s & "</content></root>")
                    End If
                Next
                XML2render("question", 0)
            Catch ex As Exception
                MsgBox("Ошибка кота в мешке. Котик грустит.")
            End Try
        ElseIf q_type = "blitz" Then
            Try
                ' All teams are deactivated first. Only the team matching lastanswered is then
                ' moved to group 1 and marked as answering.
                deactivate_all_teams()
                team_answering_activity = 0
                For Each mmember As DictionaryEntry In Me._SERVER.User_List
                    Dim client_item As Class_Server.handleClinet = mmember.Value
                    If client_item.GetClientRole = "team" Then
                        If client_item.GetTeamNumber.ToString = lastanswered.ToString Then
                            Try
                                ' If the peer's ID has no ListView2 row, IndexOfKey returns -1 and
                                ' the indexer throws. The inner Catch logs the error, and Exit For
                                ' still ends the search, so no other peer is tried.
                                Me.ListView2.Items(Me.ListView2.Items.IndexOfKey(client_item.ID)).Group = Me.ListView2.Groups(1)
                                Me.ListView2.Items(Me.ListView2.Items.IndexOfKey(client_item.ID)).SubItems(4).Text = "Отвечает"

                                Dim xmlstr As String = "<root>" & vbCrLf &
                                    "                                        <role>server</role>" & vbCrLf &
                                    "                                        <type>lights_team_ans</type>" & vbCrLf &
                                    "                                    </root>"
                                Me._SERVER.Send_to_user_queue(client_item, xmlstr)
                                Me.Scenario.send_notify_queue("all", ("На БЛИЦ отвечает команда #" & client_item.GetTeamNumber & " " & client_item.GetTeamName).ToString)
                                Dim cost As Integer = 0
                                ' The bet is the first selected cell of DataGridView2, or 0 when
                                ' nothing is selected.
                                If Me.DataGridView2.SelectedCells.Count > 0 Then
                                    ' A non-numeric value, or one outside -32768 to 32767, throws
                                    ' here. By then the row already shows "Отвечает" and both
                                    ' messages are queued, but column 6 and ListView2.Enabled stay
                                    ' unchanged.
                                    cost = Convert.ToInt16(Me.DataGridView2.SelectedCells(0).Value)
                                End If
                                Me.ListView2.Items(Me.ListView2.Items.IndexOfKey(client_item.ID)).SubItems(6).Text = cost
                                Me.ListView2.Enabled = False
                            Catch ex As Exception
                                CLIENT_msg(ex.Message)
                            End Try
                            Exit For
                        End If
                    End If
                Next
                ' The question is rendered even if no team matched lastanswered.
                XML2render("question", 0)
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        ElseIf q_type = "auction" Then
            Try
                ' An auction starts from no bid: stavka is 0, stavka_maker is -1, and every team
                ' peer's own stavka is reset before the panel opens for all teams.
                Me.EndAuct_btn.Enabled = True
                Me.stavka = 0
                Me.stavka_maker = -1
                team_answering_activity = 0
                For Each mmember As DictionaryEntry In Me._SERVER.User_List
                    Dim client_item As Class_Server.handleClinet = mmember.Value
                    If client_item.GetClientRole.ToString = "team" Then
                        client_item.stavka = 0
                    End If
                Next
                Me._SERVER.Send_to_all_teams_queue("<root><role>server</role><type>open_auction_panel</type></root>")
                XML2render("question", 0)
            Catch ex As Exception
                MsgBox("Клиенты не подключены к игре.")
            End Try
        End If
    End Sub

End Class
