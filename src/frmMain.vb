#Region " Imports "

Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' Main form of the timer: up to MaxPlayers panels, each with its own countdown, with Next,
''' Pause/Start and Setup buttons below them.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Program-windows and progressbar arrays "

    ''' <summary>
    ''' All per-player arrays are 1-based (index 1 to MaxPlayers) and slot 0 stays unused. The
    ''' same index selects a player's panel, labels, bar, counter and enabled flag.
    ''' </summary>
    Private panelPlayers() As Panel             'contains all player-panels
    Private lblPlayerName() As Label            'array with playername-labels on panels
    Private lblPlayerCount() As Label           'array with playercountdown-labels on panels
    Private lblPlayerLast() As Label            'array with playerlast-labels on panels
    Private progbarPlayer() As ProgressBar      'array with player progressbars on panels

    Private lPlayerCounter() As Long            'player countdown periods in seconds
    Private bPlayerEnabled() As Boolean         'controls whether player is active
    Private iCurrentPlayer As Integer           'current player in countdown

#End Region

#Region " Internal game-flow and status settings "

    Public Enum States
        Undefined = -1
        Stopped = 0
        Running = 1
        Timeout
        Paused
    End Enum

    ''' <summary>
    ''' Undefined before the first accepted setup and after any caught error. Stopped after
    ''' setup or once every player has timed out. Timeout while waiting for Next after a player
    ''' runs out.
    ''' </summary>
    Private eRunState As States                 'flag whether game is running or not
    Private lWarningCount As Long               'values at which warning of 'end of time' is issued
    Private lStartCount As Long                 'seconds every counter starts from in a new game
    Private iNoOfPlayers As Integer             'number of active players
    Private iRound As Integer                   'count of rounds played
    Private iStartPlayer As Integer             'start seat: a new round begins when play comes back to it
    Private iDuration As Integer                'time used in a round by active player (for reporting only)
    Private lbtnNextWidth As Long               'original width of buttons Next
    Private lbtnPauseWidth As Long              'original width of buttons Pause
    Private lbtnSetupWidth As Long              'original width of buttons Setup
    ''' <summary>
    ''' Layout grid: column x = 16, 372 and 728 (324 + 32*1.5, 2*324 + 32*2.5); row y = 16 and
    ''' 264 (216 + 32*1.5).
    ''' </summary>
    Private Const PanelHSize As Integer = 324   'width of playerpanels (total size is including controls/panels added)
    Private Const PanelHSpacing As Integer = 32 'horizontal spacing between playerpanels
    Private Const PanelVSize As Integer = 216   'height of playerpanels (total height is including controls/panels added)
    Private Const PanelVSpacing As Integer = 32 'vertical spacing between playerpanels
#End Region

#Region " Screen saver control "

    Private Const SPI_SCREENSAVERACTIVE = 17
    Private Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByVal lpvParam As Integer, ByVal fuWinIni As Integer) As Integer

#End Region

#Region " Variables "
    Private ButtonVOffset As Integer = 44            'vertical spacing and size of buttons
    Private Const MaxPlayers As Integer = 6          'max players used
    Private OSInfo As OperatingSystem                'contains OS info
#End Region

