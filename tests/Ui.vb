Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms the way a user does. A call that opens modal boxes (ShowDialog,
''' MsgBox, InputBox) is run by Answer, whose Windows Forms timer ticks inside their modal loop
''' and hands each new box one step. A box that no step answers is closed after three seconds and
''' fails the test instead of hanging the run.
''' </summary>
Friend Module Ui

    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub Answer(ByVal action As Action, ByVal ParamArray steps() As Action(Of Form))
        Dim queue As New Queue(Of Action(Of Form))(steps)
        Dim answered As New List(Of Form)
        Dim stray As String = Nothing, failure As Exception = Nothing, waited As Integer = 0
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick,
                Sub()
                    Dim box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                    If box Is Nothing Then Return
                    If Not answered.Contains(box) AndAlso queue.Count > 0 Then
                        Dim stepForBox As Action(Of Form) = queue.Dequeue()
                        answered.Add(box)
                        waited = 0
                        box.BeginInvoke(New Action(Sub()
                                                       Try
                                                           stepForBox(box)
                                                       Catch ex As Exception
                                                           failure = New Exception("in the box " & box.Text, ex)
                                                           box.Close()
                                                       End Try
                                                   End Sub))
                    Else
                        waited += 1
                        If waited > 60 Then
                            stray = box.Text
                            box.Close()
                            waited = 0
                        End If
                    End If
                End Sub
            tmr.Start()
            action()
        End Using
        If failure IsNot Nothing Then Throw failure
        Assert.True(stray Is Nothing, "a box was left open: " & stray)
        Assert.True(queue.Count = 0, queue.Count & " expected box(es) never opened")
    End Sub

    ''' <summary>A step that presses the box's button with this text.</summary>
    Public Function Press(ByVal text As String) As Action(Of Form)
        Return Sub(box) box.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    ''' <summary>A step that checks the message box's caption and presses its OK.</summary>
    Public Function Acknowledge(ByVal caption As String) As Action(Of Form)
        Return Sub(box)
                   Assert.Equal(caption, box.Text)
                   Press("OK")(box)
               End Sub
    End Function

    ''' <summary>A step for the Game Setup dialog.</summary>
    Public Function OnSetup(ByVal act As Action(Of dlgGameSetup)) As Action(Of Form)
        Return Sub(box) act(DirectCast(box, dlgGameSetup))
    End Function

    ''' <summary>
    ''' Starts the main window as the program does, and answers its first setup: players named
    ''' P1, P2 ..., with the duration and warning texts given.
    ''' </summary>
    Public Function NewGame(Optional ByVal players As Integer = 2, Optional ByVal duration As String = "00:30:00",
                            Optional ByVal warning As String = "05:00", Optional ByVal excluded As Integer = 0) As frmMain
        Dim f As New frmMain
        Answer(AddressOf f.Show, OnSetup(Sub(d)
                                             d.cmbNoOfPlayers.SelectedIndex = players - 2
                                             For i As Integer = 1 To players
                                                 d.PlayerNames(i).Text = "P" & i
                                             Next
                                             If excluded > 0 Then d.PlayerEnabled(excluded).Checked = False
                                             d.txtDuration.Text = duration
                                             d.txtRemainingWarning.Text = warning
                                             d.btnOK.PerformClick()
                                         End Sub))
        Return f
    End Function

    ''' <summary>Presses Start and stops the real clock, so that the test gives the ticks.</summary>
    Public Sub Start(ByVal f As frmMain)
        f.btnPause.PerformClick()
        f.tmrCountdown.Stop()
    End Sub

    Public Sub Tick(ByVal f As frmMain)
        Raise(f.tmrCountdown, "OnTick")
    End Sub

    ''' <summary>Raises an event through the control's or component's own On... method.</summary>
    Public Sub Raise(ByVal o As Object, ByVal onEvent As String)
        o.GetType().GetMethod(onEvent, Hidden).Invoke(o, {EventArgs.Empty})
    End Sub

    Public Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, Hidden).GetValue(o)
    End Function

    Public Function Run(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, Hidden).Invoke(o, args)
    End Function

    Public Function State(ByVal f As frmMain) As frmMain.States
        Return Field(f, "eRunState")
    End Function

    ''' <summary>Lets the message loop run until the condition holds or the time is up.</summary>
    Public Sub Pump(ByVal until As Func(Of Boolean), ByVal milliseconds As Integer)
        Dim deadline As Date = Now.AddMilliseconds(milliseconds)
        Do Until until() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11" (ByVal display As IntPtr) As Integer
    Private Declare Function XGetScreenSaver Lib "libX11" (ByVal display As IntPtr, ByRef timeout As Integer,
        ByRef interval As Integer, ByRef blanking As Integer, ByRef exposures As Integer) As Integer
    Private Declare Function XDisplayHeight Lib "libX11" (ByVal display As IntPtr, ByVal screen As Integer) As Integer
    Private Declare Function XDisplayHeightMM Lib "libX11" (ByVal display As IntPtr, ByVal screen As Integer) As Integer

    ''' <summary>The X server's screen saver timeout in seconds; 0 is off.</summary>
    Public Function ScreenSaverTimeout() As Integer
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero), timeout, interval, blanking, exposures As Integer
        XGetScreenSaver(display, timeout, interval, blanking, exposures)
        XCloseDisplay(display)
        Return timeout
    End Function

    ''' <summary>The vertical DPI of the X display, from its size in pixels and millimetres.</summary>
    Public Function DisplayDpi() As Integer
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        DisplayDpi = CInt(XDisplayHeight(display, 0) * 25.4 / XDisplayHeightMM(display, 0))
        XCloseDisplay(display)
    End Function

End Module
