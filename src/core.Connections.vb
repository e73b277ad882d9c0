Imports System.Threading

Partial Public Class core
    Inherits Form

    ''' <summary>
    ''' <para>функция входных парметров  вопрос по порядку, ID вопроса, индекс вопроса (для типа блитц, то есть 1,2 или 3, для остальных типов это условно 0 или 1)</para>
    ''' <para>модуль подключения к серверу (клиент может быть и сервером)</para>
    ''' <para>функция создания вопроса также подключаемая и к серверу и к клиенту.</para>
    ''' </summary>
    ''' <param name="rid">порядковый номер раунда, всего их ограниченное конкретным пакетом игры</param>
    ''' <param name="qid">ID вопроса </param>
    ''' <param name="q_index">число указывающее на индекс вопроса, например если блитц то вопрос с индексом 0 уже был задан, и идет вопрос с индексом 1 или 2 или 3</param>
    ''' <returns>Возвращает текст вопроса в виде html разметки для вставки в webview</returns>
    Public Function createQUESTIONpage_new(rid As Integer, qid As Integer, Optional q_index As Integer = 0)
        ' Declared without As, so the HTML string comes back typed as Object.
        Dim round_id As Integer = 0
        Dim round_number As Integer = 0
        ' rid is 1-based: rid 1 selects the first <round> in document order, and that round's <id>
        ' is used from here on. An rid of 0 or past the last round leaves round_id at 0, so the error
        ' text is returned. A round whose id is 0 can never be reached.
        For Each round In api_gamestasks.Element("root").Element("rounds").Elements("round")
            round_number = round_number + 1
            If rid = round_number Then
                round_id = round.Element("id").Value
                Exit For
            End If
        Next
        Dim t_name = ""
        Dim t_id = ""
        Dim t_title = ""
        Dim t_text = ""
        Dim t_answer = ""
        Dim t_title2 = ""
        Dim t_text2 = ""
        Dim t_answer2 = ""
        Dim t_title3 = ""
        Dim t_text3 = ""
        Dim t_answer3 = ""
        Dim t_cost = ""
        Dim t_type = ""

        If round_id <> 0 Then
            For Each round In api_gamestasks.Element("root").Element("rounds").Elements("round")
                If round.Element("id").Value = round_id Then
                    For Each topic In round.Element("topics").Elements("topic")
                        ' Overwritten for every topic visited. Only the topic containing the match
                        ' keeps its name, because the loops exit right after the match.
                        t_name = topic.Element("name").Value.ToString
                        For Each task In topic.Element("tasks").Elements("task")
                            ' Ids are compared as text, so a pack id written "07" never matches
                            ' qid 7.
                            If task.Element("id").Value.ToString = qid.ToString Then
                                t_id = task.Element("id").Value.ToString
                                t_title = task.Element("title").Value.ToString
                                t_text = task.Element("text").Value.ToString
                                t_answer = task.Element("answer").Value.ToString
                                t_type = task.Element("type").Value.ToString
                                ' If any of title2, text2 or answer2 is missing, Element returns
                                ' Nothing and .Value throws. The exception is swallowed, so fields
                                ' read before the missing one keep their values and t_type stays
                                ' as stored. When all three are present, the type becomes "blitz"
                                ' whatever <type> says.
                                Try
                                    t_title2 = task.Element("title2").Value.ToString
                                    t_text2 = task.Element("text2").Value.ToString
                                    t_answer2 = task.Element("answer2").Value.ToString
                                    t_type = "blitz"
                                Catch ex As Exception

                                End Try
                                ' This is checked independently of the second set. A task carrying
                                ' only the third set also becomes "blitz", and index 2 then
                                ' renders with an empty title and text.
                                Try
                                    t_title3 = task.Element("title3").Value.ToString
                                    t_text3 = task.Element("text3").Value.ToString
                                    t_answer3 = task.Element("answer3").Value.ToString
                                    t_type = "blitz"
                                Catch ex As Exception

                                End Try
                                ' Like title, text, answer and type, cost is required. A missing
                                ' element throws out of the function to the caller.
                                t_cost = task.Element("cost").Value.ToString
                                Exit For
                            End If
                        Next

                        If t_id <> "" Then Exit For
                    Next
                    ' Leaves the round loop after the matching round whether or not the question
                    ' was found in it.
                    Exit For
                End If
            Next
        End If

        Dim result As String = ""
        ' result stays "" rather than the error text when the type is not one of those below. The
        ' same happens when q_index has no branch for that type, for example blind with index 2.
        If t_id <> "" Then 'если номер вопроса подошел то
            If t_type = "normal" Then 'для обычного вопроса подставляем стандартную разметку
                result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">" + t_text + "</div>"
            ElseIf t_type = "armageddon" Then 'для армагеддона так же стандартная разметка
                result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">" + t_text + "</div>"
            ElseIf t_type = "blind" Then 'для вопроса вслепую алгоритм таков: первый раз мы скрываем текст вопроса
                ' Index 0 hides the text and index 1 shows it. Answers sent during index 0 were
                ' given without the text on screen.
                If q_index = 0 Then
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">Слушайте голос диктора, чтобы ответить на вопрос</div>"
                End If
                If q_index = 1 Then 'во второй раз текст виден - соответственно это нужно учитывать при посылании ответа игроками
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">" + t_text + "</div>"
                End If
            ElseIf t_type = "cat_in_the_bag" Then 'вопрос о коте в мешке ведем два режима:
                If q_index = 0 Then
                    ' Index 0 hides the title, topic and cost as well as the text.
                    result = "<div class=""q_title"">=(^-^)=</div><br><div class=""q_text"">Выбирающей команде достаётся КОТ В МЕШКЕ, пожалуйста, подождите, пока выберут, к кому отправится котик! Может, он достанется именно Вам? Трепещите!</div>"
                End If
                If q_index = 1 Then 'когда мы знаем кто в мешке у нас показываем обычный вопрос
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">" + t_text + "</div>"
                End If
            ElseIf t_type = "auction" Then 'так у нас вопрос с аукционом (стоимость которого определяется игроками) ведем два режима
                If q_index = 0 Then 'сначала когда вопрос-аукцион только выбран
                    result = "<div class=""q_title"">Вопрос-аукцион</div><br><div class=""q_text"">Вы можете забрать данный вопрос себе, если укажете стоимость за вопрос из своей копилки больше, чем кто-либо другой.</div>"
                End If
                If q_index = 1 Then 'потом когда по результатам аукциона появился тот, кто готов ответить на вопрос
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">" + t_text + "</div>"
                End If
            ElseIf t_type = "blitz" Then 'с блицем попроще - один вопрос сейчас два позже и 3 когда последруют два варианта ответа не подходят
                If q_index = 0 Then 'первоначальное оповещения о блице перед говорящим иногда фигурируют
                    ' Index 0 only announces the blitz. Indexes 1 to 3 map to the first, second
                    ' and third set of title and text.
                    result = "<div class=""q_title"">БЛИЦ (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">Выбирающая команда получает три вопроса вместо одного! Удачи!</div>"
                End If
                If q_index = 1 Then 'первый вопрос блица
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">" + t_text + "</div>"
                End If
                If q_index = 2 Then 'второй вопрос блица
                    result = "<div class=""q_title"">" + t_title2 + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">" + t_text2 + "</div>"
                End If
                If q_index = 3 Then 'третий 
                    result = "<div class=""q_title"">" + t_title3 + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">" + t_text3 + "</div>"
                End If
            End If
        Else
            result = "Произошла ошибка, пожалуйста, сообщите организатору об этой грустной новости"
        End If
        Return result
    End Function

    ''' <summary>
    ''' <para>Функция аналогична той, что выше, только она выводит ответ на попадающий в текст вопрос. Используется исключительно на стороне сервера</para>
    ''' </summary>
    ''' <param name="rid">порядковый номер раунда, всего их ограниченное конкретным пакетом игры</param>
    ''' <param name="qid">ID вопроса </param>
    ''' <param name="q_index">число указывающее на индекс вопроса, например если блитц то вопрос с индексом 0 уже был задан, и идет вопрос с индексом 1 или 2 или 3</param>
    ''' <returns>Возвращает текст вопроса в виде html разметки для вставки в webview</returns>
    Public Function create_right_answer_page_new(rid As Integer, qid As Integer, Optional q_index As Integer = 0)
        ' Same round and task lookup as createQUESTIONpage_new, with the same rules for rid, ids
        ' and missing elements. Keep both in step.
        Dim round_id As Integer = 0
        Dim round_number As Integer = 0
        For Each round In api_gamestasks.Element("root").Element("rounds").Elements("round")
            round_number = round_number + 1
            If rid = round_number Then
                round_id = round.Element("id").Value
                Exit For
            End If
        Next
        Dim t_name = ""
        Dim t_id = ""
        Dim t_title = ""
        Dim t_text = ""
        Dim t_answer = ""
        Dim t_title2 = ""
        Dim t_text2 = ""
        Dim t_answer2 = ""
        Dim t_title3 = ""
        Dim t_text3 = ""
        Dim t_answer3 = ""
        Dim t_cost = ""
        Dim t_type = ""

        If round_id <> 0 Then
            For Each round In api_gamestasks.Element("root").Element("rounds").Elements("round")
                If round.Element("id").Value = round_id Then
                    For Each topic In round.Element("topics").Elements("topic")
                        t_name = topic.Element("name").Value.ToString
                        For Each task In topic.Element("tasks").Elements("task")
                            If task.Element("id").Value.ToString = qid.ToString Then
                                t_id = task.Element("id").Value.ToString
                                t_title = task.Element("title").Value.ToString
                                t_text = task.Element("text").Value.ToString
                                t_answer = task.Element("answer").Value.ToString
                                t_type = task.Element("type").Value.ToString
                                Try
                                    t_title2 = task.Element("title2").Value.ToString
                                    t_text2 = task.Element("text2").Value.ToString
                                    t_answer2 = task.Element("answer2").Value.ToString
                                    t_type = "blitz"
                                Catch ex As Exception

                                End Try
                                Try
                                    t_title3 = task.Element("title3").Value.ToString
                                    t_text3 = task.Element("text3").Value.ToString
                                    t_answer3 = task.Element("answer3").Value.ToString
                                    t_type = "blitz"
                                Catch ex As Exception

                                End Try
                                t_cost = task.Element("cost").Value.ToString
                                Exit For
                            End If
                        Next

                        If t_id <> "" Then Exit For
                    Next
                    Exit For
                End If
            Next
        End If

        Dim result As String = ""
        If t_id <> "" Then 'если номер вопроса подошел то
            If t_type = "normal" Then 'для обычного вопроса подставляем стандартную разметку
                ' The question text goes in q_textsm and the answer in q_text, so the answer is
                ' the main text on this page.
                result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
            ElseIf t_type = "armageddon" Then 'для армагеддона так же стандартная разметка
                result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
            ElseIf t_type = "blind" Then 'для вопроса вслепую
                If q_index = 0 Then
                    ' Indexes 0 and 1 render the same, so the host sees the text in both phases.
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
                End If
                If q_index = 1 Then 'во второй раз текст виден - соответственно это нужно учитывать при посылании ответа игроками
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
                End If
            ElseIf t_type = "cat_in_the_bag" Then 'вопрос о коте в мешке ведем два режима:
                If q_index = 0 Then
                    ' Unlike the question page, index 0 already shows the text and answer to the
                    ' host; only title, topic and cost are hidden.
                    result = "<div class=""q_title"">=(^-^)=</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
                End If
                If q_index = 1 Then 'когда мы знаем кто в мешке у нас показываем обычный вопрос
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
                End If
            ElseIf t_type = "auction" Then 'так у нас вопрос с аукционом (стоимость которого определяется игроками) ведем два режима
                If q_index = 0 Then 'сначала когда вопрос-аукцион только выбран
                    ' As with cat_in_the_bag, index 0 already reveals the text and answer here.
                    result = "<div class=""q_title"">Вопрос-аукцион</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
                End If
                If q_index = 1 Then 'потом когда по результатам аукциона появился тот, кто готов ответить на вопрос
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
                End If
            ElseIf t_type = "blitz" Then 'с блицем попроще - один вопрос сейчас два позже и 3 когда последруют два варианта ответа не подходят
                If q_index = 0 Then 'первоначальное оповещения о блице перед говорящим иногда фигурируют
                    ' Index 0 has no answer section and matches the question page's announcement
                    ' word for word.
                    result = "<div class=""q_title"">БЛИЦ (" + t_name + " " + t_cost + ")</div><br><div class=""q_text"">Выбирающая команда получает три вопроса вместо одного! Удачи!</div>"
                End If
                If q_index = 1 Then 'первый вопрос блица
                    result = "<div class=""q_title"">" + t_title + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text + "</div><div class=""q_text"">" + t_answer + "</div>"
                End If
                If q_index = 2 Then 'второй вопрос блица
                    result = "<div class=""q_title"">" + t_title2 + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text2 + "</div><div class=""q_text"">" + t_answer2 + "</div>"
                End If
                If q_index = 3 Then 'третий 
                    result = "<div class=""q_title"">" + t_title3 + " (" + t_name + " " + t_cost + ")</div><br><div class=""q_textsm"">" + t_text3 + "</div><div class=""q_text"">" + t_answer3 + "</div>"
                End If
            End If
        Else
            result = "Произошла ошибка, пожалуйста, сообщите организатору об этой грустной новости"
        End If
        Return result
    End Function

    ''' <summary>
    ''' Функция позволяет отправить способ отображения команды тем и иным клиентам: с учетом того, заданы ли они.
    ''' </summary>
    Public Sub change_team_mode(Optional mode As Integer = 0, Optional queued As String = "not_q")
        ' The Try wraps the whole loop. An exception for one client ends it, and later team
        ' clients receive nothing.
        Try
            Dim entry As DictionaryEntry

            For Each entry In _SERVER.User_List
                Dim client As Class_Server.handleClinet = entry.Value
                Dim data As String = "<root><role>server</role><type>change_team_mode</type><content>" + mode.ToString + "</content></root>"
                ' Only clients whose role is "team" get the mode. queued = "q" uses the queue; any
                ' other value sends at once.
                If client.GetClientRole.ToString = "team" Then
                    If queued = "q" Then
                        _SERVER.Send_to_user_queue(client, data)
                    Else
                        _SERVER.Send_user(client, data)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub core_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        startscreen.Close()
        NotifyIcon1.Visible = True
        NotifyIcon1.BalloonTipTitle = "Spirit"
        NotifyIcon1.BalloonTipText = "Система Интеллект+ готова к настройке"
        NotifyIcon1.ShowBalloonTip(1000)
        ToolStripComboBox5.SelectedIndex = 0
        ToolStripComboBox6.SelectedIndex = 0
        For Each c In {"N", "id", "Название", "Описание", "Статус"} : games.Columns.Add(c) : Next
        For Each c In {"id", "Название", "Описание", "Не минусовать"} : rounds.Columns.Add(c) : Next
        ' A topic holds at most five tasks.
        For Each c In {"Тема", "1", "2", "3", "4", "5"} : game_topics.Columns.Add(c) : Next
        ' The main host's address may be set for this run, e.g. to a local stand-in.
        If Environ("INTELLECT_MAINHOST") <> "" Then mainhost = Environ("INTELLECT_MAINHOST")

        _CLIENT = New Class_client
        ' Detaching the tabs hides them until a parent is assigned again.
        ServerTab.Parent = Nothing
        ServerSettingsTab.Parent = Nothing
        ClientTab.Parent = Nothing
        GameAdmin.Parent = Nothing
        ' Loopback is listed first, then every IPv4 address of this host; other address families
        ' are not shown.
        ToolStripStatusLabel4.Text = "127.0.0.1"
        Dim HostName As String = System.Net.Dns.GetHostName()
        Dim Hosts() As System.Net.IPAddress = System.Net.Dns.GetHostEntry(HostName).AddressList()
        For Each Host In Hosts
            If Host.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                ToolStripStatusLabel4.Text += " " + Host.ToString + " "
            ElseIf Not Array.Exists(Hosts, Function(h) h.AddressFamily = Net.Sockets.AddressFamily.InterNetwork) Then
                Label1.Text = "нет подключения к сети"
            End If

        Next
    End Sub

    Private Sub core_Closing(sender As Object, e As EventArgs) Handles Me.Closing
        ' Separate Try blocks, so a failure disconnecting the client still lets the server stop,
        ' and the reverse.
        Try
            _CLIENT.Disconnect("")
        Catch ex As Exception

        End Try
        Try
            _SERVER.stop_server()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub activeround_SelectedIndexChanged(sender As Object, e As EventArgs) Handles activeround.SelectedIndexChanged
        Dim round_id As Integer = 0

        ' Cleared first so rows from the previous round never remain, even when the list is empty.
        game_topics.Clear()
        If activeround.Items.Count > 0 Then

            ' Starts at -1 because SelectedIndex is 0-based, unlike rid in the page builders. List
            ' entry 0 maps to the first round, which those functions call rid 1.
            Dim round_index = -1
            For Each round In api_gamestasks.Element("root").Element("rounds").Elements("round")
                round_index = round_index + 1
                If activeround.SelectedIndex = round_index Then
                    round_id = round.Element("id").Value
                    Exit For
                End If
            Next
            If round_id <> 0 Then
                For Each round In api_gamestasks.Element("root").Element("rounds").Elements("round")
                    If round.Element("id").Value = round_id Then

                        For Each topic In round.Element("topics").Elements("topic")
                            Dim newRow As DataRow = game_topics.NewRow() 'добавляем строку в таблицу с темами каждый раз когда входим в раунд
                            newRow("Тема") = topic.Element("name").Value.ToString
                            game_topics.Rows.Add(newRow)

                            Dim task_column = 0
                            ' Costs fill columns 1 onward in task order, with column 0 holding the
                            ' topic. game_topics needs a column for each task of the longest
                            ' topic, or the indexer throws.
                            For Each task In topic.Element("tasks").Elements("task")
                                ' A cost of -1 is stored as the text "-1" in the same column
                                ' position, so later tasks keep their columns.
                                If task.Element("cost").Value.ToString = "-1" Then 'если стоимость вопроса установлена в -1, то тогда в таблице выбора рисуем пустоту, чтобы, вопрос не тревожил.
                                    task_column = task_column + 1
                                    game_topics.Rows(game_topics.Rows.Count - 1)(task_column) = "-1"
                                Else
                                    task_column = task_column + 1
                                    game_topics.Rows(game_topics.Rows.Count - 1)(task_column) = task.Element("cost").Value.ToString
                                End If

                            Next
                        Next
                    End If
                Next
                DataGridView2.DataSource = game_topics
                ' With sorting off, row i stays topic i and column j stays task j of the pack.
                For Each dgvc As DataGridViewColumn In Me.DataGridView2.Columns
                    dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                ' say_round goes out only while the game is started and the server is running.
                ' XML2render runs whenever the game is started, server or not.
                If isgamestarted = True Then 'если технически игра начата уже в программе - то только тогда приходят изменения по номеру раунда спирите для особой разметки
                    If _SERVER.isStarted Then 'ну и так же сервер должен быть онлайн - иначе не ясно кто это разметку ловит.
                        ' say_round carries SelectedIndex + 1, the same 1-based number the page
                        ' builders take as rid. Selecting the third round sends 3.
                        Dim data = "<root>
                                        <role>spirit</role>
                                        <type>say_round</type>
                                        <content>
                                            <value>" + (activeround.SelectedIndex + 1).ToString + "</value>
                                        </content>
                                    </root>"
                        _SERVER.Send_to_all_spirits_queue(data)
                    End If

                    XML2render("menu", 0) 'отправляем информацию тем, кто не в очереди спиритов – чтобы они вернулись на страницу их раунда.
                End If
            End If
        End If
    End Sub

    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        Dim data2 As String = ""
        ' Escape turns <, >, &, quotes and apostrophes into entities, so typed text cannot break
        ' the XML envelope.
        data2 = "<root>
                <role>client</role>
                <type>consolemessageforserver</type>
                <content>
                    <message>" + System.Security.SecurityElement.Escape(TextBox11.Text) + "</message>
                </content>
             </root>"
        TextBox11.Text = ""
        ' "`~`" ends the frame. Receivers split on it, as OnRead does.
        _CLIENT.Send(data2 + "`~`")
    End Sub

#Region "Класс - клиент"
    Sub CLIENT_msg(ByVal t As String)
        ' Touches a control, so it must run on the UI thread; other threads go through
        ' CLIENT_msg_Invoke.
        TextBox9.AppendText(vbNewLine & Now & " >> " & t)
    End Sub
    Private Sub CLIENT_msg_Invoke(ByVal t As String)
        Try
            ' Before the handle exists, the message is dropped, and so is it when Invoke fails
            ' on another thread (the form closing). Invoke is synchronous, so the calling thread
            ' waits until the UI thread has run the handler.
            If Me.IsHandleCreated Then
                Dim d As New Class_client.StatusInvoker(AddressOf CLIENT_msg)
                Me.Invoke(d, New Object() {t})
            End If
        Catch ex As Exception
            If Not Me.InvokeRequired Then CLIENT_msg(ex.Message)
        End Try
    End Sub
    Private Sub CLIENT_Disconnected(ByVal reson As String)
        CLIENT_msg("Подключение разорванно! Причина: " & reson)
        ВыплнитьПодключениеToolStripMenuItem.Visible = True
        РазорватьСоединениеToolStripMenuItem.Visible = False
        StatusStrip1.BackColor = Color.RosyBrown
        ToolStripTextBox9.Enabled = True
        ToolStripTextBox10.Enabled = True
        ToolStripStatusLabel5.Text = "Нет подключения к серверу"
        Button30.Enabled = False
    End Sub
    Private Sub CLIENT_Disconnected_Invoke(ByVal t As String)
        Try
            If Me.IsHandleCreated Then
                Dim d As New Class_client.StatusInvoker(AddressOf CLIENT_Disconnected)
                Me.Invoke(d, New Object() {t})
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub
    Private Sub OnRead(ByVal data As String)
        ' One read may hold several frames. A trailing delimiter yields an empty last piece, which
        ' is skipped.
        Dim arr As String() = Split(data, "`~`")
        For i = 0 To (arr.Length - 1)
            If arr(i) <> "" Then
                ' Each frame is handled on its own: a failing frame is logged and the remaining
                ' frames still run.
                Try
                    ' The client side passes Nothing as the sender; OnRead_ser passes the
                    ' handleClinet that sent the frame.
                    Scenario.command_action(arr(i), Nothing)
                Catch ex As Exception
                    CLIENT_msg("Входящее сообщение неподдерживается протоколом: " & arr(i))
                End Try
            End If
        Next
    End Sub
    Private Sub CLIENT_OnRead_Invoke(ByVal data As String)
        Try
            If Me.IsHandleCreated Then
                Dim d As New Class_client.StatusInvoker(AddressOf OnRead)
                Me.Invoke(d, New Object() {data})
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub
#End Region

#Region "Класс - сервер"
    Sub SERVER_Connect_invoke(ByVal client As Class_Server.handleClinet)
        Try
            If Me.IsHandleCreated Then
                Dim d As New Class_Server.StatusInvoker4(AddressOf SERVER_Connect)
                Me.Invoke(d, New Object() {client})
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub
    Sub SERVER_Connect(ByVal client As Class_Server.handleClinet)
        Dim lvi As New ListViewItem
        lvi.SubItems(0).Text = client.Number
        lvi.SubItems.Add(client.ID)
        lvi.SubItems.Add(client.IP)
        lvi.SubItems.Add("-")
        lvi.SubItems.Add("-")
        lvi.SubItems.Add("-")
        Dim obj As Object = ListView1.Items.Add(lvi)
        ' Groups are addressed by index, so ListView1 needs at least five groups. New clients go
        ' into the fifth.
        obj.Group = ListView1.Groups(4)
        ' The key is client.ID so Disconnect_ser can remove this item with RemoveByKey.
        obj.Name = client.ID
        SERVER_msg("Клиент №" & client.Number & " подключен. IP:" & client.IP)
    End Sub
    Sub SERVER_Disconnect_invoke(ByVal client As Class_Server.handleClinet, ByVal reson As String)
        Try
            If Me.IsHandleCreated Then
                Dim d As New Class_Server.StatusInvoker2(AddressOf Disconnect_ser)
                Me.Invoke(d, New Object() {client, reson})
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub
    Sub Disconnect_ser(ByVal client As Class_Server.handleClinet, ByVal reson As String)
        ListView1.Items.RemoveByKey(client.ID)
        If ListView2.Items.IndexOfKey(client.ID) > -1 Then
            ' ListView2 keeps the entry and only moves it to the third group.
            ListView2.Items(ListView2.Items.IndexOfKey(client.ID)).Group = ListView2.Groups(2)
        End If
        SERVER_msg("Клиент №" & client.Number & " отключен. Причина: " & reson)
    End Sub
    Sub OnRead_ser(ByVal client As Class_Server.handleClinet, ByVal data As String)
        Dim arr As String() = Split(data, "`~`")
        For i = 0 To (arr.Length - 1)
            If arr(i) <> "" Then
                Try
                    Scenario.command_action(arr(i), client)
                Catch ex As Exception
                    SERVER_msg("Сервер не может выполнить команду: " & arr(i))
                End Try
            End If
        Next
    End Sub
    Sub SERVER_OnRead_invoke(ByVal client As Class_Server.handleClinet, ByVal data As String)
        Try
            If Me.IsHandleCreated Then
                Dim d As New Class_Server.StatusInvoker2(AddressOf OnRead_ser)
                Me.Invoke(d, New Object() {client, data})
            End If
        Catch ex As Exception
            ' Failures in the server wrappers are written to the client log, not the server log.
            CLIENT_msg_Invoke(ex.Message)
        End Try

    End Sub
    Private Sub UpdateStatus(ByVal t As String)
        Try
            ' Writes the control directly, so callers must already be on the UI thread.
            TextBox12.AppendText(vbNewLine & Now & " >> " & t)
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub
#End Region


End Class
