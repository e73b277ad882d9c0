''' <summary>
''' Speaks game announcements and numbers by playing embedded audio clips one after another through
''' a single shared SoundPlayer. Each method loads a clip into Sp, starts it, and usually blocks the
''' calling thread for about the clip's length plus voice_delay, so the next clip is not cut off
''' when the same player is reloaded. Composite phrases such as a team, a bid or a round number are
''' built from the team word and say_digit, which breaks a number into spoken parts recursively.
''' Methods with no pause return at once, so a clip that follows right after them can cut them
''' short.
''' </summary>
Public Class voice
    ''' <summary>
    ''' One player is shared by every method, so loading a new Stream and calling Play stops
    ''' whatever clip is still sounding; the sleeps after Play are what keep phrases intact.
    ''' </summary>
    Public Sp As New System.Media.SoundPlayer
    ''' <summary>
    ''' Extra milliseconds added to every pause in the class, so that all spoken sequences can be
    ''' slowed down together; at 0 each pause is just the hard-coded clip length.
    ''' </summary>
    Public voice_delay As Integer = 0

    ''' <summary>
    ''' Pauses for dig plus voice_delay milliseconds without playing anything, for callers that need
    ''' a gap between announcements.
    ''' </summary>
    Public Sub wait(ByVal dig As Integer)
        System.Threading.Thread.Sleep(voice_delay + dig)
    End Sub

    ''' <summary>
    ''' team and stavka are untyped and are converted to Integer when they are passed to say_team
    ''' and say_digit; the sequence is team word, team number, bid clip, then the bid amount.
    ''' </summary>
    Public Sub say_make_stavka(ByVal team, ByVal stavka)
        say_team(team)
        Sp.Stream = My.Resources.make_auction
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 1250)
        say_digit(stavka)
    End Sub

    Public Sub say_bonus_activated()
        Sp.Stream = My.Resources.bonus_activated
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 2000)
    End Sub

    ''' <summary>
    ''' A negative or omitted tnumber skips the team prefix. The clip is left playing with no pause,
    ''' so the caller must wait before the next clip or it will be cut off.
    ''' </summary>
    Public Sub say_get_bonus_double(Optional ByVal tnumber As Integer = -1)
        If tnumber > -1 Then
            say_team(tnumber)
        End If
        Sp.Stream = My.Resources.get_double
        Sp.Play()
    End Sub

    Public Sub say_get_imun(Optional ByVal tnumber As Integer = -1)
        If tnumber > -1 Then
            say_team(tnumber)
        End If
        Sp.Stream = My.Resources.get_imun
        Sp.Play()
    End Sub

    ''' <summary>
    ''' Unlike the double and immunity announcements, this one blocks for 2000 ms plus voice_delay
    ''' after starting its clip.
    ''' </summary>
    Public Sub say_get_bonus_pig(Optional ByVal tnumber As Integer = -1)
        If tnumber > -1 Then
            say_team(tnumber)
        End If
        Sp.Stream = My.Resources.Pig
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 2000)
    End Sub

    Public Sub say_bonus_killed()
        Sp.Stream = My.Resources.kill_bonuses
        Sp.Play()
    End Sub

    Public Sub say_stavka_accepted()
        Sp.Stream = My.Resources.stavka_accepted
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 1400)
    End Sub

    Public Sub say_round_ended()
        Sp.Stream = My.Resources.round_complete
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 1100)
    End Sub

    Public Sub say_listen_results()
        Sp.Stream = My.Resources.round_result_show
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 3100)
    End Sub

    ''' <summary>
    ''' Speaks an integer from -999999 to 999999 as a chain of clips, recursing on the remainder
    ''' after each leading part. flag selects the alternate clips for 1 and 2 and is passed down to
    ''' the units, which the thousands branch uses for the count of thousands. A nonzero value of
    ''' 1000000 or more in magnitude matches no branch and says nothing, except the minus clip for
    ''' negatives.
    ''' </summary>
    Public Sub say_digit(ByVal dig As Integer, Optional ByVal flag As Boolean = False)

        ' Negatives say the minus clip and then continue with the absolute value, so -15 becomes
        ' minus, fifteen.
        If dig < 0 Then
            dig = -1 * dig
            Sp.Stream = My.Resources.minus
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 565)
        End If
        If dig = 0 Then
            Sp.Stream = My.Resources.zero
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 380)
        ElseIf dig = 1 Then
            If flag Then
                Sp.Stream = My.Resources.odna
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 360)
            Else
                Sp.Stream = My.Resources.one
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 440)
            End If
        ElseIf dig = 2 Then
            If flag Then
                Sp.Stream = My.Resources.dve
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 335)
            Else
                Sp.Stream = My.Resources.two
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 316)
            End If
        ElseIf dig = 3 Then
            Sp.Stream = My.Resources.three
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 225)
        ElseIf dig = 4 Then
            Sp.Stream = My.Resources.four
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 483)
        ElseIf dig = 5 Then
            Sp.Stream = My.Resources.five
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 305)
        ElseIf dig = 6 Then
            Sp.Stream = My.Resources.six
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 435)
        ElseIf dig = 7 Then
            Sp.Stream = My.Resources.seven
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 360)
        ElseIf dig = 8 Then
            Sp.Stream = My.Resources.eight
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 455)
        ElseIf dig = 9 Then
            Sp.Stream = My.Resources.nine
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 540)
        ElseIf dig = 10 Then
            Sp.Stream = My.Resources.ten
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 500)
        ElseIf dig = 11 Then
            Sp.Stream = My.Resources.eleven
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 670)
        ElseIf dig = 12 Then
            Sp.Stream = My.Resources.twelve
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 700)
        ElseIf dig = 13 Then
            Sp.Stream = My.Resources.thirteen
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 600)
        ElseIf dig = 14 Then
            Sp.Stream = My.Resources.fourteen
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 760)
        ElseIf dig = 15 Then
            Sp.Stream = My.Resources.fifteen
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 600)
        ElseIf dig = 16 Then
            Sp.Stream = My.Resources.sixteen
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 715)
        ElseIf dig = 17 Then
            Sp.Stream = My.Resources.seventheen
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 675)
        ElseIf dig = 18 Then
            Sp.Stream = My.Resources.eighteen
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 775)
        ElseIf dig = 19 Then
            Sp.Stream = My.Resources.nineteen
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 765)
        ElseIf dig < 100 Then
            If dig \ 10 = 2 Then
                Sp.Stream = My.Resources.twenty
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 535)
            ElseIf dig \ 10 = 3 Then
                Sp.Stream = My.Resources.thirty
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 425)
            ElseIf dig \ 10 = 4 Then
                Sp.Stream = My.Resources.fourty
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 420)
            ElseIf dig \ 10 = 5 Then
                Sp.Stream = My.Resources.fivety
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 600)
            ElseIf dig \ 10 = 6 Then
                Sp.Stream = My.Resources.sixty
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 690)
            ElseIf dig \ 10 = 7 Then
                Sp.Stream = My.Resources.seventy
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 635)
            ElseIf dig \ 10 = 8 Then
                Sp.Stream = My.Resources.eighty
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 740)
            ElseIf dig \ 10 = 9 Then
                Sp.Stream = My.Resources.ninety
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 710)
            End If
            ' The units are spoken by recursion with the same flag, so 47 plays forty and then
            ' seven; round tens such as 40 skip this and say only the tens clip.
            If dig Mod 10 > 0 Then
                say_digit(dig Mod 10, flag)
            End If
        ElseIf dig < 1000 Then
            ' Picks the hundreds clip from dig \ 100, then recurses on dig Mod 100, so 305 plays
            ' the three-hundreds clip and then five, while 300 stops after the hundreds.
            If dig \ 100 = 1 Then
                Sp.Stream = My.Resources.one_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 365)
            ElseIf dig \ 100 = 2 Then
                Sp.Stream = My.Resources.two_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 490)
            ElseIf dig \ 100 = 3 Then
                Sp.Stream = My.Resources.three_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 400)
            ElseIf dig \ 100 = 4 Then
                Sp.Stream = My.Resources.four_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 600)
            ElseIf dig \ 100 = 5 Then
                Sp.Stream = My.Resources.five_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 420)
            ElseIf dig \ 100 = 6 Then
                Sp.Stream = My.Resources.six_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 510)
            ElseIf dig \ 100 = 7 Then
                Sp.Stream = My.Resources.seven_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 590)
            ElseIf dig \ 100 = 8 Then
                Sp.Stream = My.Resources.eight_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 720)
            ElseIf dig \ 100 = 9 Then
                Sp.Stream = My.Resources.nine_h
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 680)
            End If
            If dig Mod 100 > 0 Then
                say_digit(dig Mod 100, flag)
            End If
        ElseIf dig < 1000000 Then
            ' The thousands count is spoken with flag True so a final 1 or 2 uses the alternate
            ' clip; for 21000 this plays twenty, then the flagged one.
            say_digit(dig \ 1000, True)
            ' Chooses the word for thousands by the last digits of the count. `\` binds tighter
            ' than Mod, so `dig \ 1000 Mod 10` is the last digit of the count. A count ending in 1
            ' but not 11 takes this clip, for example 21 since 21 Mod 100 = 21.
            If dig \ 1000 Mod 10 = 1 And Not dig \ 1000 Mod 100 = 11 Then
                Sp.Stream = My.Resources.tisyacha
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 550)
            ElseIf (dig \ 1000 Mod 10 > 1 And dig \ 1000 Mod 10 < 5) And dig \ 1000 Mod 100 > 20 _
                Or dig \ 1000 Mod 10 > 1 And dig \ 1000 Mod 10 < 5 And dig \ 1000 Mod 100 < 10 Then
                Sp.Stream = My.Resources.tisyachi
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 550)
            Else
                Sp.Stream = My.Resources.tisyach
                Sp.Play()
                System.Threading.Thread.Sleep(voice_delay + 550)
            End If
            ' The remainder below 1000 keeps the caller's flag, so 2005 plays the flagged two, the
            ' thousands word, and then five.
            If dig Mod 1000 > 0 Then
                say_digit(dig Mod 1000, flag)
            End If
        End If
    End Sub

    Public Sub say_breakfast()
        Sp.Stream = My.Resources.five_minutes_break
        Sp.Play()
    End Sub

    ''' <summary>
    ''' Blocks for six seconds plus voice_delay, the longest fixed pause in the class.
    ''' </summary>
    Public Sub say_blitzwin()
        Sp.Stream = My.Resources.BlitzWinWin
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 6000)
    End Sub

    Public Sub say_monetka()
        Sp.Stream = My.Resources.monetka
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 1000)
    End Sub

    ''' <summary>
    ''' z is untyped and converted to Integer for say_digit; the round clip plays first and its 1300
    ''' ms pause keeps the number from cutting it off.
    ''' </summary>
    Public Sub say_round(ByVal z)
        Sp.Stream = My.Resources.round_start_1
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 1300)
        say_digit(z)
    End Sub

    Public Sub say_answering_team(ByVal team_num As Integer)
        Sp.Stream = My.Resources.answering
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 1000)
        ' Calling say_team with no argument plays only the team word, and the number is then
        ' spoken directly, so a negative team_num is still read out with minus.
        say_team()
        say_digit(team_num)
    End Sub

    Public Sub say_team_banned(ByVal tnamber As Integer)
        say_team(tnamber)
        Sp.Stream = My.Resources.banned_team
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 3000)
    End Sub

    ''' <summary>
    ''' Plays the team word and, for tnamber of 0 or more, the number; the default -1 means the word
    ''' alone.
    ''' </summary>
    Public Sub say_team(Optional ByVal tnamber As Integer = -1)
        Sp.Stream = My.Resources.team
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 900)
        If tnamber > -1 Then
            say_digit(tnamber)
        End If
    End Sub

    ''' <summary>
    ''' The team prefix, if any, is spoken and finished before the choice clip starts.
    ''' </summary>
    Public Sub say_choise(Optional ByVal tnumber As Integer = -1)
        If tnumber > -1 Then
            say_team(tnumber)
        End If
        Sp.Stream = My.Resources.choise
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 773)
    End Sub

    Public Sub say_free_answer()
        Sp.Stream = My.Resources.free_answer
        Sp.Play()
        System.Threading.Thread.Sleep(voice_delay + 2130)
    End Sub

    ''' <summary>
    ''' y selects the clip: 0 picks one of 1 to 4 at random, because Random.Next excludes its upper
    ''' bound of 5. The values -1 to -7 select the special clips, and any other value plays nothing.
    ''' None of these branches pauses, so the method returns while the clip is still playing.
    ''' </summary>
    Public Sub say_prepare(Optional ByVal y As Integer = 0)
        Dim rnd As New Random
        If y = 0 Then y = rnd.Next(1, 5)

        If y = -1 Then
            Sp.Stream = My.Resources.cat_in_the_bag
            Sp.Play()
        End If
        If y = -2 Then
            Sp.Stream = My.Resources.auction
            Sp.Play()
        End If
        If y = -3 Then
            Sp.Stream = My.Resources.armageddon
            Sp.Play()
        End If
        If y = -4 Then
            Sp.Stream = My.Resources.BlitzQe
            Sp.Play()
        End If
        If y = -5 Then
            Sp.Stream = My.Resources.BlindQm
            Sp.Play()
        End If
        If y = -6 Then
            Sp.Stream = My.Resources.NextBlitz1
            Sp.Play()
        End If
        If y = -7 Then
            Sp.Stream = My.Resources.NextBlitz2
            Sp.Play()
        End If
        If y = 1 Then
            Sp.Stream = My.Resources.q_prepare
            Sp.Play()
        End If
        If y = 2 Then
            Sp.Stream = My.Resources.q_prepare_2
            Sp.Play()
        End If
        If y = 3 Then
            Sp.Stream = My.Resources.q_prepare_3
            Sp.Play()
        End If
        If y = 4 Then
            Sp.Stream = My.Resources.q_prepare_4
            Sp.Play()
        End If
    End Sub

    Public Sub say_deactivate()
        Dim rnd As New Random
        ' Next(1, 3) returns 1 or 2, so exactly one of the two variants plays, each with its own
        ' pause length.
        Dim z As Integer = rnd.Next(1, 3)

        If z = 1 Then
            Sp.Stream = My.Resources.q_deactivate
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 985)
        End If
        If z = 2 Then
            Sp.Stream = My.Resources.q_deactivate_2
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 1070)
        End If
    End Sub

    Public Sub say_wrong()
        Dim rnd As New Random
        ' Same two-way random choice as say_deactivate; the second variant is longer and pauses
        ' 1800 ms instead of 1400 ms.
        Dim z As Integer = rnd.Next(1, 3)

        If z = 1 Then
            Sp.Stream = My.Resources.wrong
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 1400)
        End If
        If z = 2 Then
            Sp.Stream = My.Resources.wrong_2
            Sp.Play()
            System.Threading.Thread.Sleep(voice_delay + 1800)
        End If
    End Sub

End Class
