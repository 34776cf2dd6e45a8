Partial Class frmMain
    Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer
	Public MainMenu1 As System.Windows.Forms.MainMenu
	Public WithEvents mnuFile As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNewGame As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Public WithEvents mnuExit As System.Windows.Forms.MenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Public WithEvents mnuRules As System.Windows.Forms.MenuItem
	Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Friend WithEvents mnuDebug As System.Windows.Forms.MenuItem
	Friend WithEvents mnuShowLinks As System.Windows.Forms.MenuItem
	Friend WithEvents mnuShowPresetValues As System.Windows.Forms.MenuItem
	Friend WithEvents mnuShowCalculatedValues As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSetColor As System.Windows.Forms.MenuItem
	Friend WithEvents mnuMoveBall As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSetLinks As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCheckStepConversion As System.Windows.Forms.MenuItem
	Friend WithEvents mnuFindAvailablePlace As System.Windows.Forms.MenuItem
	Friend WithEvents mnuShowBackupField As System.Windows.Forms.MenuItem
	Friend WithEvents lblGoalPC As System.Windows.Forms.Label
	Friend WithEvents lblGoalYOU As System.Windows.Forms.Label
	Friend WithEvents pnlField As System.Windows.Forms.Panel
	Friend WithEvents MovingPlace As PlaceControl
	Friend WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents grpScore As System.Windows.Forms.GroupBox
	Friend WithEvents lblScorePlayer As System.Windows.Forms.Label
	Friend WithEvents lblScorePC As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents tmrDelay As System.Windows.Forms.Timer
	Public WithEvents lblStepsLeft As System.Windows.Forms.Label
	Friend WithEvents tmrMoveBall As System.Windows.Forms.Timer
	Friend WithEvents lnkAd1 As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkAd2 As System.Windows.Forms.LinkLabel
	Friend WithEvents txtKeyCatcher As System.Windows.Forms.TextBox
	Friend WithEvents btnPCFirst As System.Windows.Forms.Button

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.mnuFile = New System.Windows.Forms.MenuItem
		Me.mnuNewGame = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		Me.mnuExit = New System.Windows.Forms.MenuItem
		Me.mnuHelp = New System.Windows.Forms.MenuItem
		Me.mnuRules = New System.Windows.Forms.MenuItem
		Me.mnuAbout = New System.Windows.Forms.MenuItem
		Me.mnuDebug = New System.Windows.Forms.MenuItem
		Me.mnuShowLinks = New System.Windows.Forms.MenuItem
		Me.mnuShowPresetValues = New System.Windows.Forms.MenuItem
		Me.mnuShowCalculatedValues = New System.Windows.Forms.MenuItem
		Me.mnuSetColor = New System.Windows.Forms.MenuItem
		Me.mnuMoveBall = New System.Windows.Forms.MenuItem
		Me.mnuSetLinks = New System.Windows.Forms.MenuItem
		Me.mnuCheckStepConversion = New System.Windows.Forms.MenuItem
		Me.mnuFindAvailablePlace = New System.Windows.Forms.MenuItem
		Me.mnuShowBackupField = New System.Windows.Forms.MenuItem
		Me.lblGoalPC = New System.Windows.Forms.Label
		Me.lblGoalYOU = New System.Windows.Forms.Label
		Me.pnlField = New System.Windows.Forms.Panel
		Me.MovingPlace = New PlaceControl
		Me.lblStatus = New System.Windows.Forms.Label
		Me.grpScore = New System.Windows.Forms.GroupBox
		Me.lblScorePlayer = New System.Windows.Forms.Label
		Me.lblScorePC = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.tmrDelay = New System.Windows.Forms.Timer(Me.components)
		Me.lblStepsLeft = New System.Windows.Forms.Label
		Me.tmrMoveBall = New System.Windows.Forms.Timer(Me.components)
		Me.lnkAd1 = New System.Windows.Forms.LinkLabel
		Me.lnkAd2 = New System.Windows.Forms.LinkLabel
		Me.txtKeyCatcher = New System.Windows.Forms.TextBox
		Me.btnPCFirst = New System.Windows.Forms.Button
		Me.pnlField.SuspendLayout()
		Me.grpScore.SuspendLayout()
		Me.SuspendLayout()
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem(2) {Me.mnuFile, Me.mnuHelp, Me.mnuDebug})
		Me.mnuFile.Index = 0
		Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewGame, Me.MenuItem2, Me.mnuExit})
		Me.mnuFile.Text = "File"
		Me.mnuNewGame.Index = 0
		Me.mnuNewGame.Text = "New Game"
		Me.MenuItem2.Index = 1
		Me.MenuItem2.Text = "-"
		Me.mnuExit.Index = 2
		Me.mnuExit.Text = "Exit"
		Me.mnuHelp.Index = 1
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRules, Me.mnuAbout})
		Me.mnuHelp.Text = "Help"
		Me.mnuRules.Index = 0
		Me.mnuRules.Text = "Rules"
		Me.mnuAbout.Index = 1
		Me.mnuAbout.Text = "About"
		Me.mnuDebug.Index = 2
		Me.mnuDebug.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShowLinks, Me.mnuShowPresetValues, Me.mnuShowCalculatedValues, Me.mnuSetColor, Me.mnuMoveBall, Me.mnuSetLinks, Me.mnuCheckStepConversion, Me.mnuFindAvailablePlace, Me.mnuShowBackupField})
		Me.mnuDebug.Text = "Debug"
		Me.mnuShowLinks.Index = 0
		Me.mnuShowLinks.Text = "Show Links"
		Me.mnuShowPresetValues.Index = 1
		Me.mnuShowPresetValues.Text = "Show Preset Values"
		Me.mnuShowCalculatedValues.Index = 2
		Me.mnuShowCalculatedValues.Text = "Show Calculated Values"
		Me.mnuSetColor.Index = 3
		Me.mnuSetColor.Text = "Set Color"
		Me.mnuMoveBall.Index = 4
		Me.mnuMoveBall.Text = "Move Ball"
		Me.mnuSetLinks.Index = 5
		Me.mnuSetLinks.Text = "Set Links"
		Me.mnuCheckStepConversion.Index = 6
		Me.mnuCheckStepConversion.Text = "Check Step Conversion"
		Me.mnuFindAvailablePlace.Index = 7
		Me.mnuFindAvailablePlace.Text = "Find Available Place"
		Me.mnuShowBackupField.Index = 8
		Me.mnuShowBackupField.Text = "Show Backup Field"
		Me.lblGoalPC.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lblGoalPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblGoalPC.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.lblGoalPC.ForeColor = System.Drawing.Color.Blue
		Me.lblGoalPC.Location = New System.Drawing.Point(32, 16)
		Me.lblGoalPC.Name = "lblGoalPC"
		Me.lblGoalPC.Size = New System.Drawing.Size(56, 32)
		Me.lblGoalPC.TabIndex = 9
		Me.lblGoalPC.Text = "PC"
		Me.lblGoalPC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.lblGoalYOU.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lblGoalYOU.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblGoalYOU.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.lblGoalYOU.ForeColor = System.Drawing.Color.Red
		Me.lblGoalYOU.Location = New System.Drawing.Point(60, 256)
		Me.lblGoalYOU.Name = "lblGoalYOU"
		Me.lblGoalYOU.Size = New System.Drawing.Size(56, 32)
		Me.lblGoalYOU.TabIndex = 10
		Me.lblGoalYOU.Text = "YOU"
		Me.lblGoalYOU.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.pnlField.BackColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(192, Byte), CType(0, Byte))
		Me.pnlField.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pnlField.Controls.Add(Me.MovingPlace)
		Me.pnlField.Location = New System.Drawing.Point(24, 88)
		Me.pnlField.Name = "pnlField"
		Me.pnlField.Size = New System.Drawing.Size(148, 120)
		Me.pnlField.TabIndex = 12
		Me.MovingPlace.BackColor = System.Drawing.Color.Green
		Me.MovingPlace.Color = System.Drawing.Color.Green
		Me.MovingPlace.Cursor = System.Windows.Forms.Cursors.Hand
		Me.MovingPlace.DefaultColor = System.Drawing.Color.Green
		Me.MovingPlace.Enabled = False
		Me.MovingPlace.HasBall = False
		Me.MovingPlace.Location = New System.Drawing.Point(36, 28)
		Me.MovingPlace.Name = "MovingPlace"
		Me.MovingPlace.Point = New System.Drawing.Point(0, 0)
		Me.MovingPlace.Size = New System.Drawing.Size(7, 7)
		Me.MovingPlace.TabIndex = 0
		Me.MovingPlace.Visible = False
		Me.lblStatus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.Location = New System.Drawing.Point(320, 192)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.Size = New System.Drawing.Size(144, 80)
		Me.lblStatus.TabIndex = 14
		Me.lblStatus.Text = "Use numeric keyboard. Three steps per turn"
		Me.grpScore.Controls.Add(Me.lblScorePlayer)
		Me.grpScore.Controls.Add(Me.lblScorePC)
		Me.grpScore.Controls.Add(Me.Label3)
		Me.grpScore.Controls.Add(Me.Label2)
		Me.grpScore.Controls.Add(Me.Label4)
		Me.grpScore.Location = New System.Drawing.Point(316, 40)
		Me.grpScore.Name = "grpScore"
		Me.grpScore.Size = New System.Drawing.Size(144, 112)
		Me.grpScore.TabIndex = 15
		Me.grpScore.TabStop = False
		Me.lblScorePlayer.BackColor = System.Drawing.SystemColors.Control
		Me.lblScorePlayer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblScorePlayer.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.lblScorePlayer.ForeColor = System.Drawing.Color.Red
		Me.lblScorePlayer.Location = New System.Drawing.Point(80, 68)
		Me.lblScorePlayer.Name = "lblScorePlayer"
		Me.lblScorePlayer.Size = New System.Drawing.Size(56, 32)
		Me.lblScorePlayer.TabIndex = 13
		Me.lblScorePlayer.Text = "0"
		Me.lblScorePlayer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lblScorePC.BackColor = System.Drawing.SystemColors.Control
		Me.lblScorePC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblScorePC.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.lblScorePC.ForeColor = System.Drawing.Color.Blue
		Me.lblScorePC.Location = New System.Drawing.Point(8, 68)
		Me.lblScorePC.Name = "lblScorePC"
		Me.lblScorePC.Size = New System.Drawing.Size(56, 32)
		Me.lblScorePC.TabIndex = 12
		Me.lblScorePC.Text = "0"
		Me.lblScorePC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.Color.Red
		Me.Label3.Location = New System.Drawing.Point(80, 40)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(56, 24)
		Me.Label3.TabIndex = 11
		Me.Label3.Text = "YOU"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.Blue
		Me.Label2.Location = New System.Drawing.Point(8, 40)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(56, 24)
		Me.Label2.TabIndex = 10
		Me.Label2.Text = "PC"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(192, Byte), CType(0, Byte))
		Me.Label4.Location = New System.Drawing.Point(8, 12)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(132, 24)
		Me.Label4.TabIndex = 0
		Me.Label4.Text = "Score"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.tmrDelay.Interval = 500
		Me.lblStepsLeft.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.lblStepsLeft.Location = New System.Drawing.Point(320, 164)
		Me.lblStepsLeft.Name = "lblStepsLeft"
		Me.lblStepsLeft.Size = New System.Drawing.Size(140, 20)
		Me.lblStepsLeft.TabIndex = 18
		Me.lblStepsLeft.Text = "Steps Left: 3"
		Me.tmrMoveBall.Interval = 20
		Me.lnkAd1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lnkAd1.Location = New System.Drawing.Point(320, 280)
		Me.lnkAd1.Name = "lnkAd1"
		Me.lnkAd1.Size = New System.Drawing.Size(136, 56)
		Me.lnkAd1.TabIndex = 19
		Me.lnkAd1.TabStop = True
		Me.lnkAd1.Text = "Domain Name for $3.99 when buy another product "
		Me.lnkAd1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lnkAd2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lnkAd2.Location = New System.Drawing.Point(320, 352)
		Me.lnkAd2.Name = "lnkAd2"
		Me.lnkAd2.Size = New System.Drawing.Size(136, 56)
		Me.lnkAd2.TabIndex = 19
		Me.lnkAd2.TabStop = True
		Me.lnkAd2.Text = "Hosting from $3.22 per month with annual contract "
		Me.lnkAd2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.txtKeyCatcher.Location = New System.Drawing.Point(184, 12)
		Me.txtKeyCatcher.Name = "txtKeyCatcher"
		Me.txtKeyCatcher.Size = New System.Drawing.Size(80, 20)
		Me.txtKeyCatcher.TabIndex = 0
		Me.txtKeyCatcher.Text = ""
		Me.btnPCFirst.Location = New System.Drawing.Point(332, 8)
		Me.btnPCFirst.Name = "btnPCFirst"
		Me.btnPCFirst.Size = New System.Drawing.Size(108, 24)
		Me.btnPCFirst.TabIndex = 20
		Me.btnPCFirst.Text = "Let PC Go First"
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(482, 467)
		Me.Controls.Add(Me.btnPCFirst)
		Me.Controls.Add(Me.txtKeyCatcher)
		Me.Controls.Add(Me.lnkAd1)
		Me.Controls.Add(Me.lblStepsLeft)
		Me.Controls.Add(Me.grpScore)
		Me.Controls.Add(Me.lblStatus)
		Me.Controls.Add(Me.pnlField)
		Me.Controls.Add(Me.lblGoalYOU)
		Me.Controls.Add(Me.lblGoalPC)
		Me.Controls.Add(Me.lnkAd2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 41)
		Me.MaximizeBox = False
		Me.Menu = Me.MainMenu1
		Me.Name = "frmMain"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "tordaRo"
		Me.pnlField.ResumeLayout(False)
		Me.grpScore.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

End Class
