''' <summary>
''' The TCP hub run by the host. Frames end with "`~`" and travel as UTF-8. Events come from the
''' hub's own threads, so handlers must marshal onto the UI thread.
''' </summary>
Public Class Class_Server
    ''' <summary>
    ''' Delegate shapes for marshalling the hub's events with Control.Invoke. The form wraps Connect
    ''' handlers in StatusInvoker4, and Disconnect and OnRead handlers in StatusInvoker2.
    ''' </summary>
    Public Delegate Sub StatusInvoker(ByVal t As String)
    Public Delegate Sub StatusInvoker2(ByVal client As handleClinet, ByVal t As String)
    Public Delegate Sub StatusInvoker3(ByVal t As String, ByVal client As handleClinet)
    Public Delegate Sub StatusInvoker4(ByVal client As handleClinet)
    Public Delegate Sub StatusInvoker5(ByVal doc As XDocument, ByVal client As handleClinet)

    ''' <summary>
    ''' Connect, OnRead and Disconnect are raised on the client's own reader thread. messege is
    ''' raised on whichever thread called start or stop_server, or on the accept thread.
    ''' </summary>
    Public Event Connect(ByVal client As handleClinet)
    Public Event Disconnect(ByVal client As handleClinet, ByVal reason As String)
    Public Event OnRead(ByVal client As handleClinet, ByVal data As String)
    Public Event messege(ByVal text As String)

    ''' <summary>
    ''' Connected clients by ID. Changes replace the whole table, so a For Each over the table
    ''' taken before a change is never disturbed by it.
    ''' </summary>
    Public User_List As New Hashtable

    Private port As Integer
    Private name As String
    ''' <summary>
    ''' Sent to every new client in the handshake frame. Class_client accepts the hub only when the
    ''' text after the last "|" equals its own key.
    ''' </summary>
    Private key As Integer
    Private started As Boolean
    Private listener As System.Net.Sockets.TcpListener
    ''' <summary>
    ''' Raised only through Interlocked.Increment, so client numbers are unique and start at "1".
    ''' </summary>
    Private counter As Integer
    ''' <summary>
    ''' Serialises the copy-and-replace of User_List between the accept and reader threads. Readers
    ''' of the table never take it.
    ''' </summary>
    Private listLock As New Object
    Private queue As New ArrayList   ' pairs {client, data}, sent by execute_queue

    Public Sub New(ByVal port As Integer, ByVal name As String, ByVal key As Integer)
        Me.port = port
        Me.name = name
        Me.key = key
    End Sub

    Public ReadOnly Property isStarted As Boolean
        Get
            Return started
        End Get
    End Property

    Public Sub start()
        ' If the listener fails to start, started stays False and no accept thread runs, so a
        ' later start tries again.
        If started Then Exit Sub
        Try
            listener = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Any, port)
            listener.Start()
        Catch ex As Exception
            RaiseEvent messege("Не удалось запустить сервер: " & ex.Message)
            Exit Sub
        End Try
        started = True
        Dim t As New System.Threading.Thread(AddressOf AcceptLoop)
        t.IsBackground = True
        t.Start()
        RaiseEvent messege("Сервер запущен, порт " & port.ToString)
    End Sub

    Public Sub stop_server()
        If Not started Then Exit Sub
        ' Cleared before listener.Stop, so the exception this causes in AcceptLoop is taken as a
        ' stop and not reported as an error.
        started = False
        Try
            listener.Stop()
        Catch ex As Exception
        End Try
        ' Frames queued but not yet sent are dropped, so an execute_queue after the stop writes
        ' nothing old.
        SyncLock queue
            queue.Clear()
        End SyncLock
        ' Each reader thread then reports its client with this reason.
        For Each d As DictionaryEntry In User_List
            Kick(CType(d.Value, handleClinet), "Сервер остановлен")
        Next
        RaiseEvent messege("Сервер остановлен")
    End Sub

    Public Sub userkick(ByVal id As String)
        ' A Hashtable lookup of an unknown id gives Nothing, so an unknown id does nothing.
        Dim c As handleClinet = CType(User_List(id), handleClinet)
        If c IsNot Nothing Then Kick(c, "Отключен сервером")
    End Sub

    Public Sub Send_user(ByVal client As handleClinet, ByVal data As String)
        ' Unlike Send_all, this appends the "`~`" terminator itself.
        Write(client, data & "`~`")
    End Sub

    ' The caller has already ended the data with "`~`".
    Public Sub Send_all(ByVal data As String)
        For Each d As DictionaryEntry In User_List
            Write(CType(d.Value, handleClinet), data)
        Next
    End Sub

    Public Sub Send_to_user_queue(ByVal client As handleClinet, ByVal data As String)
        SyncLock queue
            ' The data is stored without its terminator; execute_queue appends "`~`" when it
            ' sends.
            queue.Add(New Object() {client, data})
        End SyncLock
    End Sub

    Public Sub Send_to_all_teams_queue(ByVal data As String)
        QueueRole("team", data)
    End Sub

    Public Sub Send_to_all_tablo_queue(ByVal data As String)
        QueueRole("tablo", data)
    End Sub

    Public Sub Send_to_all_dictor_queue(ByVal data As String)
        QueueRole("dictor", data)
    End Sub

    Public Sub Send_to_all_spirits_queue(ByVal data As String)
        QueueRole("spirit", data)
    End Sub

    Public Sub execute_queue()
        Dim items As Object()
        SyncLock queue
            ' The queue is taken and emptied under the lock, but written outside it. Slow sends
            ' therefore never block threads that are queueing, and items added during the writes
            ' wait for the next call. Items go out in the order they were queued.
            items = queue.ToArray()
            queue.Clear()
        End SyncLock
        For Each item As Object() In items
            Write(CType(item(0), handleClinet), CStr(item(1)) & "`~`")
        Next
    End Sub

    Private Sub QueueRole(ByVal role As String, ByVal data As String)
        For Each d As DictionaryEntry In User_List
            Dim c As handleClinet = CType(d.Value, handleClinet)
            ' Exact, case-sensitive match. A client whose role was never set ("") matches no role.
            If c.GetClientRole = role Then Send_to_user_queue(c, data)
        Next
    End Sub

    ' A failed write closes the link; the reader thread then reports the client.
    Private Sub Write(ByVal client As handleClinet, ByVal data As String)
        If client Is Nothing OrElse client.sock Is Nothing Then Exit Sub
        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(data)
        Try
            ' Locking on the client keeps whole frames from different threads from interleaving on
            ' one stream. With the 5000 ms SendTimeout set in AcceptLoop, a stuck client throws
            ' here and is kicked.
            SyncLock client
                client.sock.GetStream().Write(bytes, 0, bytes.Length)
            End SyncLock
        Catch ex As Exception
            Kick(client, "Ошибка отправки: " & ex.Message)
        End Try
    End Sub

    Private Sub Kick(ByVal client As handleClinet, ByVal reason As String)
        ' The first reason wins. Later kicks, including the one ReadLoop makes on a peer close,
        ' keep it for the Disconnect event.
        If client.reason Is Nothing Then client.reason = reason
        Try
            ' Kick does not touch User_List. Closing the socket ends that client's blocking Read,
            ' and ReadLoop then removes the client and reports it.
            client.sock.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AcceptLoop()
        While started
            Dim tcp As System.Net.Sockets.TcpClient
            Try
                tcp = listener.AcceptTcpClient()
            Catch ex As Exception
                If started Then RaiseEvent messege("Ошибка сервера: " & ex.Message)
                Exit While
            End Try
            Try
                tcp.SendTimeout = 5000
                Dim c As New handleClinet
                c.sock = tcp
                ' The GUID is the table key and the ListView key. Number is the 1-based order of
                ' arrival.
                c.ID = Guid.NewGuid().ToString()
                c.Number = System.Threading.Interlocked.Increment(counter).ToString()
                c.IP = CType(tcp.Client.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString()
                ' Handshake: the first frame is "name|key".
                Write(c, name & "|" & key.ToString & "`~`")
                SyncLock listLock
                    ' Copy, add, then swap, so a For Each running over the old table is not
                    ' disturbed.
                    Dim t As Hashtable = CType(User_List.Clone(), Hashtable)
                    t.Add(c.ID, c)
                    User_List = t
                End SyncLock
                ' A stop that came in meanwhile missed this client.
                If Not started Then Kick(c, "Сервер остановлен")
                ' Started even for a client kicked just above, so the removal and the Disconnect
                ' event still happen on its reader thread.
                Dim r As New System.Threading.Thread(Sub() ReadLoop(c))
                r.IsBackground = True
                r.Start()
            Catch ex As Exception
                RaiseEvent messege("Ошибка подключения клиента: " & ex.Message)
                tcp.Close()
            End Try
        End While
    End Sub

    Private Sub ReadLoop(ByVal c As handleClinet)
        ' One decoder per connection keeps a UTF-8 character split across two reads intact.
        Dim decoder As System.Text.Decoder = System.Text.Encoding.UTF8.GetDecoder()
        Dim buf(8191) As Byte
        Dim chars(8191) As Char
        Dim pending As New System.Text.StringBuilder
        ' Raised here, not in AcceptLoop, so a slow handler never holds up other connects.
        RaiseEvent Connect(c)
        Try
            Dim stream As System.Net.Sockets.NetworkStream = c.sock.GetStream()
            Do
                Dim n As Integer = stream.Read(buf, 0, buf.Length)
                ' Read returns 0 when the peer closes the connection.
                If n <= 0 Then Exit Do
                Dim frames As String = TakeFrames(pending, decoder, buf, n, chars)
                If frames <> "" Then RaiseEvent OnRead(c, frames)
            Loop
        Catch ex As Exception
        End Try
        ' Remove the client once and report it.
        SyncLock listLock
            If Not User_List.ContainsKey(c.ID) Then Exit Sub
            Dim t As Hashtable = CType(User_List.Clone(), Hashtable)
            t.Remove(c.ID)
            User_List = t
        End SyncLock
        ' On a peer close no reason is set yet, so this one is used. After a hub-side kick, the
        ' earlier reason stays.
        Kick(c, "Клиент закрыл подключение")
        RaiseEvent Disconnect(c, c.reason)
    End Sub

    ''' <summary>
    ''' Decodes n bytes read into pending and takes off the complete frames, up to the last "`~`"
    ''' ("" when none has ended yet); the tail waits for its "`~`". The client link reads the same way.
    ''' </summary>
    Friend Shared Function TakeFrames(ByVal pending As System.Text.StringBuilder, ByVal decoder As System.Text.Decoder, ByVal buf As Byte(), ByVal n As Integer, ByVal chars As Char()) As String
        ' The last two characters already held are searched again, so a delimiter split across
        ' reads is still found. For example, pending "ab`~" (length 4) gives from 2. New chars
        ' "`cd" make "ab`~`cd". The match is at idx 0, so cut = 2+0+3 = 5: the result is "ab`~`"
        ' and "cd" stays pending.
        Dim from As Integer = Math.Max(0, pending.Length - 2)
        ' GetChars may return fewer characters than bytes when the buffer ends inside a multi-byte
        ' character. The decoder holds those bytes for the next call.
        pending.Append(chars, 0, decoder.GetChars(buf, 0, n, chars, 0))
        ' LastIndexOf takes every complete frame at once. The result can hold several frames,
        ' which the form splits on "`~`".
        Dim idx As Integer = pending.ToString(from, pending.Length - from).LastIndexOf("`~`")
        If idx < 0 Then Return ""
        Dim cut As Integer = from + idx + 3
        Dim frames As String = pending.ToString(0, cut)
        pending.Remove(0, cut)
        Return frames
    End Function

    ''' <summary>
    ''' One connected client and its game state.
    ''' </summary>
    Public Class handleClinet
        Public ID As String
        Public Number As String
        Public IP As String
        ''' <summary>
        ''' Plain public game fields. Nothing in the hub itself reads or writes them.
        ''' </summary>
        Public stavka As Integer
        Public kopilka As Integer
        Public bonus_counter As Integer
        Public bonus_imune As Boolean
        Public tablo_header As String = ""
        Public tablo_body As String = ""
        Public tablo_bottom As String = ""

        Friend sock As System.Net.Sockets.TcpClient
        Friend reason As String   ' why the link was closed by the hub

        ''' <summary>
        ''' Starts as "", so the client gets no role-queued frames until SetClientRole runs.
        ''' </summary>
        Private role As String = ""
        Private team_name As String = ""
        Private team_number As Integer
        Private falstart As Boolean

        Public Function GetClientRole() As String
            Return role
        End Function
        Public Sub SetClientRole(ByVal value As String)
            role = value
        End Sub
        Public Function GetTeamName() As String
            Return team_name
        End Function
        Public Sub SetTeamName(ByVal value As String)
            team_name = value
        End Sub
        Public Function GetTeamNumber() As Integer
            Return team_number
        End Function
        Public Sub SetTeamNumber(ByVal value As Integer)
            team_number = value
        End Sub
        Public Function GetTeamFalstart() As Boolean
            Return falstart
        End Function
        Public Sub SetTeamFalstart(ByVal value As Boolean)
            falstart = value
        End Sub
    End Class
End Class
