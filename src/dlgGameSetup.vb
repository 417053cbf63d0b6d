Public Class dlgGameSetup
    Public NoOfPlayers As Integer = 0                           '2-6
    Public PlayerNames() As TextBox                             'Names of players, specified by user
    Public PlayerEnabled() As CheckBox                          'Is player enabled for current game ?
    ''' <summary>
    ''' Shown as "00:01:00" until the caller sets another value.
    ''' </summary>
    Public CountDownSecs As Long = 60                           'Seconds for the game-clock to count down.
    Public WarningCount As Long = 10                            'When time is reduced to this (seconds), play a warning.
    Public eRunState As States
    Public FocusOnName As Integer                               'When activated, focus on the correct textbox

    Enum States As Integer
        Undefined = -1
        Stopped = 0
        Running = 1
        Timeout = 2
        Paused = 3
    End Enum

    Const MaxPlayers As Integer = 6

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        Trace.WriteLine("GameTimer - dlgGameSetup.New")

        'Add numerical valued arrays of playernames/enabled ...
        Try
            ' Indices 0..MaxPlayers are allocated. Players use 1..6 and index 0 stays empty.
            ReDim PlayerNames(MaxPlayers)
            ReDim PlayerEnabled(MaxPlayers)
            For x As Integer = 1 To MaxPlayers
                AddPlayerTextbox(x)                             'Create a copy of the edit
            Next
        Catch ex As Exception
            MsgBox("Error initializing setup-dialog." & vbCrLf & vbCrLf & "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.dlgGameSetup")
            ' Undefined marks a failed setup. Initialize and SelectedIndexChanged treat it like
            ' Stopped.
            eRunState = States.Undefined
        End Try


    End Sub

    ''' <summary>
    ''' Maps NoOfPlayers 2..6 to list index 0..4. A value of 0 (not yet set) selects 2 players. A
    ''' changed index raises SelectedIndexChanged, which sets up the name boxes.
    ''' </summary>
    Public Sub Initialize()
        'Initialize selection of player-count ..
        cmbNoOfPlayers.SelectedIndex = IIf(NoOfPlayers > 0, NoOfPlayers - 2, 0)

        'If running, allow count-down change ?? 
        If eRunState <> States.Stopped And eRunState <> States.Undefined Then
            ' While a game is running, paused or timed out, the player count and duration are
            ' locked. Only btnNewGame brings the state back to Stopped. The warning time stays
            ' editable.
            cmbNoOfPlayers.Enabled = False
            txtDuration.Enabled = False
            btnNewGame.Enabled = True
        Else
            cmbNoOfPlayers.Enabled = True
            txtDuration.Enabled = True
            btnNewGame.Enabled = False
        End If

        'Populate counters
        txtDuration.Text = MakeHHMMSS(CountDownSecs)
        txtRemainingWarning.Text = MakeHHMMSS(WarningCount, False)

        Dim intDpiX As Integer
        Try
            If FontSizeLarge(intDpiX) Then
                ' For example, intDpiX = 120 gives 120 / 96 * 0.96 = 1.152 as the font factor.
                Dim scale As Single = CSng(intDpiX / 96 * 0.96)             'Some empirically gained resize-factor in fontsize to have dialog fit off screen
                Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * scale, Me.Font.Style, GraphicsUnit.Point)
            End If
        Catch ex As Exception
            MsgBox("Error resizing fonts." & vbCrLf & _
                    "Try to use Windows 'Normal' font-size." & vbCrLf & _
                    "Error: " & _
                    ex.Message, _
                    MsgBoxStyle.Exclamation, "Error in GameTimer")
        End Try


    End Sub

    ''' <summary>
    ''' SelectedIndex + 2 reverses the mapping in Initialize: index 0..4 becomes 2..6 players.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        '... when player-count , time durations are set
        NoOfPlayers = cmbNoOfPlayers.SelectedIndex + 2
        ' If either conversion throws, the dialog says so and is not confirmed.
        Try
            CountDownSecs = MakeSeconds(txtDuration.Text)           'Convert string to seconds
            WarningCount = MakeSeconds(txtRemainingWarning.Text)
        Catch ex As Exception
            MsgBox("Enter the times as HH:MM:SS." & vbCrLf & vbCrLf & "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.dlgGameSetup")
            Me.DialogResult = Windows.Forms.DialogResult.None       'the OK of btnOK does not stand
            Exit Sub
        End Try

        'Set dialog-return value and close
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '... return NOK and close dialog.

        'Set dialog-return value and close
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmbNoOfPlayers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNoOfPlayers.SelectedIndexChanged
        '... enable/show respective player names and select the number of choosen players.
        Dim enable As Boolean
        For i As Integer = 1 To MaxPlayers
            enable = i <= cmbNoOfPlayers.SelectedIndex + 2
            PlayerNames(i).Enabled = enable
            PlayerEnabled(i).Enabled = enable
            ' During a game the ticks are left alone, so players excluded from the current game
            ' stay excluded.
            If eRunState = States.Stopped Or eRunState = States.Undefined Then
                PlayerEnabled(i).Checked = enable                   'If game is stopped, select available players for next game
            End If
        Next
    End Sub

    Private Sub AddPlayerTextbox(ByVal PlayerNumber As Integer)
        'Adds in PlayerNames(n) the user-interface name-control (textbox) on the form
        'Sets the positions  (same interface copied 6 times and positioned around the dialog)

        Try
            'Create textbox object
            PlayerNames(PlayerNumber) = New TextBox
            'Set styles and positions
            PlayerNames(PlayerNumber).Width = 168                           '(w/h/t/l taken from textbox "txtExample"
            PlayerNames(PlayerNumber).Height = 26
            ' Rows are 32 pixels apart, so player 1 sits at 84 and player 6 at 244.
            PlayerNames(PlayerNumber).Top = 84 + (PlayerNumber - 1) * 32
            PlayerNames(PlayerNumber).Left = 48
            PlayerNames(PlayerNumber).Font = New Font("Arial", 12)
            ' Name boxes get TabIndex 3..8.
            PlayerNames(PlayerNumber).TabIndex = 3 + (PlayerNumber - 1)     'Start after combobox "numer of players" on the form
            PlayerNames(PlayerNumber).Tag = "PlayerNames(" & PlayerNumber.ToString & ")"
            'Add object to form
            Me.Controls.Add(PlayerNames(PlayerNumber))
            'Add tooltip
            Me.ctrlToolTip.SetToolTip(PlayerNames(PlayerNumber), "name of player")
            'Finally add auto-focus when the textbox gets focus
            AddHandler PlayerNames(PlayerNumber).GotFocus, AddressOf FocusHandler
            '---------------------------------

            'Same for playerenabled-checkbox 
            PlayerEnabled(PlayerNumber) = New CheckBox
            PlayerEnabled(PlayerNumber).Width = 15                          '(w/h/t/l taken from checkbox "chkInclude1"
            PlayerEnabled(PlayerNumber).Height = 14
            ' Six pixels below the textbox top, so the checkbox lines up with its name box.
            PlayerEnabled(PlayerNumber).Top = 90 + (PlayerNumber - 1) * 32
            PlayerEnabled(PlayerNumber).Left = 224
            ' Checkboxes get TabIndex 9..14.
            PlayerEnabled(PlayerNumber).TabIndex = 9 + (PlayerNumber - 1)   'Start after buttons and after last "playername" on the form
            Me.Controls.Add(PlayerEnabled(PlayerNumber))
            Me.ctrlToolTip.SetToolTip(PlayerEnabled(PlayerNumber), "include player in game")

        Catch ex As Exception
            MsgBox("Error add player textbox for player:" & PlayerNumber.ToString & vbCrLf & vbCrLf & "Error: " & ex.Message, MsgBoxStyle.Exclamation, "Error in GameTimer.AddPlayerTextbox")
            eRunState = States.Undefined
        End Try
    End Sub

    ''' <summary>
    ''' For example, 1830 seconds gives "00:30:30". Hours above 99 get more digits, because "00"
    ''' only pads.
    ''' </summary>
    Private Function MakeHHMMSS(ByVal Seconds As Long, Optional ByVal IncludeHH As Boolean = True) As String
        Dim Hours, Minutes, Secs As Integer
        Dim RetVal As String = ""
        'Splits a seconds-count into a formatted time string
        Hours = Int(Seconds / 3600)                                     'Full hours
        Minutes = Int((Seconds - (Hours * 3600)) / 60)                  'Remaining full minutes (after hours)
        Secs = Int(Seconds - (Hours * 3600) - (Minutes * 60))           'Remaining full seconds (after minutes) (already since hours)
        ' With IncludeHH False, full hours are dropped from the text, so 3700 seconds shows as
        ' "01:40".
        If IncludeHH Then
            RetVal = Format(Hours, "00") & ":"
        End If
        RetVal = RetVal & Format(Minutes, "00") & ":"
        RetVal = RetVal & Format(Secs, "00")
        Return RetVal
    End Function

    ''' <summary>
    ''' Accepts ".", "," and "/" as separators. Digit runs without a separator are split into pairs
    ''' from the right.
    ''' </summary>
    Private Function MakeSeconds(ByVal HHMMSS As String) As Long
        Dim RetVal As Long
        'Remove alternative Separators 
        HHMMSS = HHMMSS.Replace(".", ":")                               'HH.MM.SS to HH:MM:SS
        HHMMSS = HHMMSS.Replace(",", ":")                               'HH,MM,SS to HH:MM:SS
        HHMMSS = HHMMSS.Replace("/", ":")                               'HH/MM/SS to HH:MM:SS

        'Expand others to 3 components ie "MM:SS" => "00:MM:SS", "30" => "00:00:30"
        If HHMMSS.Length > 2 And HHMMSS.IndexOf(":") < 0 Then
            'Minutes ...
            If HHMMSS.Length > 4 Then                                   'ex:30235959 .. expand to "3023:59:59"
                ' For example, "13000" becomes "1:3000" and then "1:30:00", which is 5400 seconds.
                HHMMSS = HHMMSS.Substring(0, HHMMSS.Length - 4) & ":" & HHMMSS.Substring(HHMMSS.Length - 4)
            End If
            'Seconds ..
            HHMMSS = HHMMSS.Substring(0, HHMMSS.Length - 2) & ":" & HHMMSS.Substring(HHMMSS.Length - 2)
        End If

        'Get seconds ..
        If HHMMSS.IndexOf(":") > 0 Then
            ' Parts over the Int16 range (32767) or non-numeric ones make Convert.ToInt16 throw,
            ' and btnOK_Click reports it. Empty text also throws here.
            RetVal = Convert.ToInt16(HHMMSS.Substring(HHMMSS.LastIndexOf(":") + 1))
            HHMMSS = HHMMSS.Substring(0, HHMMSS.LastIndexOf(":"))
        Else
            RetVal = Convert.ToInt16(HHMMSS)
            HHMMSS = "0"
        End If

        'Get minutes ..
        If HHMMSS.IndexOf(":") > 0 Then
            ' The text is multiplied by 60 before the Int16 conversion, so any minutes part above
            ' 546 overflows (547 * 60 = 32820).
            RetVal = RetVal + Convert.ToInt16(HHMMSS.Substring(HHMMSS.IndexOf(":") + 1) * 60)
            HHMMSS = HHMMSS.Substring(0, HHMMSS.IndexOf(":"))
            ' With three parts the result is HH:MM:SS. For example, "1:30:00" gives 0 + 1800 +
            ' 3600 = 5400.
            MakeSeconds = RetVal + Convert.ToInt16(HHMMSS) * 3600
        Else
            ' With two parts the text is read as MM:SS, so "5:30" gives 330. A single part of at
            ' most two digits, such as "30", counts as seconds only.
            MakeSeconds = RetVal + Convert.ToInt16(HHMMSS) * 60
        End If
    End Function

    Private Sub btnNewGame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewGame.Click
        'Are you shure ?
        If MsgBox("Are you shure you want to stop current game ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Stop game") = MsgBoxResult.Yes Then
            ' Setting Stopped first means later SelectedIndexChanged events also reset the ticks.
            eRunState = States.Stopped                          'Allow setup
            cmbNoOfPlayers.Enabled = True
            txtDuration.Enabled = True
            btnNewGame.Enabled = False
            cmbNoOfPlayers.Focus()
            For x As Integer = 1 To MaxPlayers                  'Set array-elements for next game (players enabled/disabled)
                If x <= cmbNoOfPlayers.SelectedIndex + 2 Then
                    PlayerEnabled(x).Checked = True
                Else
                    PlayerEnabled(x).Checked = False
                End If
            Next
        End If

    End Sub

    Private Sub txtDuration_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDuration.GotFocus
        txtDuration.SelectAll()
    End Sub

    Private Sub txtRemainingWarning_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemainingWarning.GotFocus
        txtRemainingWarning.SelectAll()
    End Sub

    Private Sub lblAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAbout.Click
        'About-box
        MsgBox("GameTimer, version " & Application.ProductVersion & vbCrLf & "(C) SyraRa.dk, 2010" & vbCrLf & vbCrLf & _
               "Countdown clock for 2-6 players, with warning when time is about to run out.", MsgBoxStyle.Information, "About GameTimer")
    End Sub

    ''' <summary>
    ''' The late-bound SelectAll call needs a sender that has that method. It is only attached to
    ''' the player name boxes.
    ''' </summary>
    Sub FocusHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        'Let the aqquiring object (usually a textbox) select all tex for quick editing when entered through tabbing or other.
        sender.SelectAll()
    End Sub

    ''' <summary>
    ''' FocusOnName 1..6 picks a name box. Zero or below leaves focus unchanged.
    ''' </summary>
    Private Sub dlgGameSetup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'Place dialog focus on change-player-name textbox for user to select and edit when user activates setup 
        If FocusOnName > 0 Then PlayerNames(FocusOnName).Focus()
    End Sub

End Class
