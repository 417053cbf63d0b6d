Imports System.Reflection

''' <summary>
''' One test a job of the program, each through frmMain and its setup dialog as the program
''' joins them. Run on a display of 120 DPI (see the README), so the large-font branch is taken.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub StartOpensSetup_AndCancelLeavesNoGame()
        ' Builds the program's own application object by reflection, so that OnCreateMainForm
        ' below creates the main window the way the program's startup does. The type is looked up
        ' by name in frmMain's assembly.
        Dim app As Object = Activator.CreateInstance(GetType(frmMain).Assembly.GetType("GameTimer.My.MyApplication"))
        Run(app, "OnCreateMainForm")
        ' MainForm is read with non-public instance binding because it is a protected member of
        ' the application object. The Using block disposes the form when the test ends.
        Using f As frmMain = app.GetType().GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
            ' Showing the form opens the setup dialog, and Cancel leaves a form with no game. Of
            ' the seven panel entries, all after the first stay hidden, the round label has no
            ' number, and Next and Pause stay disabled.
            Answer(AddressOf f.Show, Press("Cancel"))
            Dim panels As Panel() = Field(f, "panelPlayers")
            Assert.All(panels.Skip(1), Sub(p) Assert.False(p.Visible))
            Assert.Equal(7, panels.Length)
            Assert.Equal("Round: ", f.lblRound.Text)
            Assert.False(f.btnNext.Enabled)
            Assert.False(f.btnPause.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SetupLaysOutOnePanelAPlayer_WithTheDuration()
        ' Five players. The duration "1.02.05" uses dots as separators and is read as 1*3600 +
        ' 2*60 + 5 = 3725 seconds. The warning "1:00" becomes 60 seconds in lWarningCount.
        Using f As frmMain = NewGame(5, "1.02.05", "1:00")
            Dim panels As Panel() = Field(f, "panelPlayers")
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Dim bars As ProgressBar() = Field(f, "progbarPlayer")
            Dim names As Label() = Field(f, "lblPlayerName")
            ' Only the first five player slots are shown; the sixth stays hidden.
            Assert.Equal({True, True, True, True, True, False}, panels.Skip(1).Select(Function(p) p.Visible))
            ' Three panels fill the top row, each 356 pixels right of the one before. Panels four
            ' and five form a second row 248 pixels lower, at 178 and 566.
            Assert.Equal({16, 372, 728, 178, 566}, panels.Skip(1).Take(5).Select(Function(p) p.Left))
            Assert.Equal({16, 16, 16, 264, 264}, panels.Skip(1).Take(5).Select(Function(p) p.Top))
            Assert.All(counts.Skip(1).Take(5), Sub(l) Assert.Equal("01:02:05", l.Text))
            ' Each bar's maximum and value both start at the full 3725 seconds.
            Assert.All(bars.Skip(1).Take(5), Sub(b) Assert.Equal({3725, 3725}, {b.Maximum, b.Value}))
            Assert.Equal("P5", names(5).Text)
            Assert.Equal(1076, f.Width)
            Assert.Equal("Round: 1", f.lblRound.Text)
            Assert.Equal(60L, Field(f, "lWarningCount"))
            ' Emptying the duration and pressing OK must bring up an error box with this caption,
            ' answered in that order. Player 1's clock still shows the earlier duration
            ' afterwards.
            Answer(AddressOf f.btnSetup.PerformClick,
                   OnSetup(Sub(d)
                               d.txtDuration.Text = ""
                               d.btnOK.PerformClick()
                           End Sub),
                   Acknowledge("Error in GameTimer.dlgGameSetup"))
            Assert.Equal("01:02:05", counts(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub StartPauseContinue()
        ' The first press of Pause starts the game, the second pauses it and the third continues
        ' it. The button text and the timer follow each state.
        Using f As frmMain = NewGame()
            f.btnPause.PerformClick()
            Assert.Equal(frmMain.States.Running, State(f))
            Assert.True(f.tmrCountdown.Enabled)
            f.btnPause.PerformClick()
            Assert.Equal(frmMain.States.Paused, State(f))
            Assert.False(f.tmrCountdown.Enabled)
            Assert.False(f.btnNext.Enabled)
            Assert.Equal("&Cont.", f.btnPause.Text)
            f.btnPause.PerformClick()
            Assert.Equal(frmMain.States.Running, State(f))
            Assert.True(f.tmrCountdown.Enabled)
            Assert.Equal("&Pause", f.btnPause.Text)
        End Using
        ' With player 1 excluded, the clock starts on player 2, so after one tick only player 2
        ' has lost a second.
        Using f As frmMain = NewGame(excluded:=1)
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Start(f)
            Tick(f)
            Assert.Equal(2, Field(f, "iCurrentPlayer"))
            Assert.Equal({"30:00", "29:59"}, {counts(1).Text, counts(2).Text})
        End Using
    End Sub

    <Fact>
    Public Sub TheClockCountsTheCurrentPlayerDown()
        ' The duration "20" is read as 20 seconds, with a warning of "0". This test leaves the
        ' real timer running instead of giving the ticks by hand.
        Using f As frmMain = NewGame(2, "20", "0")
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Dim bars As ProgressBar() = Field(f, "progbarPlayer")
            f.btnPause.PerformClick()
            ' Lets the message loop run for up to three seconds, until the first real tick changes
            ' player 1's counter. A time under a minute shows as bare seconds, so 20 becomes "19",
            ' and the bar follows it.
            Pump(Function() counts(1).Text <> "20", 3000)
            Assert.Equal("19", counts(1).Text)
            Assert.Equal(19, bars(1).Value)
            ' Player 2 is not current, so its counter is untouched.
            Assert.Equal("20", counts(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub NextRecordsTheRoundAndRunsTheNextPlayer()
        Using f As frmMain = NewGame()
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Dim last As Label() = Field(f, "lblPlayerLast")
            ' Start stops the real timer, so exactly two hand-given ticks pass before Next. Next
            ' writes them as player 1's last round (00:02), marks player 2's counter lime green
            ' and enables the timer again.
            Start(f)
            Tick(f)
            Tick(f)
            f.btnNext.PerformClick()
            Assert.Equal("Last Round: 00:02", last(1).Text)
            Assert.Equal(2, Field(f, "iCurrentPlayer"))
            Assert.Equal(Color.LimeGreen, counts(2).BackColor)
            Assert.True(f.tmrCountdown.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickedNameOpensSetup_NamesChange_ClocksKeepRunning()
        Using f As frmMain = NewGame(3)
            Dim names As Label() = Field(f, "lblPlayerName")
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Dim focused As Integer, locked As Boolean
            Start(f)
            Tick(f)
            ' With the clock running on player 1, double-clicking player 2's name opens the setup
            ' dialog.
            Answer(Sub() Raise(names(2), "OnDoubleClick"),
                   OnSetup(Sub(d)
                               ' Xvfb has no window manager to activate the dialog: activate it as one does.
                               Raise(d, "OnActivated")
                               ' Records which name box holds the focus after activation, and
                               ' whether the player count and duration are disabled, so both can
                               ' be checked after the dialog closes.
                               focused = Array.IndexOf(d.PlayerNames, d.ActiveControl)
                               locked = Not d.cmbNoOfPlayers.Enabled AndAlso Not d.txtDuration.Enabled
                               d.PlayerNames(2).Text = "Bob"
                               ' Excluding player 1, who holds the running clock, is expected to
                               ' stop the timer and put the game in Timeout with Next enabled.
                               ' Player 1's time stays at 29:59, and the new name appears on the
                               ' main form.
                               d.PlayerEnabled(1).Checked = False
                               d.btnOK.PerformClick()
                           End Sub))
            Assert.Equal(2, focused)
            Assert.True(locked)
            Assert.Equal("Bob", names(2).Text)
            Assert.Equal("29:59", counts(1).Text)
            Assert.Equal("30:00", counts(2).Text)
            Assert.Equal(frmMain.States.Timeout, State(f))
            Assert.False(f.tmrCountdown.Enabled)
            Assert.True(f.btnNext.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickedCounterCorrectsThePlayersTime()
        Using f As frmMain = NewGame()
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Dim panels As Panel() = Field(f, "panelPlayers")
            Dim bars As ProgressBar() = Field(f, "progbarPlayer")
            ' Each correction double-clicks player 2's counter, types the seconds into the input
            ' box, presses OK and then answers Yes in the confirmation box that follows.
            Dim correct = Sub(seconds As String) Answer(Sub() Raise(counts(2), "OnDoubleClick"),
                                                        Sub(box)
                                                            box.Controls.OfType(Of TextBox)().Single().Text = seconds
                                                            Press("OK")(box)
                                                        End Sub,
                                                        Press("Yes"))
            ' -60 takes a minute off 30:00, giving 29:00, while player 1's clock is unchanged.
            correct("-60")
            Assert.Equal("29:00", counts(2).Text)
            Assert.Equal(SystemColors.ControlLight, panels(2).BackColor)
            Assert.Equal("30:00", counts(1).Text)
            ' +120 on 29:00 gives 31:00. The bar shows 1800, the 30-minute duration, not the 1860
            ' seconds now on the counter.
            correct("120")
            Assert.Equal("31:00", counts(2).Text)
            Assert.Equal(1800, bars(2).Value)
            ' -5000 is more than the 1860 seconds left, so the time ends at zero, shown as "00",
            ' with an empty bar. The game was never started and is still Stopped.
            correct("-5000")
            Assert.Equal("00", counts(2).Text)
            Assert.Equal(0, bars(2).Value)
            Assert.Equal(frmMain.States.Stopped, State(f))
        End Using
    End Sub

    <Fact>
    Public Sub SetupNewGameDuringAGameResetsEveryClock()
        Using f As frmMain = NewGame()
            Dim counts As Label() = Field(f, "lblPlayerCount")
            Dim unlocked As Boolean
            Start(f)
            Tick(f)
            Answer(AddressOf f.btnSetup.PerformClick,
                   OnSetup(Sub(d)
                               ' New Game unlocks the player count and duration even while a game
                               ' runs. Index 1 selects three players, since NewGame uses players -
                               ' 2. The Yes answers the confirmation box that follows OK.
                               d.btnNewGame.PerformClick()
                               unlocked = d.cmbNoOfPlayers.Enabled AndAlso d.txtDuration.Enabled
                               d.cmbNoOfPlayers.SelectedIndex = 1
                               d.txtDuration.Text = "10:00"
                               d.btnOK.PerformClick()
                           End Sub),
                   Press("Yes"))
            Assert.True(unlocked)
            ' Every clock is reset to the new 10:00, and the game returns to Stopped with player 1
            ' current and the button reading Start.
            Assert.Equal(frmMain.States.Stopped, State(f))
            Assert.Equal({"10:00", "10:00", "10:00"}, counts.Skip(1).Take(3).Select(Function(l) l.Text))
            Assert.Equal("&Start", f.btnPause.Text)
            Assert.Equal(1, Field(f, "iCurrentPlayer"))
        End Using
    End Sub

    <Fact>
    Public Sub AboutBoxFromTheSetupDialog()
        Using f As frmMain = NewGame()
            Answer(AddressOf f.btnSetup.PerformClick,
                   OnSetup(Sub(d)
                               ' Clicking the About label opens a message box over the still-open
                               ' setup dialog. Answer hands it the second step, which checks the
                               ' caption and presses OK; Cancel then closes the setup.
                               Raise(d.lblAbout, "OnClick")
                               d.btnCancel.PerformClick()
                           End Sub),
                   Acknowledge("About GameTimer"))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingARunningGameAsks_AndNoKeepsItOpen()
        Using f As frmMain = NewGame()
            ' Starting the game makes Close ask for confirmation. No keeps the form open and
            ' visible, and Yes lets it close and dispose.
            f.btnPause.PerformClick()
            Answer(AddressOf f.Close, Press("No"))
            Assert.False(f.IsDisposed)
            Assert.True(f.Visible)
            Answer(AddressOf f.Close, Press("Yes"))
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ScreenSaverIsOffWhileTheProgramRuns()
        Using f As frmMain = NewGame()
            ' The timeout reads 0 while the main form is open and is non-zero once it closes.
            ' Answer gets no step here, so any box shown on closing would fail the test.
            Assert.Equal(0, ScreenSaverTimeout())
            Answer(AddressOf f.Close)
            Assert.NotEqual(0, ScreenSaverTimeout())
        End Using
    End Sub

    <Fact>
    Public Sub LargeFontsAreScaledToTheDisplay()
        ' At 120 DPI the scale is 120 / 96 = 1.25.
        Dim scale As Single = DisplayDpi() / 96.0F
        Assert.True(scale > 1, "run the tests on a display of more than 96 DPI, as the README does")
        Dim dialogFont As Single
        Using f As New frmMain
            ' The dialog's font size is captured inside the step, while the dialog is still open.
            Answer(AddressOf f.Show, OnSetup(Sub(d)
                                                 dialogFont = d.Font.Size
                                                 d.btnOK.PerformClick()
                                             End Sub))
            Dim counts As Label() = Field(f, "lblPlayerCount")
            ' At a scale of 1.25, the expected sizes are 24 / 1.25 = 19.2 points for Next and 72 /
            ' 1.25 = 57.6 points for the counters, ButtonVOffset is CInt(44 * 1.25) = 55, and the
            ' dialog font is 1.25 * 0.96 = 1.2 times the default size. The font sizes are compared
            ' to three decimals.
            Assert.Equal(24 / scale, f.btnNext.Font.Size, 3)
            Assert.Equal(72 / scale, counts(1).Font.Size, 3)
            Assert.Equal(CInt(44 * scale), Field(f, "ButtonVOffset"))
            Assert.Equal(Control.DefaultFont.Size * scale * 0.96, dialogFont, 3)
        End Using
    End Sub

End Class
