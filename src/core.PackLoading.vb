' Loads a game pack from a chosen XML file, shows the task under the cell the operator enters in
' the task grid, and pushes the pack and round or answer messages to connected clients through
' _SERVER. OpenFileDialog1_FileOk sets a fixed local user and game, then parses the file into
' api_gamestasks and fills the rounds table and the activeround list from it.
' DataGridView2_CellEnter and ToolStripButton8_Click both read api_gamestasks, so a pack must be
' loaded before they have data to work with. The round list is filled in the same order as the
' round elements, and the cell handler relies on that order to map a selected index back to a
' round.
Imports System.Xml

Partial Public Class core
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Maps the entered cell to a task: the row is the zero-based topic position inside the round
    ''' picked in activeround, and the column is the one-based task position inside that topic. For
    ''' example, row 1 and column 3 show the third task of the second topic. Column 0 is never used
    ''' for a task.
    ''' </summary>
    Private Sub DataGridView2_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellEnter
        If e.ColumnIndex > 0 Then
            If e.RowIndex > -1 Then
                ' Empty cells are not looked up; the Else branch deselects them instead.
                If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> "" Then


                    'висвечиваем вопрос
                    Dim ind As Integer = 0
                    Dim _round_id = 0
                    Dim _topic_id = 0

                    ' With no rounds loaded, entering a filled cell leaves the task fields as they
                    ' were.
                    If activeround.Items.Count > 0 Then
                        ind = -1
                        ' First pass: walk the rounds by position to find the selected one, then
                        ' walk its topics by position to reach the entered row, and keep both ids.
                        For Each element As System.Xml.Linq.XElement In api_gamestasks.Element("root").Element("rounds").Elements("round")
                            ind = ind + 1
                            If activeround.SelectedIndex = ind Then
                                Dim ind2 = -1
                                For Each element2 As System.Xml.Linq.XElement In element.Element("topics").Elements("topic")
                                    ind2 = ind2 + 1
                                    If e.RowIndex = ind2 Then
                                        _topic_id = element2.Element("id").Value

                                        _round_id = element.Element("id").Value
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If
                        Next


                        ' An id of zero means no topic matched the row, so no task is shown.
                        ' Otherwise a second pass finds the same round and topic again by id.
                        If _round_id > 0 And _topic_id > 0 Then
                            For Each rnd As System.Xml.Linq.XElement In api_gamestasks.Element("root").Element("rounds").Elements("round")
                                If rnd.Element("id").Value = _round_id Then
                                    For Each tpc As System.Xml.Linq.XElement In rnd.Element("topics").Elements("topic")
                                        If tpc.Element("id").Value = _topic_id Then
                                            Dim ind3 = 0
                                            For Each elem As System.Xml.Linq.XElement In tpc.Element("tasks").Elements("task")
                                                ' The counter starts at 1, so column 1 is the first
                                                ' task, which matches column 0 being outside the
                                                ' task range.
                                                ind3 = ind3 + 1

                                                If ind3 = e.ColumnIndex Then

                                                    Label23.Text = elem.Element("id").Value.ToString
                                                    Label3.Text = elem.Element("free_answer").Value.ToString
                                                    Label20.Text = elem.Element("title").Value.ToString
                                                    TextBox2.Text = elem.Element("text").Value.ToString
                                                    TextBox4.Text = elem.Element("answer").Value.ToString
                                                    Label2.Text = elem.Element("type").Value.ToString

                                                    ' The extra question slots are cleared before each
                                                    ' lookup so that a blitz task entered earlier does
                                                    ' not leave its second or third question behind.
                                                    question2 = ""
                                                    answer2 = ""
                                                    question3 = ""
                                                    answer3 = ""

                                                    ' Both extra-question buttons start disabled and are
                                                    ' turned on only when the matching text is present.
                                                    ToolStripButton2.Enabled = False
                                                    ToolStripButton4.Enabled = False

                                                    ' text2 and text3 are optional. When the element is
                                                    ' missing, reading Value throws and the empty Catch
                                                    ' leaves that slot empty and its button disabled.
                                                    ' Any non-empty extra text relabels the task type as
                                                    ' blitz, whatever the type element said.
                                                    Try
                                                        If elem.Element("text2").Value.ToString <> "" Then
                                                            question2 = elem.Element("text2").Value.ToString
                                                            answer2 = elem.Element("answer2").Value.ToString
                                                            ToolStripButton2.Enabled = True
                                                            Label2.Text = "blitz"
                                                        End If
                                                    Catch ex As Exception

                                                    End Try
                                                    Try
                                                        If elem.Element("text3").Value.ToString <> "" Then
                                                            question3 = elem.Element("text3").Value.ToString
                                                            answer3 = elem.Element("answer3").Value.ToString
                                                            ToolStripButton4.Enabled = True
                                                            Label2.Text = "blitz"
                                                        End If
                                                    Catch ex As Exception

                                                    End Try


                                                End If
                                            Next
                                            ' Leave the topic and round loops once the matching
                                            ' topic has been handled.
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next
                        End If

                    End If

                Else
                    ' Clearing the selection on empty cells stops a blank slot from staying
                    ' highlighted as if it held a task.
                    DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = False
                End If
            End If
        Else
            ' A cell in column 0 is deselected only when its row also has task columns.
            If e.ColumnIndex = 0 Then
                If DataGridView2.Rows(e.RowIndex).Cells.Count > 1 Then
                    DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = False
                End If
            End If
        End If
    End Sub


    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Runs only after the user confirms a file. The user, group, auth and game flags are all fixed
    ''' here, so the isMyGames, isAuth and isGame checks below always pass for a file load.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

        u_id = 1
        u_name = "Локальный пользователь"
        u_mail = "local@localhost"
        u_dmipid = "local"
        u_group = 4
        isAuth = True
        isMyGames = True

        ' Old rounds and list entries are cleared first, so loading a second file replaces the
        ' first one instead of adding to it.
        rounds.Clear()
        activeround.Items.Clear()

        ToolStripLabel5.Text = "Получено игр: 1"


        Dim ans = 1
        connected_game_id = ans
        connected_game_name = "Игра Интеллект+"
        connected_game_info = ""
        isGame = True

        Dim response
        Try
            ' The status text under root decides the outcome: OK continues, ERROR means the pack
            ' has no rounds or tasks, and anything else is reported as an authorization problem. A
            ' load or parse failure is caught, and its message is added to the shown text.
            api_gamestasks = XDocument.Load(OpenFileDialog1.FileName.ToString)
            If api_gamestasks.Element("root").Element("status") = "OK" Then
                response = "ok"
            ElseIf api_gamestasks.Element("root").Element("status") = "ERROR" Then
                response = "Выбранная игра не содержит раундов и/или заданий для них"
            Else
                response = "Не удалось получить данные, вероятно, проблема в авторизации"
            End If

        Catch ex As Exception
            response = "Запрос получения заданий не выполнен. Что-то пошло не так. " & ex.Message

        End Try


        Dim msg As String
        If response = "ok" Then

            Try
                ' The grid's data source is dropped before the rounds are rebuilt, so it does not
                ' keep showing data from the old pack.
                rounds.Rows.Clear()
                DataGridView2.DataSource = Nothing


                activeround.Items.Clear()

                If isMyGames And isAuth Then
                    If isGame Then
                        'показываем игру с её запросами
                        Try
                            ' Each round element becomes one row holding its id, name, info and
                            ' no_minus values. The rounds table must already define these columns,
                            ' or the assignment throws into the Catch below.
                            For Each element As System.Xml.Linq.XElement In api_gamestasks.Element("root").Element("rounds").Elements("round")
                                Dim dt As Data.DataRow = rounds.NewRow
                                dt("id") = element.Element("id").Value.ToString
                                dt("Название") = element.Element("name").Value.ToString
                                dt("Описание") = element.Element("info").Value.ToString
                                dt("Не минусовать") = element.Element("no_minus").Value.ToString

                                rounds.Rows.Add(dt)
                            Next

                            ' The list entries come from the table rows in order, so list index N
                            ' is the Nth round element, which the cell handler depends on.
                            For Each dr As Data.DataRow In rounds.Rows
                                activeround.Items.Add(dr("Название").ToString)
                            Next
                            ' The first round is selected automatically whenever at least one
                            ' exists.
                            If rounds.Rows.Count > 0 Then activeround.SelectedIndex = 0

                        Catch ex As Exception
                            CLIENT_msg("Ошибка в разметке категорий заданий раундов! " & ex.Message)
                        End Try


                    Else
                        'тут ничего не делаем
                    End If
                Else
                    msg = "Не выполнены условия для получения категорий заданий этапа"
                End If

            Catch ex As Exception
                CLIENT_msg_Invoke("Ошибка в структуре заданий API-XML " & ex.Message)
            End Try

        Else
            ' Any status other than OK is shown as a message, and nothing is rebuilt.
            CLIENT_msg_Invoke(response)
        End If

    End Sub

    Private Sub ToolStripButton5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton5.Click
        ' Loading continues in OpenFileDialog1_FileOk only if the user confirms a file.
        OpenFileDialog1.ShowDialog()

    End Sub

    Private Sub DataGridView2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick

    End Sub

    Private Sub DataGridView2_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.RowEnter

    End Sub

    Private Sub ToolStripButton8_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton8.Click
        ' Messages go out only while the server runs. The whole loaded pack is sent as XML text to
        ' the team, tablo and dictor queues.
        If _SERVER.isStarted Then
            'отправляем всем запрос на подсчет раунда
            Dim sr = api_gamestasks.ToString
            _SERVER.Send_to_all_teams_queue(sr)
            _SERVER.Send_to_all_tablo_queue(sr)
            _SERVER.Send_to_all_dictor_queue(sr)

            'отправляем всем духам начало нового раунда

            Dim spi As String = "<root>
                                <role>spirit</role>
                                <type>say_round</type>
                                <content>
                                    <value>" & (activeround.SelectedIndex + 1).ToString & "</value>
                                </content>
                            </root>"
            _SERVER.Send_to_all_spirits_queue(spi)
        End If

        'делаем рендер с этой страницей
        XML2render("menu", 0)
    End Sub

    Private Sub ansbutton_Click(sender As System.Object, e As System.EventArgs) Handles ansbutton.Click
        'рендерим правильный ответ на дистанции на весь экран
        'делаем рендер с этой страницей


        Dim spi As String = "<root>
                                        <role>spirit</role>
                                        <type>say_prepare</type>
                                        <content>
                                            <value>2</value>
                                        </content>
                                    </root>"

        _SERVER.Send_to_all_spirits_queue(spi)

        ' The text of Label4 is passed as the argument of the right_answer page.
        XML2render("right_answer", Label4.Text.ToString)

    End Sub

    Private Sub ToolStripTextBox8_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripTextBox8.Click

    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Designer cleanup: the components are disposed only on an explicit dispose, and the base
    ''' Dispose in Finally still runs if that throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
