Imports System.Reflection

''' <summary>
''' The rules that the jobs rest on: reading and showing times, the tick, Next, setup and the
''' time correction.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub MakeSeconds_ReadsEveryDurationForm_AndMakeHHMMSSWritesThem()
        Using d As New dlgGameSetup
            ' Colon-separated forms are read from the right as seconds, minutes and hours:
            ' "1:30:00" is 5400 and "5:30" is 330.
            Assert.Equal(5400L, Run(d, "MakeSeconds", "1:30:00"))
            Assert.Equal(330L, Run(d, "MakeSeconds", "5:30"))
            Assert.Equal(30L, Run(d, "MakeSeconds", "30"))
            ' A bare number is read as digit pairs from the right: "330" is 3 minutes 30 seconds
            ' (210), and "13000" is 1:30:00 (5400). Dots, commas and slashes separate like colons.
            Assert.Equal(210L, Run(d, "MakeSeconds", "330"))
            Assert.Equal(5400L, Run(d, "MakeSeconds", "13000"))
            Assert.Equal(5400L, Run(d, "MakeSeconds", "1.30.00"))
            Assert.Equal(5400L, Run(d, "MakeSeconds", "1,30,00"))
            Assert.Equal(5400L, Run(d, "MakeSeconds", "1/30/00"))
            ' An empty text fails with a FormatException, which the reflective call wraps in a
            ' TargetInvocationException.
            Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() Run(d, "MakeSeconds", ""))
            Assert.IsType(Of FormatException)(ex.InnerException)
            ' With True the hours are written too, so 1830 gives 00:30:30. With False, 3700 (1
            ' hour 1 minute 40 seconds) comes out as 01:40, without the hours.
            Assert.Equal("00:30:30", Run(d, "MakeHHMMSS", 1830L, True))
            Assert.Equal("01:40", Run(d, "MakeHHMMSS", 3700L, False))
        End Using
    End Sub

    <Fact>
    Public Sub Counter_ShowsHoursAndMinutesOnlyWhenThere_AndMakeMMSSKeepsTheMinutes()
        Using f As frmMain = NewGame(2, "1:02:05", "0")
            Dim counts As Label() = Field(f, "lblPlayerCount")
            ' Field returns the form's own array, so writing into it and calling UpdateCounter
            ' redraws the label from the new value.
            Dim counter As Long() = Field(f, "lPlayerCounter")
            Assert.Equal("01:02:05", counts(1).Text)
            counter(1) = 65
            Run(f, "UpdateCounter", 1)
            ' 65 seconds shows as minutes and seconds; 5 seconds shows as seconds only.
            Assert.Equal("01:05", counts(1).Text)
            counter(1) = 5
            Run(f, "UpdateCounter", 1)
            Assert.Equal("05", counts(1).Text)
            ' MakeMMSS does not roll minutes into hours: 3725 seconds is 62 minutes and 5 seconds.
            Assert.Equal("62:05", Run(f, "MakeMMSS", 3725L))
        End Using
    End Sub

    <Fact>
    Public Sub Tick_WarnsOnlyAtTheWarningTime()
        ' With 12 seconds and a warning at 10, the first tick leaves 11 and no warning. The second
        ' reaches exactly 10 and turns only the current player's name yellow.
        Using f As frmMain = NewGame(2, "12", "10")
            Dim names As Label() = Field(f, "lblPlayerName")
            Start(f)
            Tick(f)
            Assert.Equal(SystemColors.Control, names(1).BackColor)
            Tick(f)
            Assert.Equal(Color.Yellow, names(1).BackColor)
            Assert.Equal(SystemColors.Control, names(2).BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub Tick_TimesThePlayerOut_NextRunsTheNextPlayer_AndAllOutStopsTheGame()
        ' Two ticks run out player 1's two seconds, giving Timeout, a disabled Pause and a red
        ' name. Next then runs player 2. When player 2 also runs out, every player is out, so the
        ' game stops and the button reads Start again.
        Using f As frmMain = NewGame(2, "2", "0")
            Dim names As Label() = Field(f, "lblPlayerName")
            Start(f)
            Tick(f)
            Tick(f)
            Assert.Equal(frmMain.States.Timeout, State(f))
            Assert.False(f.btnPause.Enabled)
            Assert.Equal(Color.Red, names(1).BackColor)
            f.btnNext.PerformClick()
            Assert.Equal(frmMain.States.Running, State(f))
            Assert.True(f.tmrCountdown.Enabled)
            Assert.True(f.btnPause.Enabled)
            ' Next restarted the real timer, so it is stopped again to keep the ticks in the
            ' test's hands.
            f.tmrCountdown.Stop()
            Tick(f)
            Tick(f)
            Assert.Equal(frmMain.States.Stopped, State(f))
            Assert.Equal("&Start", f.btnPause.Text)
            Assert.False(f.btnNext.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Next_SkipsTimedOutAndExcludedPlayers_AndCountsRoundsAtTheStartSeat()
        ' Three players with player 2 excluded; player 1 runs out after two ticks. The first Next
        ' skips player 2 and lands on 3 while the round is still 1. The second passes timed-out 1
        ' and excluded 2 back to 3, and crossing seat 1 counts round 2.
        Using f As frmMain = NewGame(3, "2", "0", excluded:=2)
            Start(f)
            Tick(f)
            Tick(f)
            f.btnNext.PerformClick()
            Assert.Equal(3, Field(f, "iCurrentPlayer"))
            Assert.Equal("Round: 1", f.lblRound.Text)
            f.btnNext.PerformClick()
            Assert.Equal(3, Field(f, "iCurrentPlayer"))
            Assert.Equal("Round: 2", f.lblRound.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Next_RecordsTheLastRoundOnlyAfterTheClockRan()
        Using f As frmMain = NewGame()
            Dim last As Label() = Field(f, "lblPlayerLast")
            ' Next on a game that was never started moves on to player 2, but records no last
            ' round and does not start the clock.
            f.btnNext.PerformClick()
            Assert.Equal("", last(1).Text)
            Assert.Equal(2, Field(f, "iCurrentPlayer"))
            Assert.Equal(frmMain.States.Stopped, State(f))
            Assert.False(f.tmrCountdown.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Setup_OfAStoppedGameResetsClocksBarsAndLayout()
        Using f As frmMain = NewGame(2, "2", "0")
            Dim panels As Panel() = Field(f, "panelPlayers")
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Dim bars As ProgressBar() = Field(f, "progbarPlayer")
            Dim twoPlayerHeight As Integer = f.Height
            ' Both two-second players are run out first, so the game is Stopped before setup
            ' opens.
            Start(f)
            Tick(f)
            Tick(f)
            f.btnNext.PerformClick()
            f.tmrCountdown.Stop()
            Tick(f)
            Tick(f)
            Assert.Equal(frmMain.States.Stopped, State(f))
            Answer(AddressOf f.btnSetup.PerformClick, OnSetup(Sub(d)
                                                                  d.cmbNoOfPlayers.SelectedIndex = 1
                                                                  d.txtDuration.Text = "5:00"
                                                                  d.btnOK.PerformClick()
                                                              End Sub))
            ' Setting up three players at 5:00 resets every clock to 05:00 and each bar's maximum
            ' to 300. The third panel opens a second row at (194, 264), the width becomes 720, the
            ' height grows by 216 + 32 = 248, and the round is back at 1.
            Assert.Equal({"05:00", "05:00", "05:00"}, counts.Skip(1).Take(3).Select(Function(l) l.Text))
            Assert.Equal(300, bars(1).Maximum)
            Assert.True(panels(3).Visible)
            Assert.Equal({194, 264}, {panels(3).Left, panels(3).Top})
            Assert.Equal(720, f.Width)
            Assert.Equal(twoPlayerHeight + 216 + 32, f.Height)
            Assert.Equal("Round: 1", f.lblRound.Text)
            Assert.True(f.btnNext.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Correction_IsRefusedForTheRunningCurrentPlayerAndAnExcludedOne()
        Using f As frmMain = NewGame(3, excluded:=3)
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Start(f)
            ' With the clock running on player 1, double-clicking the current player's counter or
            ' excluded player 3's counter must open no box. Answer gets no step, so any box would
            ' be left open and fail the test, and both times stay at 30:00.
            Answer(Sub() Raise(counts(1), "OnDoubleClick"))
            Answer(Sub() Raise(counts(3), "OnDoubleClick"))
            Assert.Equal({"30:00", "30:00"}, {counts(1).Text, counts(3).Text})
        End Using
    End Sub

End Class
