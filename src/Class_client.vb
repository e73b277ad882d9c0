''' <summary>
''' A client copy's link to the hub. Frames end with "`~`" and travel as UTF-8. Events come from
''' the link's reader thread, so handlers must marshal onto the UI thread.
''' </summary>
Public Class Class_client
    Public Delegate Sub StatusInvoker(ByVal t As String)

    Public Event OnRead(ByVal data As String)
    Public Event Disconnected(ByVal reason As String)
    Public Event messege(ByVal text As String)

    Private tcp As System.Net.Sockets.TcpClient
    Private closing As Boolean

    ''' <summary>
    ''' Connects and checks the hub's first frame "name|key". True only when the key is this one.
    ''' </summary>
    Public Function Connect(ByVal host As String, ByVal port As Integer, ByVal key As Integer) As Boolean
        Disconnect("")
        closing = False
        tcp = New System.Net.Sockets.TcpClient
        Try
            Dim ar As IAsyncResult = tcp.BeginConnect(host, port, Nothing, Nothing)
            If Not ar.AsyncWaitHandle.WaitOne(3000) Then Throw New TimeoutException("Сервер не отвечает")
            tcp.EndConnect(ar)
            Dim stream As System.Net.Sockets.NetworkStream = tcp.GetStream()
            stream.ReadTimeout = 3000
            ' Read up to the end of the first frame; whatever follows goes to the reader thread.
            Dim bytes As New System.IO.MemoryStream
            Dim buf(1023) As Byte
            Dim text As String = ""
            While text.IndexOf("`~`") < 0
                Dim n As Integer = stream.Read(buf, 0, buf.Length)
                If n <= 0 OrElse bytes.Length > 4096 Then Throw New Exception("Сервер не прислал ключ")
                bytes.Write(buf, 0, n)
                text = System.Text.Encoding.UTF8.GetString(bytes.ToArray())
            End While
            Dim first As String = text.Substring(0, text.IndexOf("`~`"))
            Dim rest As Byte() = bytes.ToArray()
            Dim used As Integer = System.Text.Encoding.UTF8.GetByteCount(first & "`~`")
            If first.Substring(first.LastIndexOf("|") + 1) <> key.ToString Then
                Throw New Exception("Неверный ключ сервера")
            End If
            stream.ReadTimeout = System.Threading.Timeout.Infinite
            Dim t As New System.Threading.Thread(Sub() ReadLoop(stream, rest, used))
            t.IsBackground = True
            t.Start()
            Return True
        Catch ex As Exception
            RaiseEvent messege("Ошибка подключения: " & ex.Message)
            closing = True
            tcp.Close()
            tcp = Nothing
            Return False
        End Try
    End Function

    ' The callers end the data with "`~`".
    Public Sub Send(ByVal data As String)
        Try
            Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(data)
            SyncLock Me
                tcp.GetStream().Write(bytes, 0, bytes.Length)
            End SyncLock
        Catch ex As Exception
            RaiseEvent messege("Не удалось отправить: нет подключения к серверу")
        End Try
    End Sub

    ''' <summary>
    ''' Closes the link from this side. Disconnected is raised only when a reason is given.
    ''' </summary>
    Public Sub Disconnect(ByVal reason As String)
        If tcp Is Nothing Then Exit Sub
        closing = True
        Try
            tcp.Close()
        Catch ex As Exception
        End Try
        tcp = Nothing
        If reason <> "" Then RaiseEvent Disconnected(reason)
    End Sub

    Private Sub ReadLoop(ByVal stream As System.Net.Sockets.NetworkStream, ByVal first As Byte(), ByVal used As Integer)
        Dim decoder As System.Text.Decoder = System.Text.Encoding.UTF8.GetDecoder()
        Dim buf(8191) As Byte
        Dim chars(8191) As Char
        Dim pending As New System.Text.StringBuilder
        ' Bytes that came with the handshake are handled like a first read.
        Dim n As Integer = first.Length - used
        Array.Copy(first, used, buf, 0, Math.Min(n, buf.Length))
        Try
            Do
                If n > 0 Then
                    Dim frames As String = Class_Server.TakeFrames(pending, decoder, buf, n, chars)
                    If frames <> "" Then RaiseEvent OnRead(frames)
                End If
                n = stream.Read(buf, 0, buf.Length)
            Loop While n > 0
        Catch ex As Exception
        End Try
        If Not closing Then
            closing = True
            stream.Close()
            RaiseEvent Disconnected("Сервер разорвал подключение")
        End If
    End Sub
End Class
