Namespace My

    'Starts the program: My.Application shows frmMain as its main form.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.GameTimer.frmMain
        End Sub
    End Class
End Namespace
