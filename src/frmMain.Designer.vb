<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.panelPlayerEx = New System.Windows.Forms.Panel
        Me.progbarPlayerEx = New System.Windows.Forms.ProgressBar
        Me.lblPlayerLastRoundEx = New System.Windows.Forms.Label
        Me.lblPlayerCountEx = New System.Windows.Forms.Label
        Me.lblPlayerNameEx = New System.Windows.Forms.Label
        Me.tmrCountdown = New System.Windows.Forms.Timer(Me.components)
        Me.ctrlToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSetup = New System.Windows.Forms.Button
        Me.btnPause = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.lblRound = New System.Windows.Forms.Label
        Me.lbl72pt = New System.Windows.Forms.Label
        Me.panelPlayerEx.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelPlayerEx
        '
        Me.panelPlayerEx.BackColor = System.Drawing.SystemColors.Control
        Me.panelPlayerEx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelPlayerEx.Controls.Add(Me.progbarPlayerEx)
        Me.panelPlayerEx.Controls.Add(Me.lblPlayerLastRoundEx)
        Me.panelPlayerEx.Controls.Add(Me.lblPlayerCountEx)
        Me.panelPlayerEx.Controls.Add(Me.lblPlayerNameEx)
        Me.panelPlayerEx.Enabled = False
        Me.panelPlayerEx.Location = New System.Drawing.Point(13, 24)
        Me.panelPlayerEx.Name = "panelPlayerEx"
        Me.panelPlayerEx.Size = New System.Drawing.Size(324, 200)
        Me.panelPlayerEx.TabIndex = 0
        Me.panelPlayerEx.Visible = False
        '
        'progbarPlayerEx
        '
        Me.progbarPlayerEx.BackColor = System.Drawing.SystemColors.Control
        Me.progbarPlayerEx.Location = New System.Drawing.Point(8, 176)
        Me.progbarPlayerEx.Name = "progbarPlayerEx"
        Me.progbarPlayerEx.Size = New System.Drawing.Size(304, 16)
        Me.progbarPlayerEx.TabIndex = 3
        Me.progbarPlayerEx.Value = 50
        '
        'lblPlayerLastRoundEx
        '
        Me.lblPlayerLastRoundEx.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerLastRoundEx.ForeColor = System.Drawing.Color.DimGray
        Me.lblPlayerLastRoundEx.Location = New System.Drawing.Point(8, 48)
        Me.lblPlayerLastRoundEx.Name = "lblPlayerLastRoundEx"
        Me.lblPlayerLastRoundEx.Size = New System.Drawing.Size(304, 24)
        Me.lblPlayerLastRoundEx.TabIndex = 2
        Me.lblPlayerLastRoundEx.Text = "Last Round: 00:00"
        Me.lblPlayerLastRoundEx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPlayerCountEx
        '
        Me.lblPlayerCountEx.BackColor = System.Drawing.Color.Lime
        Me.lblPlayerCountEx.Enabled = False
        Me.lblPlayerCountEx.Font = New System.Drawing.Font("Arial", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerCountEx.Location = New System.Drawing.Point(8, 80)
        Me.lblPlayerCountEx.Name = "lblPlayerCountEx"
        Me.lblPlayerCountEx.Size = New System.Drawing.Size(304, 96)
        Me.lblPlayerCountEx.TabIndex = 1
        Me.lblPlayerCountEx.Text = "00:00:00"
        Me.lblPlayerCountEx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPlayerCountEx.Visible = False
        '
        'lblPlayerNameEx
        '
        Me.lblPlayerNameEx.Enabled = False
        Me.lblPlayerNameEx.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerNameEx.ForeColor = System.Drawing.Color.Blue
        Me.lblPlayerNameEx.Location = New System.Drawing.Point(8, 8)
        Me.lblPlayerNameEx.Name = "lblPlayerNameEx"
        Me.lblPlayerNameEx.Size = New System.Drawing.Size(304, 38)
        Me.lblPlayerNameEx.TabIndex = 0
        Me.lblPlayerNameEx.Text = "Example"
        Me.lblPlayerNameEx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPlayerNameEx.Visible = False
        '
        'tmrCountdown
        '
        Me.tmrCountdown.Interval = 1000
        '
        'btnSetup
        '
        Me.btnSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetup.Location = New System.Drawing.Point(896, 497)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(104, 39)
        Me.btnSetup.TabIndex = 2
        Me.btnSetup.Text = "S&etup"
        Me.ctrlToolTip.SetToolTip(Me.btnSetup, "setup names and duration")
        Me.btnSetup.UseVisualStyleBackColor = True
        '
        'btnPause
        '
        Me.btnPause.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPause.Image = My.Resources.Resources.Play
        Me.btnPause.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPause.Location = New System.Drawing.Point(8, 473)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(208, 64)
        Me.btnPause.TabIndex = 1
        Me.btnPause.Text = "&Start"
        Me.ctrlToolTip.SetToolTip(Me.btnPause, "start countdown on selected player")
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNext.Image = My.Resources.Resources._Next
        Me.btnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNext.Location = New System.Drawing.Point(392, 473)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(280, 64)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = "&Next"
        Me.ctrlToolTip.SetToolTip(Me.btnNext, "move countdown to next player")
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'lblRound
        '
        Me.lblRound.AutoSize = True
        Me.lblRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRound.Location = New System.Drawing.Point(776, 504)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(107, 24)
        Me.lblRound.TabIndex = 3
        Me.lblRound.Text = "Round: 999"
        Me.ctrlToolTip.SetToolTip(Me.lblRound, "game round starting with 1")
        '
        'lbl72pt
        '
        Me.lbl72pt.BackColor = System.Drawing.Color.Lime
        Me.lbl72pt.Enabled = False
        Me.lbl72pt.Font = New System.Drawing.Font("Arial", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl72pt.Location = New System.Drawing.Point(352, 112)
        Me.lbl72pt.Name = "lbl72pt"
        Me.lbl72pt.Size = New System.Drawing.Size(304, 112)
        Me.lbl72pt.TabIndex = 5
        Me.lbl72pt.Text = "00:00"
        Me.lbl72pt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl72pt.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 546)
        Me.Controls.Add(Me.lbl72pt)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.btnSetup)
        Me.Controls.Add(Me.btnPause)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.panelPlayerEx)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "GameTimer"
        Me.panelPlayerEx.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panelPlayerEx As System.Windows.Forms.Panel
    Friend WithEvents lblPlayerNameEx As System.Windows.Forms.Label
    Friend WithEvents lblPlayerCountEx As System.Windows.Forms.Label
    Friend WithEvents tmrCountdown As System.Windows.Forms.Timer
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents ctrlToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnSetup As System.Windows.Forms.Button
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblPlayerLastRoundEx As System.Windows.Forms.Label
    Friend WithEvents progbarPlayerEx As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl72pt As System.Windows.Forms.Label

End Class