#Region " Form Closing-event "

    ''' <summary>
    ''' Confirmation is asked only while Running or Paused. Stopped, Timeout and Undefined close
    ''' without asking.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        'preset the close as OK
        e.Cancel = False

        'if game is still running, then question user whether we REALLY want to close this tool down
        If (eRunState = States.Running Or eRunState = States.Paused) Then

            'if answer is NO, then cancel closing application
            If MsgBox("Game is still running." & vbCrLf & "Are you shure you want to close program ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Close GameTimer") <> MsgBoxResult.Yes Then
                ' A cancelled close returns before the screen saver is restored, so it stays
                ' off while play goes on.
                e.Cancel = True
                Exit Sub
            End If
        End If

        'write closing to log
        Trace.WriteLine("GameTimer - Closing down")

        'restore screen-saver abilities
        ToggleScreenSaverActive(True)

    End Sub

#End Region

#Region " Form Loading-event "

    ''' <summary>
    ''' Builds all six hidden panels, then opens setup at once. If that setup is cancelled, no
    ''' game exists and Next/Pause stay disabled.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'write loading to log
        Trace.WriteLine("GameTimer - Loading frmMain  (Size " & Me.Width.ToString & "x" & Me.Height.ToString & ")")

        Try
            ' Undefined makes the setup call below skip copying names from the empty panels,
            ' and makes it do a full game reset.
            eRunState = States.Undefined        'set game status to undefined

            'disable screen saver for the time of playing this game
            ToggleScreenSaverActive(False)

            'get original sizes of buttons
            lbtnNextWidth = btnNext.Width
            ' The unscaled widths are kept once so every setup sizes the buttons from the same
            ' base. Resizing from the current widths would shrink them again on each setup.
            lbtnPauseWidth = btnPause.Width
            lbtnSetupWidth = btnSetup.Width

            'create 6 panels for all players
            ReDim panelPlayers(MaxPlayers)      'total 6 players + empty
            ReDim lblPlayerName(MaxPlayers)
            ReDim lblPlayerCount(MaxPlayers)
            ReDim lblPlayerLast(MaxPlayers)
            ReDim progbarPlayer(MaxPlayers)
            ReDim lPlayerCounter(MaxPlayers)
            ReDim bPlayerEnabled(MaxPlayers)

            ' Panels must be on the form before the font scaling below, or their labels would
            ' keep full-size fonts.
            For i As Integer = 1 To MaxPlayers      'populate with 6 players
                AddPlayerPanel(i)                   'add a new player to panel     
            Next

            'resize the screen
            Try
                Dim intDpiX As Integer
                If FontSizeLarge(intDpiX) Then
                    ' Example: intDpiX 120 gives scale 1.25, so a 24 pt font becomes 19.2 pt
                    ' and ButtonVOffset grows from 44 to 55.
                    Dim scale As Single = CSng(intDpiX / 96)
                    Dim ctrl As Control
                    Trace.WriteLine("GameTimer - Resizing font: " & (1 / scale).ToString)
                    ' Only one level deep: panel children are scaled, and controls nested
                    ' further down are not.
                    For Each ctrl In Me.Controls
                        If TypeOf (ctrl) Is Panel Then          ' If the control is a panel, peal back a layer and set the fonts of its children
                            Dim ctrlChild As Control
                            For Each ctrlChild In ctrl.Controls
                                ' Fonts of 8.3 pt or less are left unchanged.
                                If ctrlChild.Font.Size > 8.3 Then
                                    ctrlChild.Font = New Font(ctrlChild.Font.FontFamily, ctrlChild.Font.Size / scale, ctrlChild.Font.Style, GraphicsUnit.Point)
                                End If
                            Next
                        End If
                        If ctrl.Font.Size > 8.3 Then
                            ctrl.Font = New Font(ctrl.Font.FontFamily, ctrl.Font.Size / scale, ctrl.Font.Style, GraphicsUnit.Point)
                        End If
                    Next
                    lbtnNextWidth = CLng(lbtnNextWidth / scale)
                    lbtnPauseWidth = CLng(lbtnPauseWidth / scale)
                    lbtnSetupWidth = CLng(lbtnSetupWidth / scale)
                    ButtonVOffset = CInt(ButtonVOffset * scale)
                End If
            Catch ex As Exception
                MsgBox("Error resizing fonts." & vbCrLf & "Try to use Windows 'Normal' font-size." & vbCrLf & "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer")
            End Try

            'set values for new game
            iNoOfPlayers = -1                   'set undefined number of players
            ' Defaults apply only until the first setup; the dialog returns the values
            ' actually used.
            lWarningCount = 300                 'set default warning count to 5 minutes
            lStartCount = 30 * 60               'set default start count to 30 minutes
            iCurrentPlayer = 1                  'default current player is no 1

            'run setup of new game automatically
            btnSetup_Click(Me, e)

            'check if a game has been defined
            If iNoOfPlayers < 1 Then
                ' Reached when the setup dialog was not confirmed, since iNoOfPlayers is still
                ' -1.
                lblRound.Text = "Round: "           'no game created
                btnNext.Enabled = False             'disable Next-button
                btnPause.Enabled = False            'disable Start-button
            End If

        Catch ex As Exception
            MsgBox("Error starting GameTimer." & vbCrLf & "Will close down again." & vbCrLf & _
                   "Error: " & ex.Message, MsgBoxStyle.Critical, "Error in GameTimer")
            End
        End Try
    End Sub

#End Region

#Region " Formmatting of player-panel-counters [Sub UpdateCounter] "

    ''' <summary>
    ''' Shows the counter as [hh:]mm:ss and moves the bar. A counter below zero is set to zero,
    ''' and one corrected above the bar's Maximum (lStartCount from setup) shows a full bar.
    ''' </summary>
    Private Sub UpdateCounter(ByVal Player As Integer)

        'formats and updates the passed use panel-counter
        Try
            If lPlayerCounter(Player) < 0 Then lPlayerCounter(Player) = 0                'no time left is zero
            'update second-counter
            Dim iCHour As Integer = CInt(Int(lPlayerCounter(Player) / (60 * 60)))       'calculate hours
            ' Example: 3725 s gives 1 h, 2 min, 5 s and shows "01:02:05"; 65 s shows "01:05";
            ' 5 s shows "05".
            Dim iCMin As Integer = CInt(Int((lPlayerCounter(Player) - (iCHour * 60 * 60)) / 60))    'calculate minutes
            Dim iCSec As Integer = CInt(Int(lPlayerCounter(Player) - (iCHour * 60 * 60) - (iCMin * 60))) 'calculate seconds

            'format counters
            Dim sCounter As String
            sCounter = IIf(iCHour > 0, Format(iCHour, "00") & ":", "")
            sCounter = sCounter + IIf(iCHour > 0 Or iCMin > 0, Format(iCMin, "00") & ":", "")
            sCounter = sCounter + Format(iCSec, "00")
            lblPlayerCount(Player).Text = sCounter

            'update progressbar
            progbarPlayer(Player).Value = Math.Min(lPlayerCounter(Player), progbarPlayer(Player).Maximum)

        Catch ex As Exception
            ' Every catch in this form stops the clock and sets Undefined. The next setup then
            ' starts a new game instead of keeping the current one.
            tmrCountdown.Stop()
            MsgBox("Error updating counter: " & Player.ToString & vbCrLf & vbCrLf & _
                   "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.UpdateCounter")
            eRunState = States.Undefined
        End Try
    End Sub

#End Region

