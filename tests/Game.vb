
''' <summary>
''' A game on this machine: a host copy with its hub running and a pack loaded, team copies that
''' registered and entered the game, and a voice station. The voice station is the program's own
''' Class_client that only records what the hub sends it, so no clip holds the test up.
''' </summary>
Friend Class Game
    Public Host As AppCopy
    Public Port As Integer
    Public Teams As New List(Of AppCopy)
    Public Voice As Class_client
    Private ReadOnly frames As New Dictionary(Of Object, List(Of String))

    Public Shared ReadOnly Pack As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "game1.xml")

    Public Sub New(Optional ByVal teamCount As Integer = 2, Optional ByVal started As Boolean = True)
        Host = AppCopy.Host(Port)
        For i = 1 To teamCount
            Dim n = i
            Dim t = AppCopy.Client("team", Port)
            Record(t, t.Ask(Function(f) f._CLIENT))
            t.Act(Sub(f)
                      f.ToolStripTextBox11.Text = "Команда " & n
                      f.ToolStripTextBox12.Text = n.ToString
                      f.ПрименитьToolStripMenuItem.PerformClick()
                  End Sub)
            Teams.Add(t)
        Next
        Voice = New Class_client
        Record(Voice, Voice)
        Voice.Connect("127.0.0.1", Port, 43)
        Voice.Send("<root><role>client</role><type>clientconnect</type><content><team>0</team><name>spirit</name><role>spirit</role></content></root>`~`")
        Assert.True(Host.WaitUntil(Function(f) f.ListView1.Items.Cast(Of ListViewItem).Count(Function(x) x.SubItems(4).Text <> "-") = teamCount + 1))
        For Each t In Teams
            Assert.True(t.WaitUntil(Function(f) INTELLECT_.My.MyProject.Forms.client_window.team <> ""))
        Next
        ' Mono keeps one balloon window a process: team copies sharing this one would hang each
        ' other in ShowBalloonTip on a notice to all, so only team 1's copy keeps its tray icon.
        For Each t In Teams.Skip(1)
            t.Act(Sub(f) f.NotifyIcon1 = Nothing)
        Next
        ' The operator enters each team into the game (ListView1's first group).
        Host.Act(Sub(f)
                     For Each it As ListViewItem In f.ListView1.Items
                         If it.SubItems(4).Text = "team" Then
                             it.Selected = True
                             f.ToolStripLabel1.PerformClick()
                             it.Selected = False
                         End If
                     Next
                 End Sub)
        LoadPack(Host, Pack)
        If started Then Host.Act(Sub(f) f.ToolStripButton3.PerformClick())
    End Sub

    ''' <summary>Loads a pack file as the file dialog's OK does.</summary>
    Public Shared Sub LoadPack(ByVal copy As AppCopy, ByVal file As String)
        copy.Act(Sub(f)
                     f.TabControl1.SelectedTab = f.GameAdmin
                     f.OpenFileDialog1.FileName = file
                     GetType(FileDialog).GetMethod("OnFileOk", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.OpenFileDialog1, {New ComponentModel.CancelEventArgs})
                 End Sub)
    End Sub

    Private Sub Record(ByVal key As Object, ByVal link As Class_client)
        Dim l As New List(Of String)
        frames(key) = l
        AddHandler link.OnRead, Sub(data)
                                    SyncLock l
                                        l.AddRange(Split(data, "`~`").Where(Function(x) x <> ""))
                                    End SyncLock
                                End Sub
    End Sub

    ''' <summary>The frames a team copy (or the voice station) got so far whose type is the one given.</summary>
    Public Function Got(ByVal who As Object, ByVal type As String) As List(Of XDocument)
        Dim l = frames(who)
        SyncLock l
            Return l.Select(Function(x) XDocument.Parse(x)).Where(Function(x) x.Root.Element("type").Value = type).ToList()
        End SyncLock
    End Function

    Public Function WaitGot(ByVal who As Object, ByVal type As String, Optional ByVal count As Integer = 1) As List(Of XDocument)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While Got(who, type).Count < count AndAlso sw.ElapsedMilliseconds < 20000
            Thread.Sleep(50)
        End While
        Return Got(who, type)
    End Function

    Public Sub Forget()
        For Each l In frames.Values
            SyncLock l
                l.Clear()
            End SyncLock
        Next
    End Sub

    ''' <summary>Chooses a question cell as the operator does: row = topic, column = task.</summary>
    Public Sub Choose(ByVal row As Integer, ByVal col As Integer)
        Host.Act(Sub(f) f.DataGridView2.CurrentCell = f.DataGridView2.Rows(row).Cells(col))
    End Sub

    ''' <summary>ListView2 row of team n (1-based): its group index, score, false starts, status, answer, cost.</summary>
    Public Function Row(ByVal n As Integer) As String()
        Return Host.Ask(Function(f)
                            Dim it = f.ListView2.Items.Cast(Of ListViewItem).First(Function(x) x.SubItems(0).Text = n.ToString)
                            Return {f.ListView2.Groups.IndexOf(it.Group).ToString, it.SubItems(2).Text, it.SubItems(3).Text, it.SubItems(4).Text, it.SubItems(5).Text, it.SubItems(6).Text}
                        End Function)
    End Function

    Public Sub Close()
        For Each t In Teams
            t.Close()
        Next
        Try
            Voice.Disconnect("")
        Catch ex As Exception
        End Try
        Host.Close()
    End Sub
End Class
