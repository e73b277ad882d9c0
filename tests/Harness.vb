
' Every copy of the program owns UI threads and ports: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One copy of the program as a user starts it: the start screen, a role picked, core open. Each
''' copy runs on a UI thread of its own, so the forms' default instances are its own.
''' </summary>
Friend Class AppCopy
    Public Form As core
    Private ReadOnly ui As Thread

    Public Sub New(ByVal role As String)
        Dim ready As New ManualResetEvent(False)
        Dim failure As Exception = Nothing
        ui = New Thread(Sub()
                            Try
                                Dim s = INTELLECT_.My.MyProject.Forms.startscreen
                                s.Show()
                                Select Case role
                                    Case "server" : s.ServerButton.PerformClick()
                                    Case "team" : s.TeamButton.PerformClick()
                                    Case "tablo" : s.TabloButton.PerformClick()
                                    Case "dictor" : s.DictorButton.PerformClick()
                                    Case "spirit" : s.SpiritButton.PerformClick()
                                End Select
                                Form = INTELLECT_.My.MyProject.Forms.core
                            Catch ex As Exception
                                failure = ex
                            End Try
                            ready.Set()
                            Application.Run()
                        End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ready.WaitOne()
        If failure IsNot Nothing Then Throw New Exception("start failed", failure)
    End Sub

    ''' <summary>Runs fn on this copy's UI thread, as a user's action would.</summary>
    Public Function Ask(Of T)(ByVal fn As Func(Of core, T)) As T
        Dim r = Form.BeginInvoke(New Func(Of T)(Function() fn(Form)))
        If Not r.AsyncWaitHandle.WaitOne(20000) Then Throw New TimeoutException("the copy's UI thread did not answer")
        Return DirectCast(Form.EndInvoke(r), T)
    End Function

    Public Sub Act(ByVal a As Action(Of core))
        Ask(Function(f)
                a(f)
                Return True
            End Function)
    End Sub

    ''' <summary>The client window of this copy (its default instance on the UI thread).</summary>
    Public Function Window() As client_window
        Return Ask(Function(f) INTELLECT_.My.MyProject.Forms.client_window)
    End Function

    ''' <summary>Waits until cond holds, asking it on the UI thread.</summary>
    Public Function WaitUntil(ByVal cond As Func(Of core, Boolean), Optional ByVal ms As Integer = 20000) As Boolean
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do
            If Ask(cond) Then Return True
            If sw.ElapsedMilliseconds > ms Then Return False
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>Runs a click that shows a message box, closes the box and returns its text.</summary>
    Public Function ClickThroughBox(ByVal a As Action(Of core)) As String
        Form.BeginInvoke(New Action(Sub() a(Form)))
        Dim text As String = Nothing
        WaitUntil(Function(f)
                      For Each o As Form In Application.OpenForms
                          If o.GetType().Name = "MessageBoxForm" Then
                              text = CStr(o.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(o))
                              o.Close()
                              Return True
                          End If
                      Next
                      Return False
                  End Function)
        Return text
    End Function

    ''' <summary>A mouse click on a tool strip item, the way a user's reaches it: Mono's PerformClick
    ''' clicks a disabled item too, its mouse handling doesn't.</summary>
    Public Shared Sub MouseClick(ByVal item As ToolStripItem)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, item.Bounds.X + item.Bounds.Width \ 2, item.Bounds.Y + item.Bounds.Height \ 2, 0)
        For Each n In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            GetType(ToolStrip).GetMethod(n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(item.Owner, {e})
        Next
    End Sub

    Public Sub Close()
        Form.BeginInvoke(New Action(Sub()
                                        Form.Close()
                                        Application.ExitThread()
                                    End Sub))

    End Sub

    Public Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim p = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    ''' <summary>A host copy (h, or a new one) with its hub started from the Сервер menu.</summary>
    Public Shared Function Host(ByRef port As Integer, Optional ByVal h As AppCopy = Nothing) As AppCopy
        If h Is Nothing Then h = New AppCopy("server")
        Dim p = FreePort()
        port = p
        h.Act(Sub(f)
                  f.ToolStripTextBox14.Text = p.ToString
                  f.ЗапуститьСерверToolStripMenuItem.PerformClick()
              End Sub)
        Return h
    End Function

    ''' <summary>A client copy of the role, connected from the Подключение menu.</summary>
    Public Shared Function Client(ByVal role As String, ByVal port As Integer) As AppCopy
        Dim c As New AppCopy(role)
        c.Act(Sub(f)
                  f.ToolStripTextBox9.Text = "127.0.0.1"
                  f.ToolStripTextBox10.Text = port.ToString
                  f.ВыплнитьПодключениеToolStripMenuItem.PerformClick()
              End Sub)
        Return c
    End Function
End Class