#Region " Setting up a player panel and adding it to screen [Sub AddPlayerPanel] "

    ''' <summary>
    ''' Creates one hidden panel at its six-player grid position; UpdatePlayerPanel later moves
    ''' and shows it for the real number of players.
    ''' </summary>
    Private Sub AddPlayerPanel(ByVal PlayerNumber As Integer)

        'dynamically adds a new player panel to screen and program-tables
        Try
            Dim iLeft As Integer, iTop As Integer

            'create new panel and set common settings                
            panelPlayers(PlayerNumber) = New Panel
            panelPlayers(PlayerNumber).Width = PanelHSize
            panelPlayers(PlayerNumber).Height = PanelVSize

            'placing the panel at the right place on form according to playernumber
            Select Case PlayerNumber
                Case 1              'upper left corner
                    iLeft = 16
                    iTop = 16

                Case 2              'upper right corner
                    iLeft = PanelHSize + (PanelHSpacing * 1.5)
                    iTop = 16

                Case 3              'upper second right corner
                    iLeft = 2 * PanelHSize + (PanelHSpacing * 2.5)
                    iTop = 16

                Case 4              'lower left corner
                    iLeft = 16
                    iTop = PanelVSize + (PanelVSpacing * 1.5)

                Case 5              'lower right corner
                    iLeft = PanelHSize + (PanelHSpacing * 1.5)
                    iTop = PanelVSize + (PanelVSpacing * 1.5)

                Case 6              'lower right corner
                    iLeft = 2 * PanelHSize + (PanelHSpacing * 2.5)
                    iTop = PanelVSize + (PanelVSpacing * 1.5)

            End Select

            'set location and visibility
            panelPlayers(PlayerNumber).BorderStyle = BorderStyle.Fixed3D
            panelPlayers(PlayerNumber).Left = iLeft
            panelPlayers(PlayerNumber).Top = iTop
            panelPlayers(PlayerNumber).Visible = False      'make player visible when countdown starts

            'add new playerpanel to form (invisible at this stage)
            Me.Controls.Add(panelPlayers(PlayerNumber))

            'add a playername-label to panel
            lblPlayerName(PlayerNumber) = New Label
            lblPlayerName(PlayerNumber).Width = 304
            lblPlayerName(PlayerNumber).Height = 38
            lblPlayerName(PlayerNumber).Left = 8
            lblPlayerName(PlayerNumber).Top = 8
            lblPlayerName(PlayerNumber).TextAlign = ContentAlignment.MiddleCenter
            lblPlayerName(PlayerNumber).Font = New Font("Arial", 24, FontStyle.Bold, GraphicsUnit.Point)
            lblPlayerName(PlayerNumber).BackColor = System.Drawing.SystemColors.Control
            lblPlayerName(PlayerNumber).ForeColor = Color.Blue
            lblPlayerName(PlayerNumber).Text = "NoName"
            ' The Tag carries the player number that the double-click handlers and setup use
            ' to find this player.
            lblPlayerName(PlayerNumber).Tag = PlayerNumber
            ctrlToolTip.SetToolTip(lblPlayerName(PlayerNumber), "name of this player (doubleclick to change name)")
            panelPlayers(PlayerNumber).Controls.Add(lblPlayerName(PlayerNumber))
            AddHandler lblPlayerName(PlayerNumber).DoubleClick, AddressOf PlayerName_DoubleClick   'add event for setup

            'add a last round-label to panel
            lblPlayerLast(PlayerNumber) = New Label
            lblPlayerLast(PlayerNumber).Width = 304
            lblPlayerLast(PlayerNumber).Height = 24
            lblPlayerLast(PlayerNumber).Left = 8
            ' Placed directly under the 38 px name label: top 46.
            lblPlayerLast(PlayerNumber).Top = lblPlayerName(PlayerNumber).Height + 8
            lblPlayerLast(PlayerNumber).TextAlign = ContentAlignment.MiddleCenter
            lblPlayerLast(PlayerNumber).Font = New Font("Arial", 14, FontStyle.Regular, GraphicsUnit.Point)
            lblPlayerLast(PlayerNumber).BackColor = System.Drawing.SystemColors.Control
            lblPlayerLast(PlayerNumber).ForeColor = Color.DimGray
            lblPlayerLast(PlayerNumber).Text = ""
            lblPlayerLast(PlayerNumber).Tag = PlayerNumber
            ctrlToolTip.SetToolTip(lblPlayerLast(PlayerNumber), "duration of last round for this player")
            panelPlayers(PlayerNumber).Controls.Add(lblPlayerLast(PlayerNumber))

            'add a progressbar to panel
            progbarPlayer(PlayerNumber) = New ProgressBar
            progbarPlayer(PlayerNumber).Width = 304
            progbarPlayer(PlayerNumber).Height = 16
            progbarPlayer(PlayerNumber).Left = 8
            ' Bar sits at the panel bottom: 216 - 16 - 8 = 192.
            progbarPlayer(PlayerNumber).Top = panelPlayers(PlayerNumber).Height - progbarPlayer(PlayerNumber).Height - 8
            progbarPlayer(PlayerNumber).Tag = PlayerNumber
            progbarPlayer(PlayerNumber).Value = 0
            ctrlToolTip.SetToolTip(progbarPlayer(PlayerNumber), "countdown bar for this player")
            panelPlayers(PlayerNumber).Controls.Add(progbarPlayer(PlayerNumber))

            'add the playercounter-label to panel
            lblPlayerCount(PlayerNumber) = New Label
            lblPlayerCount(PlayerNumber).Width = 304
            lblPlayerCount(PlayerNumber).Height = 112
            lblPlayerCount(PlayerNumber).Left = 8
            ' Counter label sits just above the bar: 216 - 112 - 16 - 8 = 80.
            lblPlayerCount(PlayerNumber).Top = panelPlayers(PlayerNumber).Height - lblPlayerCount(PlayerNumber).Height - progbarPlayer(PlayerNumber).Height - 8
            lblPlayerCount(PlayerNumber).TextAlign = ContentAlignment.MiddleCenter
            lblPlayerCount(PlayerNumber).Font = New Font("Arial", 72, FontStyle.Bold, GraphicsUnit.Point)
            lblPlayerCount(PlayerNumber).BackColor = System.Drawing.SystemColors.Control
            lblPlayerCount(PlayerNumber).Text = "00:00:00"
            lblPlayerCount(PlayerNumber).Tag = PlayerNumber
            ctrlToolTip.SetToolTip(lblPlayerCount(PlayerNumber), "remaining time for this player (doubleclick to modify time)")
            panelPlayers(PlayerNumber).Controls.Add(lblPlayerCount(PlayerNumber))
            AddHandler lblPlayerCount(PlayerNumber).DoubleClick, AddressOf Playercount_DoubleClick   'add event for correcting time

            'set default table values
            bPlayerEnabled(PlayerNumber) = False    'set player as disabled
            ' A new panel starts disabled with 0 s; setup gives it lStartCount and its enabled
            ' flag.
            lPlayerCounter(PlayerNumber) = 0        'with no time counted at this stage

        Catch ex As Exception
            tmrCountdown.Stop()
            MsgBox("Error adding empty panel for player: " & PlayerNumber.ToString & vbCrLf & vbCrLf & _
                   "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.AddPlayerPanel")
            eRunState = States.Undefined
        End Try
    End Sub

