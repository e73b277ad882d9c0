' Menu and toolbar handlers that drive the game from this form. They change team scores in
' ListView2 and push them to connected team peers. They log in to the web API to fill the games
' and rounds tables, connect to a server or start one, and find or open the ПСКУ serial device on
' a COM port. The handlers share the form's flags (isAuth, isMyGames, isGame, psku_active) and the
' _SERVER, _CLIENT, cp.port1 and BackgroundWorker1 objects. Rounds are only loaded on
' DataGridView1 row entry after ConnectToMainHostBtn has set both isAuth and isMyGames.
Imports System.Xml
Imports System.IO.Ports
Imports System.Data.OleDb
Imports System.Text
Imports System.Net.Sockets

Partial Public Class core
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds the step in column 6 to the selected team's score in column 2. It then copies the new
    ''' score to that team's peer as kopilka, so both sides hold the same number. Column 2 must hold
    ''' an integer string, because its Convert.ToInt32 sits outside the Try.
    ''' </summary>
    Private Sub ToolStripButton20_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton20.Click
        If ListView2.SelectedItems.Count > 0 Then
            ' The score in column 2 grows by the value in column 6. For example, 10 + 5 gives 15.
            ' Column 6 starts empty for teams added from ListView1: Val reads that as 0.
            ListView2.SelectedItems(0).SubItems(2).Text = (Convert.ToInt32(ListView2.SelectedItems(0).SubItems(2).Text) + Convert.ToInt32(Val(ListView2.SelectedItems(0).SubItems(6).Text))).ToString

            Try

                If ListView2.SelectedItems.Count > 0 Then

                    ' Every entry in User_List is checked. Each peer whose role is "team" and
                    ' whose team number equals column 0 of the selected row gets the score, so
                    ' several peers of one team all get it.
                    For Each DE As DictionaryEntry In _SERVER.User_List
                        Dim mypeer As Class_Server.handleClinet = DirectCast(DE.Value, Class_Server.handleClinet)
                        If mypeer.GetClientRole.ToString = "team" And mypeer.GetTeamNumber.ToString = ListView2.SelectedItems(0).SubItems(0).Text Then
                            ' Convert.ToInt16 throws above 32767 or below -32768. The Catch
                            ' writes it to the log: the list shows the new score while the peer
                            ' keeps its old kopilka.
                            mypeer.kopilka = Convert.ToInt16(ListView2.SelectedItems(0).SubItems(2).Text)
                        End If
                    Next

                    ' Runs once after the loop, whether or not any peer matched.
                    _SERVER.execute_queue()
                End If
            Catch ex As Exception
                CLIENT_msg(ex.Message)
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Mirror of the add button: the step in column 6 is subtracted, so 10 - 5 gives 5. There is no
    ''' lower bound, so the score can go negative. Below -32768 the ToInt16 call throws, and the
    ''' Catch shows it.
    ''' </summary>
    Private Sub ToolStripButton17_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton17.Click
        If ListView2.SelectedItems.Count > 0 Then
            ListView2.SelectedItems(0).SubItems(2).Text = (Convert.ToInt32(ListView2.SelectedItems(0).SubItems(2).Text) - Convert.ToInt32(Val(ListView2.SelectedItems(0).SubItems(6).Text))).ToString

            Try

                If ListView2.SelectedItems.Count > 0 Then

                    For Each DE As DictionaryEntry In _SERVER.User_List
                        Dim mypeer As Class_Server.handleClinet = DirectCast(DE.Value, Class_Server.handleClinet)
                        ' Matching follows the same rule as the add button: role "team" and a team
                        ' number equal to column 0.
                        If mypeer.GetClientRole.ToString = "team" And mypeer.GetTeamNumber.ToString = ListView2.SelectedItems(0).SubItems(0).Text Then
                            mypeer.kopilka = Convert.ToInt16(ListView2.SelectedItems(0).SubItems(2).Text)
                        End If
                    Next

                    ' Called once after the loop, whether or not any peer matched.
                    _SERVER.execute_queue()
                End If
            Catch ex As Exception
                CLIENT_msg(ex.Message)
            End Try
        End If
    End Sub
    Private Sub Button7_Click_1(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Resets both flags and clears the games table before trying, so a failed attempt leaves no
    ''' games and blocks round loading in DataGridView1_RowEnter. The key typed in ToolStripTextBox4
    ''' is kept in apikey for later API calls.
    ''' </summary>
    Private Sub ConnectToMainHostBtn_Click(sender As System.Object, e As System.EventArgs) Handles ConnectToMainHostBtn.Click
        ToolStripLabel5.Text = "Подключение не установлено"
        isAuth = False
        isMyGames = False
        games.Rows.Clear()
        apikey = ToolStripTextBox4.Text.ToString
        If doAuth_NEW(apikey) = "ok" Then
            isAuth = True
            ' Games are requested only after doAuth_NEW returns exactly "ok"; any other return
            ' string is treated as an error text.
            If doMyGames_NEW(apikey) = "ok" Then
                isMyGames = True
                rounds.Clear()
                activeround.Items.Clear()
                Dim i As Integer = 0
                ' Each game element must have id, name, info and status children. N numbers the
                ' rows from 1 in document order, so three games get N = 1, 2, 3.
                For Each el As XElement In api_myGames.Element("root").Element("games").Elements("game")
                    i = i + 1
                    Dim rro As DataRow = games.NewRow
                    rro("N") = i
                    rro("id") = el.Element("id").Value.ToString
                    rro("Название") = el.Element("name").Value.ToString
                    rro("Описание") = el.Element("info").Value.ToString
                    rro("Статус") = el.Element("status").Value.ToString
                    games.Rows.Add(rro)
                Next
                ' An empty game list also clears isMyGames, so entering a row cannot load rounds.
                If games.Rows.Count > 0 Then
                    ToolStripLabel5.Text = "Получено игр: " + games.Rows.Count.ToString
                Else
                    ToolStripLabel5.Text = "Игры отсутствуют на сервере"
                    isMyGames = False
                End If

            Else
                isMyGames = False
                ' The error text is obtained by calling doMyGames_NEW a second time with the same
                ' key.
                CLIENT_msg_Invoke(doMyGames_NEW(apikey))
            End If
        Else
            isAuth = False
            ' The error text is obtained by calling doAuth_NEW a second time with the same key.
            CLIENT_msg_Invoke(doAuth_NEW(apikey))
        End If

        ' The grid is bound on success and on failure; after a failure it shows the cleared, empty
        ' table.
        DataGridView1.DataSource = games

        ' Assigning Nothing clears the rounds grid until a game row is entered.
        DataGridView2.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' A new Class_client is created on every click, and its three events are routed to the form's
    ''' handlers. Host comes from ToolStripTextBox9 and port from ToolStripTextBox10. Non-numeric
    ''' port text makes Convert.ToInt32 throw before Connect is tried.
    ''' </summary>
    Private Sub ВыплнитьПодключениеToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ВыплнитьПодключениеToolStripMenuItem.Click
        _CLIENT = New Class_client
        AddHandler _CLIENT.OnRead, AddressOf CLIENT_OnRead_Invoke
        AddHandler _CLIENT.Disconnected, AddressOf CLIENT_Disconnected_Invoke
        AddHandler _CLIENT.messege, AddressOf CLIENT_msg_Invoke

        If _CLIENT.Connect(ToolStripTextBox9.Text, Convert.ToInt32(ToolStripTextBox10.Text), 43) Then
            CLIENT_msg("Подключение установленно!")
            ToolStripStatusLabel5.Text = ("Подключение к серверу установлено!")
            StatusStrip1.BackColor = Color.LimeGreen
            ' On success the host and port fields are locked and the menu swaps to the disconnect
            ' item until РазорватьСоединение is used.
            ToolStripTextBox9.Enabled = False
            ToolStripTextBox10.Enabled = False
            ВыплнитьПодключениеToolStripMenuItem.Visible = False
            РазорватьСоединениеToolStripMenuItem.Visible = True
            Button30.Enabled = True
            ' Only the "tablo" and "spirit" destinations announce themselves at once, with team 0
            ' and the destination as both name and role. Other destinations announce later through
            ' ПрименитьToolStripMenuItem with a team number and name.
            If destination = "tablo" Or destination = "spirit" Then
                Try
                    Dim XML As String = "<root>
                        <role>client</role>
                        <type>clientconnect</type>
                            <content>
                            <team>0</team>
                            <name>" & destination.ToString & "</name>
                            <role>" & destination.ToString & "</role>
                            </content>
                        </root>"
                    ' Every message this form sends through _CLIENT ends with the `~` marker.
                    _CLIENT.Send(XML & "`~`")
                Catch ex As Exception
                    CLIENT_msg_Invoke(ex.Message)
                End Try
            End If

        Else
            CLIENT_msg("Не удалось установить подключение!")
        End If

    End Sub

    Private Sub РазорватьСоединениеToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles РазорватьСоединениеToolStripMenuItem.Click
        ' Restores the controls that the connect handler locked or hid, so the next connect can
        ' create a fresh client.
        _CLIENT.Disconnect("")
        ВыплнитьПодключениеToolStripMenuItem.Visible = True
        РазорватьСоединениеToolStripMenuItem.Visible = False
        ToolStripTextBox9.Enabled = True
        ToolStripTextBox10.Enabled = True
        StatusStrip1.BackColor = Color.RosyBrown
        ToolStripStatusLabel5.Text = ("Нет подключения к серверу")
        Button30.Enabled = False

    End Sub

    Private Sub СерверИПортToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles СерверИПортToolStripMenuItem.Click
        ' Fills the host field with the loopback address; the port field is left as it is.
        ToolStripTextBox9.Text = ("127.0.0.1")
    End Sub

    ''' <summary>
    ''' If the port is open, the handler sends the line "0", closes the port, clears psku_active and
    ''' asks the reader worker to stop. If the port is already closed, it only reports and clears
    ''' the flag.
    ''' </summary>
    Private Sub ОтключитьПСКУToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ОтключитьПСКУToolStripMenuItem.Click

        Try
            If cp.port1.IsOpen Then
                cp.port1.WriteLine("0" + vbNewLine)
                cp.port1.Close()
                psku_active = False
                ' CancelAsync only asks the worker to stop. Until it does, CancellationPending
                ' stays true, and both connect handlers refuse to open the port.
                If BackgroundWorker1.IsBusy Then BackgroundWorker1.CancelAsync()

            Else
                ToolStripStatusLabel3.Text = "ПСКУ не подключено"
                NotifyIcon1.BalloonTipTitle = "ПСКУ"
                NotifyIcon1.BalloonTipText = "Персональное сигнально-коммуникационное отключено."
                NotifyIcon1.ShowBalloonTip(1000)
                psku_active = False

            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)

        End Try

    End Sub

    Private Sub НайтиАвтоматическиToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles НайтиАвтоматическиToolStripMenuItem.Click
        ' Any port left open is closed first, so the search starts from a closed cp.port1 and can
        ' change PortName.
        If cp.port1.IsOpen Then cp.port1.Close()
        ' Tries COM1 to COM25 in order and stops at the first port whose reply sets psku_active.
        For i = 1 To 25
            Try
                ' When psku_active is already true the loop leaves at once without touching a
                ' port.
                If psku_active = False Then
                    ' While the worker is still stopping, each iteration only logs a wait message
                    ' and no port is tried.
                    If BackgroundWorker1.CancellationPending Then
                        CLIENT_msg_Invoke("Ожидание завершения операции")
                    Else
                        If cp.port1.IsOpen = False Then
                            cp.port1.PortName = "COM" & i
                            cp.port1.Open()
                            cp.port1.WriteLine("psku_finder" + vbNewLine)
                            ' The three-second ReadTimeout is set before ReadLine. A port that
                            ' does not answer in time throws a TimeoutException, and the Catch
                            ' below closes that port.
                            cp.port1.ReadTimeout = 3000
                            Dim result As String = cp.port1.ReadLine()
                            If result <> "" Then
                                ' Scenario.command_action gets the reply. Only psku_active, checked next,
                                ' decides whether this port is the device.
                                Scenario.command_action(result, Nothing)
                                If psku_active Then
                                    Exit For
                                Else
                                    ' A reply that did not set psku_active closes this port so the
                                    ' next COM number can be opened.
                                    cp.port1.Close()
                                End If
                            End If
                        End If
                    End If
                Else
                    Exit For
                End If
            Catch ex As Exception
                ' Any failure, such as a missing port, a port in use or a timeout, closes the port
                ' if it opened, and the loop goes on to the next number.
                If cp.port1.IsOpen Then cp.port1.Close()

            End Try

        Next
        If psku_active Then
            ' The reader worker starts only when a device was found. RunWorkerAsync throws if the
            ' worker is still busy.
            BackgroundWorker1.RunWorkerAsync()
            ToolStripStatusLabel3.Text = "ПСКУ подключено"
            NotifyIcon1.BalloonTipTitle = "ПСКУ"
            NotifyIcon1.BalloonTipText = "Персональное сигнально-коммуникационное устройство подключено к системе."
            NotifyIcon1.ShowBalloonTip(1000)

        Else
            ToolStripStatusLabel3.Text = "ПСКУ не обнаружено"
            NotifyIcon1.BalloonTipTitle = "ПСКУ"
            NotifyIcon1.BalloonTipText = "Персональное сигнально-коммуникационное устройство не обнаружено. Попробуйте установить драйвер или подключиться вручную."
            NotifyIcon1.ShowBalloonTip(5000)
        End If
    End Sub

    ''' <summary>
    ''' Manual connect to the port number typed in ToolStripTextBox2; for example, "3" opens COM3.
    ''' Nothing happens while the worker is stopping or the port is already open.
    ''' </summary>
    Private Sub ПодключитьToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ПодключитьToolStripMenuItem.Click
        Try
            If BackgroundWorker1.CancellationPending Then
                MsgBox("Ожидание завершения операции")
            Else
                If cp.port1.IsOpen = False Then
                    cp.port1.PortName = "COM" & Convert.ToInt32(ToolStripTextBox2.Text)
                    cp.port1.Open()
                    cp.port1.WriteLine("rand" + vbNewLine)
                    cp.port1.WriteLine("rand" + vbNewLine)
                    ' The reader worker starts after the port is open and the two "rand" lines are
                    ' written.
                    BackgroundWorker1.RunWorkerAsync()
                    ToolStripStatusLabel3.Text = "ПСКУ подключено"
                    NotifyIcon1.BalloonTipTitle = "ПСКУ"
                    NotifyIcon1.BalloonTipText = "Персональное сигнально-коммуникационное устройство подключено к системе."
                    NotifyIcon1.ShowBalloonTip(1000)


                    ' Set only after every step above succeeded; an exception in Open or WriteLine
                    ' skips it and the Catch shows the message.
                    psku_active = True
                End If
            End If
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)
        End Try
    End Sub

    Private Sub ПослатьКомандуУстройствуToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ПослатьКомандуУстройствуToolStripMenuItem.Click
        ' Free text from ToolStripTextBox3 is written only while psku_active is true.
        If psku_active Then cp.port1.WriteLine(ToolStripTextBox3.Text.ToString + vbNewLine)
    End Sub

    Private Sub ToolStripTextBox11_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripTextBox11.Click
        ' Placeholder handling: the hint text is cleared on click and put back on losing focus
        ' when the box is empty, so the hint and a real name never mix.
        If ToolStripTextBox11.Text = "Введите название" Then
            ToolStripTextBox11.Text = ""
        End If
    End Sub

    Private Sub ToolStripTextBox11_LostFocus(sender As System.Object, e As System.EventArgs) Handles ToolStripTextBox11.LostFocus
        If ToolStripTextBox11.Text = "" Then
            ToolStripTextBox11.Text = "Введите название"
        End If
    End Sub

    Private Sub ПрименитьToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ПрименитьToolStripMenuItem.Click
        Try

            ' Re-announces this client with a team number and name. Convert.ToInt32 turns "07"
            ' into "7" and throws on non-numeric text, which the Catch shows. The name is inserted
            ' as typed, so a name left on the hint text is sent as that text.
            Dim XML As String = "<root>
                        <role>client</role>
                        <type>clientconnect</type>
                            <content>
                            <team>" + Convert.ToInt32(ToolStripTextBox12.Text).ToString + "</team>
                            <name>" + ToolStripTextBox11.Text.ToString + "</name>
                            <role>" + destination.ToString + "</role>
                            </content>
                        </root>"
            _CLIENT.Send(XML & "`~`")
        Catch ex As Exception
            CLIENT_msg_Invoke(ex.Message)

        End Try
    End Sub

    Private Sub ПрмиенитьToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ПрмиенитьToolStripMenuItem.Click
        ' The delay is kept in Spiritsdelay and also set on Spirit. The MsgBox shows the value
        ' read back from Spirit.voice_delay.
        Spiritsdelay = Convert.ToInt32(ToolStripTextBox5.Text)
        Spirit.voice_delay = Spiritsdelay
        MsgBox(Spirit.voice_delay)
    End Sub

    Private Sub ПроизнестиЧислоToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ПроизнестиЧислоToolStripMenuItem.Click
        ' Text to speech

        If _SERVER.isStarted Then
            ' The digit goes to every spirit client only while the server runs. The local
            ' Spirit.say_digit call below runs in both cases.
            Dim XML As String = "<root>
                                        <role>spirit</role>
                                        <type>say_digit</type>
                                        <content>
                                            <digit>" + Convert.ToInt32(ToolStripTextBox6.Text).ToString + "</digit>
                                        </content>
                                    </root>"
            _SERVER.Send_to_all_spirits_queue(XML)
            _SERVER.execute_queue()
        End If
        ' Non-numeric text throws here, and this handler has no Try.
        Spirit.say_digit(Convert.ToInt32(ToolStripTextBox6.Text), False)
    End Sub

    Private Sub ЗапуститьСерверToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ЗапуститьСерверToolStripMenuItem.Click
        ' The port comes from ToolStripTextBox14. The start item is hidden after starting, so a
        ' second server cannot be created until ОстановитьСервер shows it again.
        _SERVER = New Class_Server(Convert.ToInt32(ToolStripTextBox14.Text), "Intellect+", 43)
        AddHandler _SERVER.OnRead, AddressOf SERVER_OnRead_invoke
        AddHandler _SERVER.Connect, AddressOf SERVER_Connect_invoke
        AddHandler _SERVER.Disconnect, AddressOf SERVER_Disconnect_invoke
        AddHandler _SERVER.messege, AddressOf SERVER_msg
        _SERVER.start()
        ЗапуститьСерверToolStripMenuItem.Visible = False
        ToolStripButton6.Enabled = True
        ОстановитьСерверToolStripMenuItem.Visible = True
        ToolStripStatusLabel5.Text = ("Сервер запущен и ждёт подключений на порт " + System.Convert.ToInt32(ToolStripTextBox14.Text).ToString)
        StatusStrip1.BackColor = Color.LimeGreen
    End Sub

    Private Sub ОстановитьСерверToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ОстановитьСерверToolStripMenuItem.Click
        ' Reverses the start handler's UI changes and disables ToolStripButton6 again.
        _SERVER.stop_server()
        ЗапуститьСерверToolStripMenuItem.Visible = True
        ToolStripButton6.Enabled = False
        ОстановитьСерверToolStripMenuItem.Visible = False
        StatusStrip1.BackColor = Color.RosyBrown
        ToolStripStatusLabel5.Text = ("Нет подключения к серверу")
    End Sub

    ''' <summary>
    ''' Marks the selected ListView1 row as group 0 and builds its ListView2 row. That row takes
    ''' column 0 from subitem 5 and column 1 from subitem 3, then gets a score of 0, 0, status
    ''' "Ожидание" and two empty columns. The last empty column is the step that the score buttons
    ''' read with Val as 0.
    ''' </summary>
    Private Sub ToolStripLabel1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripLabel1.Click
        If ListView1.SelectedItems.Count > 0 Then
            ListView1.SelectedItems(0).Group = ListView1.Groups(0)
            Dim ConnectedItem As New ListViewItem
            ' Replacing SubItems(0) replaces the item's own text.
            ConnectedItem.SubItems(0) = ListView1.SelectedItems(0).SubItems(5)
            ConnectedItem.SubItems.Add(ListView1.SelectedItems(0).SubItems(3))
            ' The Integer 0 is added as the text "0", which the score buttons later parse.
            ConnectedItem.SubItems.Add(0)
            ConnectedItem.SubItems.Add(0)
            ConnectedItem.SubItems.Add("Ожидание")
            ConnectedItem.SubItems.Add("")
            ConnectedItem.SubItems.Add("")
            ConnectedItem.Group = ListView2.Groups(0)
            ConnectedItem.Name = ListView1.SelectedItems(0).Name
            ' The lookup key is column 1 text, while the new row is keyed by the ListView1 item's
            ' Name. An existing row is replaced only when those two strings are equal; otherwise a
            ' second row is added.
            If ListView2.Items.IndexOfKey(ListView1.SelectedItems(0).SubItems(1).Text) = -1 Then
                ListView2.Items.Add(ConnectedItem)
            Else
                ListView2.Items(ListView2.Items.IndexOfKey(ListView1.SelectedItems(0).SubItems(1).Text)) = ConnectedItem
            End If
        End If
    End Sub

    ''' <summary>
    ''' These labels only regroup the selected ListView1 row. Label2 picks group 1, Label3 group 2,
    ''' Label7 group 3 and Label8 group 4. An index beyond the group count throws.
    ''' </summary>
    Private Sub ToolStripLabel2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripLabel2.Click
        If ListView1.SelectedItems.Count > 0 Then ListView1.SelectedItems(0).Group = ListView1.Groups(1)
    End Sub

    Private Sub ToolStripLabel3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripLabel3.Click
        If ListView1.SelectedItems.Count > 0 Then ListView1.SelectedItems(0).Group = ListView1.Groups(2)
    End Sub

    Private Sub ToolStripLabel7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripLabel7.Click
        If ListView1.SelectedItems.Count > 0 Then ListView1.SelectedItems(0).Group = ListView1.Groups(3)
    End Sub

    Private Sub ToolStripLabel8_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripLabel8.Click
        If ListView1.SelectedItems.Count > 0 Then ListView1.SelectedItems(0).Group = ListView1.Groups(4)
    End Sub

    Private Sub ToolStripTextBox7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripTextBox7.Click

    End Sub

    ''' <summary>
    ''' Starts task 1 only when a question is active and the server runs. It queues say_prepare for
    ''' spirits and normal_question for teams, clears isFreeAnswer and renders question 1.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        ' Начать задание 1
        If question_active_now Then
            If _SERVER.isStarted Then
                Label4.Text = "1"
                Dim XML As String = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>0</value>
                                        </content>
                                    </root>"
                _SERVER.Send_to_all_spirits_queue(XML)

                ' Открыть редакт
                _SERVER.Send_to_all_teams_queue("<root><role>server</role><type>normal_question</type></root>")
                isFreeAnswer = False

                XML2render("question", 1)
            End If
        End If
    End Sub

    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        ' Начать задание 2
        If question_active_now Then
            If _SERVER.isStarted Then
                Label4.Text = "2"
                ' Task 2 differs from task 1 in the say_prepare value and in filling TextBox2 and
                ' TextBox4 with question2 and answer2.
                Dim XML As String = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>-6</value>
                                        </content>
                                    </root>"
                _SERVER.Send_to_all_spirits_queue(XML)
                TextBox2.Text = question2.ToString
                TextBox4.Text = answer2.ToString

                ' Открыть редакт
                _SERVER.Send_to_all_teams_queue("<root><role>server</role><type>normal_question</type></root>")
                isFreeAnswer = False

                XML2render("question", 2)
            End If
        End If
    End Sub

    Private Sub ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click
        ' Начать задание 3
        If question_active_now Then
            If _SERVER.isStarted Then
                Label4.Text = "3"
                Dim XML As String = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>-7</value>
                                        </content>
                                    </root>"
                _SERVER.Send_to_all_spirits_queue(XML)
                ' Only task 3 calls execute_queue here, between queuing for spirits and for teams.
                ' The team message queued after it is not followed by another call in this
                ' handler.
                _SERVER.execute_queue()
                TextBox2.Text = question3.ToString
                TextBox4.Text = answer3.ToString
                ' Открыть редакт
                _SERVER.Send_to_all_teams_queue("<root><role>server</role><type>normal_question</type></root>")
                isFreeAnswer = False
                XML2render("question", 3)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on every row entry, including rows entered while the grid is rebound. It stores the
    ''' game's id, name and description from the entered row, then fetches and lists that game's
    ''' rounds.
    ''' </summary>
    Private Sub DataGridView1_RowEnter(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        Dim strr As String
        If DataGridView1.SelectedRows.Count > 0 Then
            ' isGame is cleared first, so it becomes True again only when all three cells are read
            ' without error.
            isGame = False
            If isMyGames And isAuth Then
                Try
                    ' e.RowIndex is the row being entered. An empty or non-numeric id throws, and
                    ' the Catch turns that into an "Error" message.
                    Dim inGameID As Integer = Convert.ToInt32(DataGridView1.Rows.Item(e.RowIndex).Cells("id").Value)
                    connected_game_id = inGameID
                    connected_game_name = DataGridView1.Rows.Item(e.RowIndex).Cells("Название").Value.ToString
                    connected_game_info = DataGridView1.Rows.Item(e.RowIndex).Cells("Описание").Value.ToString
                    isGame = True

                    strr = "ok"
                Catch ex As Exception
                    strr = "Error " & ex.Message
                End Try
            Else
                strr = "Не выполнены условия авторизации и наличия игры в системе."
            End If

            If strr = "ok" Then
                ' Rounds are fetched only after the game fields above are set. On failure the
                ' error text comes from a second getGameTasks_NEW call.
                If getGameTasks_NEW(apikey) = "ok" Then
                    Try
                        rounds.Rows.Clear()
                        ' The rounds grid is unbound and the combo emptied before refilling, so
                        ' rounds of the previous game do not remain.
                        DataGridView2.DataSource = Nothing
                        activeround.Items.Clear()
                        If isMyGames And isAuth Then
                            If isGame Then

                                Try
                                    ' Each round element needs id, name, info and no_minus
                                    ' children. A missing one throws and is reported as a markup
                                    ' error, leaving the rows added so far.
                                    For Each el As XElement In api_gamestasks.Element("root").Element("rounds").Elements("round")
                                        Dim rro As DataRow = rounds.NewRow
                                        rro("id") = el.Element("id").Value.ToString
                                        rro("Название") = el.Element("name").Value.ToString
                                        rro("Описание") = el.Element("info").Value.ToString
                                        rro("Не минусовать") = el.Element("no_minus").Value.ToString
                                        rounds.Rows.Add(rro)
                                    Next
                                    ' activeround lists round names in the same order as the
                                    ' rounds table, so combo index i matches table row i.
                                    For Each r As DataRow In rounds.Rows
                                        activeround.Items.Add(r.Item("Название").ToString)
                                    Next
                                    If rounds.Rows.Count > 0 Then
                                        ' The first round is selected by default. With no rounds
                                        ' the combo stays empty and unselected.
                                        activeround.SelectedIndex = 0
                                    End If

                                Catch ex As Exception
                                    CLIENT_msg("Ошибка в разметке категорий заданий раундов! " & ex.Message)
                                End Try
                            End If

                        Else
                            Dim myerror As String = "Не выполнены условия для получения категорий заданий этапа"
                        End If
                    Catch ex As Exception
                        CLIENT_msg_Invoke("Ошибка в структуре заданий API-XML " & ex.Message)
                    End Try


                Else
                    CLIENT_msg_Invoke(getGameTasks_NEW(apikey))
                End If
            Else
                CLIENT_msg_Invoke(strr)
            End If
        End If

    End Sub

End Class
