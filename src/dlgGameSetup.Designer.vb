<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgGameSetup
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblNoOfPlayers = New System.Windows.Forms.Label
        Me.cmbNoOfPlayers = New System.Windows.Forms.ComboBox
        Me.lblPlayerNames = New System.Windows.Forms.Label
        Me.txtExample = New System.Windows.Forms.TextBox
        Me.chkInclude1 = New System.Windows.Forms.CheckBox
        Me.ctrlToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtDuration = New System.Windows.Forms.TextBox
        Me.txtRemainingWarning = New System.Windows.Forms.TextBox
        Me.btnNewGame = New System.Windows.Forms.Button
        Me.lblDuration = New System.Windows.Forms.Label
        Me.lblRemainingWarning = New System.Windows.Forms.Label
        Me.lblAbout = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(296, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(96, 40)
        Me.btnOK.TabIndex = 19
        Me.btnOK.Text = "&Ok"
        Me.ctrlToolTip.SetToolTip(Me.btnOK, "save setup or changes")
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(400, 240)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 40)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "&Cancel"
        Me.ctrlToolTip.SetToolTip(Me.btnCancel, "cancel without saving changes")
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblNoOfPlayers
        '
        Me.lblNoOfPlayers.AutoSize = True
        Me.lblNoOfPlayers.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoOfPlayers.Location = New System.Drawing.Point(16, 16)
        Me.lblNoOfPlayers.Name = "lblNoOfPlayers"
        Me.lblNoOfPlayers.Size = New System.Drawing.Size(141, 20)
        Me.lblNoOfPlayers.TabIndex = 0
        Me.lblNoOfPlayers.Text = "&Number of players:"
        '
        'cmbNoOfPlayers
        '
        Me.cmbNoOfPlayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNoOfPlayers.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNoOfPlayers.FormattingEnabled = True
        Me.cmbNoOfPlayers.Items.AddRange(New Object() {"2", "3", "4", "5", "6"})
        Me.cmbNoOfPlayers.Location = New System.Drawing.Point(160, 13)
        Me.cmbNoOfPlayers.Name = "cmbNoOfPlayers"
        Me.cmbNoOfPlayers.Size = New System.Drawing.Size(56, 28)
        Me.cmbNoOfPlayers.TabIndex = 1
        Me.ctrlToolTip.SetToolTip(Me.cmbNoOfPlayers, "number of players in game (2-6)")
        '
        'lblPlayerNames
        '
        Me.lblPlayerNames.AutoSize = True
        Me.lblPlayerNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerNames.Location = New System.Drawing.Point(16, 48)
        Me.lblPlayerNames.Name = "lblPlayerNames"
        Me.lblPlayerNames.Size = New System.Drawing.Size(108, 20)
        Me.lblPlayerNames.TabIndex = 2
        Me.lblPlayerNames.Text = "&Player names:"
        '
        'txtExample
        '
        Me.txtExample.Enabled = False
        Me.txtExample.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExample.Location = New System.Drawing.Point(48, 80)
        Me.txtExample.Name = "txtExample"
        Me.txtExample.Size = New System.Drawing.Size(168, 26)
        Me.txtExample.TabIndex = 3
        Me.txtExample.Text = "Example"
        Me.ctrlToolTip.SetToolTip(Me.txtExample, "name of player")
        Me.txtExample.Visible = False
        '
        'chkInclude1
        '
        Me.chkInclude1.AutoSize = True
        Me.chkInclude1.Checked = True
        Me.chkInclude1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInclude1.Enabled = False
        Me.chkInclude1.Location = New System.Drawing.Point(224, 86)
        Me.chkInclude1.Name = "chkInclude1"
        Me.chkInclude1.Size = New System.Drawing.Size(15, 14)
        Me.chkInclude1.TabIndex = 4
        Me.ctrlToolTip.SetToolTip(Me.chkInclude1, "include player in game")
        Me.chkInclude1.UseVisualStyleBackColor = True
        Me.chkInclude1.Visible = False
        '
        'txtDuration
        '
        Me.txtDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDuration.Location = New System.Drawing.Point(416, 14)
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.Size = New System.Drawing.Size(80, 26)
        Me.txtDuration.TabIndex = 16
        Me.txtDuration.Text = "00:30:00"
        Me.ctrlToolTip.SetToolTip(Me.txtDuration, "duration of game (HH:MM:SS)")
        '
        'txtRemainingWarning
        '
        Me.txtRemainingWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemainingWarning.Location = New System.Drawing.Point(416, 46)
        Me.txtRemainingWarning.Name = "txtRemainingWarning"
        Me.txtRemainingWarning.Size = New System.Drawing.Size(80, 26)
        Me.txtRemainingWarning.TabIndex = 18
        Me.txtRemainingWarning.Text = "05:00"
        Me.ctrlToolTip.SetToolTip(Me.txtRemainingWarning, "give warning at time remaining (MM:SS , set to 0 for no warning))")
        '
        'btnNewGame
        '
        Me.btnNewGame.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewGame.Location = New System.Drawing.Point(296, 192)
        Me.btnNewGame.Name = "btnNewGame"
        Me.btnNewGame.Size = New System.Drawing.Size(200, 32)
        Me.btnNewGame.TabIndex = 21
        Me.btnNewGame.Text = "Setup new game"
        Me.ctrlToolTip.SetToolTip(Me.btnNewGame, "stop current game and setup new")
        Me.btnNewGame.UseVisualStyleBackColor = True
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuration.Location = New System.Drawing.Point(256, 16)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(136, 20)
        Me.lblDuration.TabIndex = 15
        Me.lblDuration.Text = "&Duration of game:"
        '
        'lblRemainingWarning
        '
        Me.lblRemainingWarning.AutoSize = True
        Me.lblRemainingWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemainingWarning.Location = New System.Drawing.Point(256, 48)
        Me.lblRemainingWarning.Name = "lblRemainingWarning"
        Me.lblRemainingWarning.Size = New System.Drawing.Size(148, 20)
        Me.lblRemainingWarning.TabIndex = 17
        Me.lblRemainingWarning.Text = "&Remaining warning:"
        '
        'lblAbout
        '
        Me.lblAbout.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblAbout.Location = New System.Drawing.Point(304, 168)
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(184, 16)
        Me.lblAbout.TabIndex = 22
        Me.lblAbout.Text = "(click here for About)"
        Me.lblAbout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dlgGameSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(513, 292)
        Me.Controls.Add(Me.lblAbout)
        Me.Controls.Add(Me.btnNewGame)
        Me.Controls.Add(Me.txtRemainingWarning)
        Me.Controls.Add(Me.lblRemainingWarning)
        Me.Controls.Add(Me.txtDuration)
        Me.Controls.Add(Me.lblDuration)
        Me.Controls.Add(Me.chkInclude1)
        Me.Controls.Add(Me.txtExample)
        Me.Controls.Add(Me.lblPlayerNames)
        Me.Controls.Add(Me.cmbNoOfPlayers)
        Me.Controls.Add(Me.lblNoOfPlayers)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgGameSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Game Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblNoOfPlayers As System.Windows.Forms.Label
    Friend WithEvents cmbNoOfPlayers As System.Windows.Forms.ComboBox
    Friend WithEvents lblPlayerNames As System.Windows.Forms.Label
    Friend WithEvents txtExample As System.Windows.Forms.TextBox
    Friend WithEvents ctrlToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents chkInclude1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents txtDuration As System.Windows.Forms.TextBox
    Friend WithEvents lblRemainingWarning As System.Windows.Forms.Label
    Friend WithEvents txtRemainingWarning As System.Windows.Forms.TextBox
    Friend WithEvents btnNewGame As System.Windows.Forms.Button
    Friend WithEvents lblAbout As System.Windows.Forms.Label
End Class