#End Region

#Region " Setup-sub after player-setup  [Sub UpdatePlayerPanel] "

    ''' <summary>
    ''' Applies a player's name and enabled flag from setup. With NewPosition it also relays out
    ''' panels for iNoOfPlayers and hides panels above that count. It reads iCurrentPlayer,
    ''' lPlayerCounter and the bar Maximum, so callers must set those first.
    ''' </summary>
    Private Sub UpdatePlayerPanel(ByVal PlayerNumber As Integer, ByVal PlayerName As String, ByVal PlayerEnabled As Boolean, ByVal NewPosition As Boolean)

        'handles resize of panels according to number of players and updates settings and screen
        Try
            Dim iLeft As Integer, iTop As Integer

            'setup new position of players according to number of players registered
            If (NewPosition) Then
                ' Positions depend on both the player number and iNoOfPlayers. Two and four
                ' players use a 2-wide grid, three and five put the lower row between the
                ' upper panels, and six use the full 3x2 grid.
                If PlayerNumber <= iNoOfPlayers Then

                    'if new positioning is set, then start repositioning by moving panel to the right place on form according to playernumber
                    Select Case PlayerNumber
                        Case 1              'upper left corner
                            iLeft = 16
                            iTop = 16

                        Case 2              'upper right corner
                            iLeft = PanelHSize + (PanelHSpacing * 1.5)
                            iTop = 16

                        Case 3              'upper second right corner
                            If iNoOfPlayers = 3 Then
                                ' Three players: the third panel is centred under the top two
                                ' at x = 162 + 32 = 194.
                                iLeft = PanelHSize \ 2 + PanelHSpacing
                                iTop = PanelVSize + (PanelVSpacing * 1.5)
                            End If
                            If iNoOfPlayers = 4 Then
                                iLeft = 16
                                iTop = PanelVSize + (PanelVSpacing * 1.5)
                            End If
                            If iNoOfPlayers = 5 Or iNoOfPlayers = 6 Then
                                iLeft = 2 * PanelHSize + (PanelHSpacing * 2.5)
                                iTop = 16
                            End If

                        Case 4              'lower left corner
                            iTop = PanelVSize + (PanelVSpacing * 1.5)
                            If iNoOfPlayers = 4 Then iLeft = PanelHSize + (PanelHSpacing * 1.5)
                            ' Five players: the lower two sit at x = 178 and x = 566, between
                            ' the three panels above.
                            If iNoOfPlayers = 5 Then iLeft = PanelHSize \ 2 + (PanelHSpacing \ 2)
                            If iNoOfPlayers = 6 Then iLeft = 16

                        Case 5              'lower right corner
                            iTop = PanelVSize + (PanelVSpacing * 1.5)
                            If iNoOfPlayers = 5 Then iLeft = PanelHSize + PanelHSize \ 2 + (PanelHSpacing * 2.5)
                            If iNoOfPlayers = 6 Then iLeft = PanelHSize + (PanelHSpacing * 1.5)

                        Case 6              'lower right corner
                            iLeft = 2 * PanelHSize + (PanelHSpacing * 2.5)
                            iTop = PanelVSize + (PanelVSpacing * 1.5)

                    End Select

                    'move panel to new position and make it visible (was invisible due to no players defined)
                    panelPlayers(PlayerNumber).Left = iLeft
                    panelPlayers(PlayerNumber).Top = iTop
                    panelPlayers(PlayerNumber).Visible = True

                    'update panel-playercounter according to panel-changes
                    UpdateCounter(PlayerNumber)

                Else

                    'make player invisible since no players has been defined yet
                    panelPlayers(PlayerNumber).Visible = False

                End If
            End If

            'reset playerpanel to default setting depending on player-status and playercounter
            If PlayerNumber = iCurrentPlayer Then
                If PlayerEnabled Then
                    bPlayerEnabled(PlayerNumber) = True
                    lblPlayerName(PlayerNumber).BackColor = IIf(lPlayerCounter(PlayerNumber) > lWarningCount, SystemColors.Control, Color.Yellow)
                    lblPlayerCount(PlayerNumber).BackColor = Color.LimeGreen
                Else

                    'if player has been changed to being disabled and the player was current player
                    'then pause run and set game as "paused", so that player will also be changed upon next 'Start'
                    If eRunState = States.Running Or eRunState = States.Paused Then
                        ' Disabling the current player mid-game stops the clock and goes to
                        ' Timeout. Only Next remains usable, and it moves on and restarts the
                        ' countdown.
                        tmrCountdown.Stop()
                        eRunState = States.Timeout                  'set status that player changed being disabled
                        btnPause.Text = "&Pause"
                        btnPause.Image = My.Resources.Pause
                        ctrlToolTip.SetToolTip(btnPause, "pause countdown on selected player")
                        btnPause.BackColor = Color.Yellow
                        btnPause.Enabled = False
                        btnNext.Enabled = True
                    End If
                    bPlayerEnabled(PlayerNumber) = False
                    lblPlayerName(PlayerNumber).BackColor = Color.Red
                    lblPlayerCount(PlayerNumber).BackColor = Color.Red
                End If
            Else
                If PlayerEnabled And lPlayerCounter(PlayerNumber) > 0 Then
                    bPlayerEnabled(PlayerNumber) = True
                    lblPlayerName(PlayerNumber).BackColor = IIf(lPlayerCounter(PlayerNumber) > lWarningCount, SystemColors.Control, Color.Yellow)
                    lblPlayerCount(PlayerNumber).BackColor = SystemColors.Control
                Else
                    bPlayerEnabled(PlayerNumber) = False
                    lblPlayerName(PlayerNumber).BackColor = Color.Red
                    lblPlayerCount(PlayerNumber).BackColor = SystemColors.Control
                End If
            End If

            'update the label with name and start
            lblPlayerName(PlayerNumber).Text = PlayerName

        Catch ex As Exception
            tmrCountdown.Stop()
            MsgBox("Error updating panel for player: " & PlayerNumber.ToString & vbCrLf & vbCrLf & _
                   "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.UpdatePlayerPanel")
            eRunState = States.Undefined
        End Try
    End Sub

#End Region

#Region " Timer Tick event [Sub tmrCountdown] "

    ''' <summary>
    ''' Runs every 1000 ms (the designer's Interval), and each tick takes one second off the
    ''' current player. Ticks in any state other than Running do nothing.
    ''' </summary>
    Private Sub tmrCountdown_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCountdown.Tick

        'handles timer events
        Try
            If eRunState = States.Running Then         'if game is running the do the following
                Dim bAllTimedOut As Boolean            'used to identify whether all players has counted down and set Stop flag if so

                'decrement player-counter and update screen and if player-timer has reached warning value then issue a warning
                iDuration = iDuration + 1
                ' iDuration counts only running seconds; Next shows it as the last round and
                ' resets it.
                lPlayerCounter(iCurrentPlayer) = lPlayerCounter(iCurrentPlayer) - 1
                UpdateCounter(iCurrentPlayer)

                'handle warningtime for player
                If lPlayerCounter(iCurrentPlayer) = lWarningCount And lWarningCount > 0 Then

                    'if player has reached warning time left, set color and issue warning
                    lblPlayerName(iCurrentPlayer).BackColor = Color.Yellow
                    ' The warning fires only on the tick where the counter equals
                    ' lWarningCount exactly, so a counter set below it by a correction gets no
                    ' warning. DoEvents paints the yellow before the beeps and the sleep block
                    ' the UI thread for about 400 ms.
                    Application.DoEvents()                          'refresh screen
                    Console.Beep(1000, 100)                         'beeb on at 1000 hz for 100 ms
                    Threading.Thread.Sleep(200)                     '200 ms wait
                    ' The next branch is an ElseIf, so when lWarningCount is 10 or less the
                    ' double beep replaces the short beep on that one tick.
                    Console.Beep(1000, 100)                         'beeb on at 1000 hz for 100 ms

                ElseIf lPlayerCounter(iCurrentPlayer) > 0 And lPlayerCounter(iCurrentPlayer) <= 10 Then

                    'if warning time is reached, audio warning for 10 last seconds on each tick
                    Console.Beep(1000, 50)                          'beeb on at 1000 hz for 50 ms

                End If

                'update status if player has timed out and alert user
                If lPlayerCounter(iCurrentPlayer) <= 0 Then
                    ' The clock stays stopped in Timeout until Next is pressed; Pause is
                    ' disabled so it cannot resume a player with no time.
                    tmrCountdown.Stop()
                    eRunState = States.Timeout              'set game to timeout status
                    btnPause.BackColor = Color.Yellow
                    btnPause.Enabled = False                'disable Pause button, if user wants to pause game
                    lblPlayerName(iCurrentPlayer).BackColor = Color.Red
                    lblPlayerCount(iCurrentPlayer).BackColor = Color.Red
                    bPlayerEnabled(iCurrentPlayer) = False

                    'check that all players has timed out
                    bAllTimedOut = True 'preset to true (assuming they are all used up) 
                    ' Only players 1..iNoOfPlayers count; a hidden panel above that number
                    ' never keeps the game going.
                    For i As Integer = 1 To iNoOfPlayers
                        If bPlayerEnabled(i) Then bAllTimedOut = False 'set to false if any players still has time left
                    Next
                    ' With no enabled player left the game becomes Stopped, and the next Start
                    ' begins a new round count.
                    If bAllTimedOut Then    'if all players has timed out, the game is officially over for all players unless manually changed
                        eRunState = States.Stopped      'set game status to stopped
                        btnNext.Enabled = False         'disable Next-button
                        btnPause.BackColor = SystemColors.ButtonFace
                        btnPause.Text = "&Start"
                        btnPause.Image = My.Resources.Play
                        ctrlToolTip.SetToolTip(btnPause, "start countdown on selected player")
                    End If

                    'issue last warning
                    Application.DoEvents()                          'refresh screen
                    Console.Beep(200, 500)                          'final game over warning
                End If

            End If

            'catch any problem errors (and write to log and screen)
        Catch ex As Exception
            tmrCountdown.Stop()
            MsgBox("Error handling timer-event." & vbCrLf & vbCrLf & _
                   "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.tmrCountdown")
            eRunState = States.Undefined
        End Try
    End Sub

#End Region

#Region " Next-button [Sub btnNext] "

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        'handles button Next
        Try
            tmrCountdown.Stop()                         'stop timer
            ' Disabled while switching; it is always enabled again at the end or left disabled
            ' by the catch path.
            btnNext.Enabled = False                     'disable next button to avoid-multiple clicks/actions

            ' iSearchStart marks where the search began, so a full lap without a playable player
            ' ends the game.
            Dim iSearchStart As Integer = iCurrentPlayer    'player the search starts from
            'halt current player
            lblPlayerCount(iCurrentPlayer).BackColor = SystemColors.Control
            ' The last round is recorded only if the clock actually ran. Moving the selection
            ' before Start or while stopped keeps the old text.
            If eRunState = States.Running Or eRunState = States.Timeout Then
                lblPlayerLast(iCurrentPlayer).Text = "Last Round: " & MakeMMSS(iDuration)
            End If
            iDuration = 0

            Do
                'activate next player
                iCurrentPlayer = iCurrentPlayer + 1
                ' Players wrap from iNoOfPlayers back to 1.
                If iCurrentPlayer > iNoOfPlayers Then iCurrentPlayer = 1

                'increment roundcount if starting over
                If iCurrentPlayer = iStartPlayer Then
                    ' The round increases when the search reaches the start seat, even if that
                    ' player is skipped. Setup sets iStartPlayer to 0, so no round is counted
                    ' until Start assigns a real seat.
                    iRound = iRound + 1
                End If

                'determine if player-count is enabled
                If lPlayerCounter(iCurrentPlayer) = 0 Or Not bPlayerEnabled(iCurrentPlayer) Then

                    'player has timed out, or disabled. Find next player that hasn't timed out
                    If iCurrentPlayer = iSearchStart Then
                        ' This is reached only after the search has wrapped back to the
                        ' starting player and found that player out of time or disabled as
                        ' well.
                        eRunState = States.Stopped      'set that entire game is timed out
                        btnPause.BackColor = SystemColors.ButtonFace
                        lblPlayerCount(iCurrentPlayer).BackColor = SystemColors.Control
                        Exit Do
                    End If
                Else
                    'start/continue is no players has timed out
                    btnPause.Enabled = True

                    'setup new player
                    lblPlayerCount(iCurrentPlayer).BackColor = Color.LimeGreen
                    ' While Stopped or Paused the moved-to player keeps their last round text.
                    If eRunState = States.Running Then lblPlayerLast(iCurrentPlayer).Text = ""
                    Exit Do
                End If
            Loop

            'restart things
            If eRunState = States.Timeout Then      'User has been informed he is timedout, so change state to running
                ' After a timeout, Next starts the following player's clock without a separate
                ' Start.
                eRunState = States.Running
                btnPause.BackColor = Color.LimeGreen
            End If
            ' While Stopped the selection moves but the clock stays off until Start.
            If Not (eRunState = States.Stopped Or eRunState = States.Undefined) Then
                tmrCountdown.Start()                'start timer unless game is restarted,
            End If
            lblRound.Text = "Round: " + iRound.ToString
            btnNext.Enabled = True              'enable next button
            btnNext.Focus()                     'set button in focus again

        Catch ex As Exception
            tmrCountdown.Stop()
            MsgBox("Error moving to next player." & vbCrLf & vbCrLf & _
                   "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.btnNext")
            eRunState = States.Undefined
        End Try
    End Sub

#End Region

#Region " Pause-button [Sub btnPause] "

    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPause.Click

        'handles pause
        Try
            ' Pause stops the clock and disables Next, so the current player cannot change
            ' while paused.
            If eRunState = States.Running Then              'game is running and Pause-button has been pressed
                tmrCountdown.Stop()                         'stop timer
                btnNext.Enabled = False                     'disable next button
                eRunState = States.Paused                   'set run status to paused
                btnPause.Text = "&Cont."                    'change text on pause-button to continue
                btnPause.BackColor = Color.Yellow           'change button color to e.g. Yellow
                btnPause.Image = My.Resources.Play
                ctrlToolTip.SetToolTip(btnPause, "continue countdown on selected player")

            Else        'game is either starting or in a paused state

                ' In Timeout only Next can continue the game; this button does nothing.
                If Not (eRunState = States.Timeout) Then    'change status to running unless current player has timed out

                    'start new game if status stopped > then reset roundcounter and set current player to look at
                    If eRunState = States.Stopped Then
                        ' A selected player that is excluded or out of time is passed over as
                        ' Next does; with no player left, nothing starts.
                        If Not bPlayerEnabled(iCurrentPlayer) Then btnNext_Click(sender, e)
                        If Not bPlayerEnabled(iCurrentPlayer) Then Exit Sub
                        Trace.WriteLine("GameTimer - New game started: " & Now)
                        ' Starting from Stopped makes the selected player the start seat that
                        ' counts rounds in btnNext_Click.
                        iRound = 1                          'set roundcounter to 1 = 1 round gone from game
                        iStartPlayer = iCurrentPlayer       'start of next round
                        lblRound.Text = "Round: " + iRound.ToString
                    End If

                    btnPause.Text = "&Pause"                    'change text on pause-button to pause
                    btnPause.BackColor = Color.LimeGreen        'change Pause-button to default
                    btnPause.Image = My.Resources.Pause
                    eRunState = States.Running                  'set game as running
                    btnNext.Enabled = True                      'enable next button
                    btnNext.Focus()                             'set button in focus again
                    ctrlToolTip.SetToolTip(btnPause, "pause countdown on selected player")
                    tmrCountdown.Start()                        'start timer again
                End If
            End If
            'catch any errors and inform user
        Catch ex As Exception
            tmrCountdown.Stop()
            MsgBox("Error pausing/starting game." & vbCrLf & vbCrLf & _
                   "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.btnPause")
            eRunState = States.Undefined
        End Try
    End Sub

#End Region

#Region " Setup-click and player doubleclick [Sub btnSetup_Click] "

    ''' <summary>
    ''' Also called from Load and from a name double-click. A result of Undefined or Stopped
    ''' from the dialog resets the whole game, and any other state only updates names and
    ''' enabled flags.
    ''' </summary>
    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click

        'runs setup of game
        Dim dlgGame As New dlgGameSetup      'new form for setting up
        Dim LoopCount As Integer = 0

        Try
            'load countdown form and set defaults
            dlgGame.FocusOnName = -1                    'set undefined player number to focus on
            If TypeOf (sender) Is Label Then            'if user has double-clicked on a player-name then setup focus
                ' The Tag is the player number set in AddPlayerPanel, so the dialog can focus
                ' that player's name.
                dlgGame.FocusOnName = CType(sender, Label).Tag
            End If

            'setup screen with existing data if any
            If Not eRunState = States.Undefined Then

                'setup should enter values defined
                For LoopCount = 1 To MaxPlayers
                    If LoopCount <= MaxPlayers Then        'set if player has a name and is enabled
                        dlgGame.PlayerNames(LoopCount).Text = lblPlayerName(LoopCount).Text
                        dlgGame.PlayerEnabled(LoopCount).Checked = bPlayerEnabled(LoopCount)
                    Else                            'set for undefined players
                        dlgGame.PlayerNames(LoopCount).Text = ""            'no name
                        dlgGame.PlayerEnabled(LoopCount).Checked = False    'player disabled
                    End If
                Next
            End If

            dlgGame.NoOfPlayers = iNoOfPlayers      'no of players set to last setting
            dlgGame.CountDownSecs = lStartCount     'copy last countdown to new form
            dlgGame.WarningCount = lWarningCount    'copy last warningtime to new form

            'set status on game
            dlgGame.eRunState = CType(eRunState, dlgGameSetup.States)   'set run-status of current game

            'initialize new form before action procedure
            dlgGame.Initialize()

            'run setup screen and get answer
            If dlgGame.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                'copy values from answer to program settings
                lWarningCount = dlgGame.WarningCount    'get warning time settings

                'handle change of settings for who to count on
                If dlgGame.eRunState = dlgGameSetup.States.Undefined Or dlgGame.eRunState = dlgGameSetup.States.Stopped Then

                    'set playernumber and start values
                    iNoOfPlayers = dlgGame.NoOfPlayers      'transfer number of active players to program table
                    ' Counts and start time change only when no game is running, so a running
                    ' game keeps its clocks.
                    lStartCount = dlgGame.CountDownSecs     'new start value for settings

                    If dlgGame.eRunState = dlgGameSetup.States.Stopped Then
                        tmrCountdown.Stop()                 'stop timer
                        btnPause.Text = "&Start"            'set display values
                        btnPause.Image = My.Resources.Play
                        btnPause.BackColor = SystemColors.ButtonFace
                        ctrlToolTip.SetToolTip(btnPause, "start countdown on selected player")
                    End If

                    btnPause.Enabled = True             'make sure start button is enabled
                    btnNext.Enabled = True
                    ' Must be set before the panel loop: UpdatePlayerPanel compares against
                    ' iCurrentPlayer.
                    eRunState = States.Stopped          'set game as not started
                    iCurrentPlayer = 1                  'reset current player to default
                    lblPlayerCount(iCurrentPlayer).BackColor = Color.LimeGreen

                    'setup panels and reset players
                    For i As Integer = 1 To MaxPlayers              'reset all panels anyway
                        lPlayerCounter(i) = lStartCount             'set startvalue on counter
                        ' The counter and bar Maximum are set before UpdatePlayerPanel, which
                        ' calls UpdateCounter and writes the bar Value. With an older, smaller
                        ' Maximum the bar would stay full.
                        progbarPlayer(i).Maximum = lStartCount      'set progressbar range for 100%
                        lblPlayerLast(i).Text = ""                  'clear last round
                        ' Runs for all six players: those above iNoOfPlayers are hidden but
                        ' still reset.
                        UpdatePlayerPanel(i, dlgGame.PlayerNames(i).Text, dlgGame.PlayerEnabled(i).Checked, True)
                        ' Clears the ControlLight marker left by a manual time correction.
                        panelPlayers(i).BackColor = System.Drawing.SystemColors.Control
                        ' From one hour up the text has an hours part ("01:00:00"), so the
                        ' smaller 48 pt font is used.
                        lblPlayerCount(i).Font = New Font("Arial", IIf(lStartCount >= 3600, 48, 72), FontStyle.Bold, GraphicsUnit.Point)
                        Dim intDpiX As Integer
                        If FontSizeLarge(intDpiX) Then
                            Dim scale As Single = CSng(intDpiX / 96)
                            lblPlayerCount(i).Font = New Font("Arial", lblPlayerCount(i).Font.Size / scale, FontStyle.Bold, GraphicsUnit.Point)
                        End If
                    Next

                    'reset roundcounter
                    iRound = 1                                  'set as first round of game
                    iStartPlayer = 0                            'set default startplayer
                    lblRound.Text = "Round: " + iRound.ToString

                Else        'just reset the screen for new player settings (this will call timer events)

                    For i As Integer = 1 To MaxPlayers
                        UpdatePlayerPanel(i, dlgGame.PlayerNames(i).Text, dlgGame.PlayerEnabled(i).Checked, False)
                    Next

                End If

                'resize the screen
                Me.Top = 20
                ' More than four players need three columns: 3*324 + 80 + 24 = 1076 px;
                ' otherwise 2*324 + 48 + 24 = 720 px.
                Me.Width = IIf(iNoOfPlayers > 4, 3 * PanelHSize + PanelHSpacing * 2.5 + 24, 2 * PanelHSize + PanelHSpacing * 1.5 + 24)
                ' Centres the form horizontally on the primary screen.
                Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
                ' With ButtonVOffset 44: two players need one row, 216 + 48 + 44 + 64 = 372
                ' px; more players add a second row, 372 + 248 = 620 px.
                Me.Height = PanelVSize + PanelVSpacing * 1.5 + ButtonVOffset + 64 + IIf(iNoOfPlayers = 2, 0, PanelVSize + PanelVSpacing)

                'setting new values according to size
                Trace.WriteLine("GameTimer - frmMain resized: " & Me.Width.ToString & "x" & Me.Height.ToString & ")")

                'resize buttons according to number of players
                If iNoOfPlayers <= 4 Then
                    ' Narrower buttons for the 720 px two-column form; widths come from the
                    ' values kept at load.
                    btnPause.Width = lbtnPauseWidth - 48
                    btnNext.Width = lbtnNextWidth - 48
                    btnSetup.Width = lbtnSetupWidth - 16
                Else
                    btnPause.Width = lbtnPauseWidth
                    btnNext.Width = lbtnNextWidth
                    btnSetup.Width = lbtnSetupWidth
                End If

                'reposition buttons
                btnPause.Top = Me.Height - btnPause.Height - ButtonVOffset
                ' Next is centred; Pause keeps its designer Left and Setup is right-aligned 16
                ' px from the edge.
                btnNext.Left = (Me.Width / 2) - (btnNext.Width / 2)
                btnNext.Top = Me.Height - btnNext.Height - ButtonVOffset
                btnSetup.Left = Me.Width - btnSetup.Width - 16
                btnSetup.Top = Me.Height - btnSetup.Height - ButtonVOffset
                ' The round label sits left of Setup, so it depends on Setup's width being set
                ' first.
                lblRound.Left = Me.Width - btnSetup.Width - 8 - lblRound.Width - 32
                lblRound.Top = Me.Height - lblRound.Height - ButtonVOffset - 8
            End If

            'close done form
            dlgGame.Close()
            dlgGame.Dispose()                           'release its window and controls
            btnNext.Focus()                             'set button in focus again

        Catch ex As Exception
            tmrCountdown.Stop()
            MsgBox("Error setting up, or changing game-settings." & vbCrLf & vbCrLf & _
                   "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.btnSetup")
            eRunState = States.Undefined
        End Try
    End Sub

