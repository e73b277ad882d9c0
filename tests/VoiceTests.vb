''' <summary>The voice: say_digit's clips, the voice settings and the voice station.</summary>
Public Class VoiceTests

    ''' <summary>The names of the clips a voice plays while act runs, in order.</summary>
    Private Shared Function Clips(ByVal v As voice, ByVal act As Action) As List(Of String)
        ' Each stream the player takes on during act is recorded in order through StreamChanged.
        Dim played As New List(Of IO.Stream)
        AddHandler v.Sp.StreamChanged, Sub() played.Add(v.Sp.Stream)
        act()
        ' Every stream-typed resource property is keyed by its full contents as Base64, so played
        ' streams are matched by content. Two resources with equal bytes would collide in
        ' ToDictionary.
        Dim names = GetType(INTELLECT_.My.Resources.Resources).GetProperties(Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Where(Function(p) GetType(IO.Stream).IsAssignableFrom(p.PropertyType)).ToDictionary(Function(p) Bytes(CType(p.GetValue(Nothing), IO.Stream)), Function(p) p.Name)
        Return played.Select(Function(s) names(Bytes(s))).ToList()
    End Function

    Private Shared Function Bytes(ByVal s As IO.Stream) As String
        Dim m As New IO.MemoryStream
        ' Rewinds first, so an earlier read does not shorten the copy. The stream is left at its
        ' end afterwards.
        s.Position = 0
        s.CopyTo(m)
        Return Convert.ToBase64String(m.ToArray())
    End Function

    <Theory>
    <InlineData(21005, "twenty odna tisyacha five")>
    <InlineData(2000, "dve tisyachi")>
    <InlineData(12000, "twelve tisyach")>
    <InlineData(-312, "minus three_h twelve")>
    Public Sub SayDigitPicksItsClips(ByVal n As Integer, ByVal expected As String)
        Dim v As New voice
        ' The clip names are joined with spaces, in play order, to compare against the expected
        ' text.
        Assert.Equal(expected, String.Join(" ", Clips(v, Sub() v.say_digit(n))))
    End Sub

    <Fact>
    Public Sub TheDelayBetweenPhrasesIsAppliedAndShown()
        Dim host As New AppCopy("spirit")
        Try
            host.Act(Sub(f) f.ToolStripTextBox5.Text = "250")
            ' ClickThroughBox clicks the apply item and returns the text of the box it raises,
            ' which must echo the typed delay.
            Assert.Equal("250", host.ClickThroughBox(Sub(f) f.ПрмиенитьToolStripMenuItem.PerformClick()))
            Assert.Equal(250, host.Ask(Function(f) f.Spiritsdelay))
        Finally
            host.Close()
        End Try
    End Sub
End Class