#End Region

#Region " WinForms routine to toggle screen-saver on windows Active and DeActive [Sub ToggleScreenSaverActive] "

    ''' <summary>
    ''' Passing 0 as fuWinIni changes the setting for the running session only and does not
    ''' write it to the user profile. Errors are ignored.
    ''' </summary>
    Public Sub ToggleScreenSaverActive(ByVal Active As Boolean)

        'run toggle of screensaver active yes/no
        On Error Resume Next
        SystemParametersInfo(SPI_SCREENSAVERACTIVE, IIf(Active, 1, 0), 0, 0)

    End Sub

#End Region

#Region " Double-clicks and formatting [Sub PlayerName_DoubleClick], [Sub PlayerCount_DoubleCLick] and [Function MakeMMSS]"

    Public Sub PlayerName_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'user wants to change name on players, so jump to setup and open only with that subject
        btnSetup_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Adds or subtracts seconds on a non-current or paused player. The test reads (current And
    ''' Running) Or disabled, since And binds tighter than Or.
    ''' </summary>
    Public Sub Playercount_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'handles correcting of players time by input box
        Dim sMessage As String, sResponse As String

        On Error Resume Next
        ' The Tag holds the player number set in AddPlayerPanel.
        Dim iNumber As Integer = CType(sender, Label).Tag

        'if player is current player or number is disabled, then exit
        If iNumber = iCurrentPlayer And eRunState = States.Running Or Not bPlayerEnabled(iNumber) Then Exit Sub

        'ask user for answer
        sResponse = InputBox("Enter seconds to add or subtract to remaining time for player " & _
                             lblPlayerName(iNumber).Text, "Correct remaining time for player", "0")
        ' Empty input or 0 does nothing; Convert.ToInt16 limits one change to -32768..32767
        ' seconds.
        If sResponse = "" Or Convert.ToInt16(sResponse) = 0 Then Exit Sub

        sMessage = "This will change the remaining time to: " & MakeMMSS(Math.Max(0, lPlayerCounter(iNumber) + _
                   Convert.ToInt16(sResponse))) & vbCrLf & vbCrLf & "Should this change be made to " & _
                    lblPlayerName(iNumber).Text & " ?"

        'if answer was yes, then make change
        If MsgBox(sMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
            lPlayerCounter(iNumber) = lPlayerCounter(iNumber) + Convert.ToInt16(sResponse)    'make correction of time on player
            UpdateCounter(iNumber)                          'update screen with correct time
            ' Marks a player whose time was corrected by hand; the mark is cleared at the next
            ' new game.
            panelPlayers(iNumber).BackColor = SystemColors.ControlLight
        End If

    End Sub

    ''' <summary>
    ''' Minutes are not wrapped into hours: 3725 s gives "62:05".
    ''' </summary>
    Private Function MakeMMSS(ByVal Seconds As Long) As String

        'makes a string formatted 00:00 from number of seconds
        Dim Minutes As Integer = Int(Seconds / 60)                  'calculate Minutes
        Dim iSec As Integer = Int(Seconds - (Minutes * 60))         'calculate seconds

        'format counters
        Return Format(Minutes, "00") & ":" & Format(iSec, "00")
    End Function
#End Region

End Class
