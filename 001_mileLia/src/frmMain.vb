''' <summary>
''' Runs a turn-based ball game between the user and the computer on a grid of place controls. Each
''' side moves the ball up to MaxSteps times per turn to a neighbouring place, and every move sets a
''' bit in the Links bitmask array and draws a white line on the off-screen bitmap bmp. User moves
''' come from KeyDown or MouseDown and go through DrawPlayersStep; after the last one, tmrDelay runs
''' a state machine held in TimerAction that hands over the turn, runs the depth-first search
''' AnalyzePCStep to fill BestSteps, and plays one of those steps per tick through DrawPCsStep.
''' Reaching a goal row updates the score and restarts from the centre, a trapped ball is moved by
''' the tmrMoveBall animation, and tmrDelay ticks wait while that animation runs.
''' </summary>
Public Class frmMain

#Region "Constants"
    ''' <summary>
    ''' Steps per turn for both sides and the depth of the PC search; StepNumber runs from 0 up to
    ''' this value.
    ''' </summary>
    Const MaxSteps As Integer = 3
    ''' <summary>
    ''' Offsets of the chosen PC path, stored at indexes 1 to MaxSteps because the search writes
    ''' depth 1 first. Only SetBestResult writes it, the DrawPCStep tick reads it, and a goal clears
    ''' it.
    ''' </summary>
    Private BestSteps(MaxSteps) As Size
    ''' <summary>
    ''' Decides what the next tmrDelay tick does, so it is always set before tmrDelay.Start.
    ''' </summary>
    Private TimerAction As TimerActions
#End Region

#Region "Variables"
    ''' <summary>
    ''' Off-screen copy of the field marking and all drawn lines; Paint and every drawing routine
    ''' copy it onto the panel, so the lines survive repaints.
    ''' </summary>
    Friend Shared bmp As Bitmap
    ''' <summary>
    ''' Drawing surface over bmp, created once in Load and cleared by StartNewGame.
    ''' </summary>
    Private gr As System.Drawing.Graphics
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "New Members and Functions"
	Private Structure Line
        Dim P1 As Point
        Dim P2 As Point
    End Structure

    ''' <summary>
    ''' Values held by WhosTurn; AllowPlayerMove accepts input only on PlayersTurn.
    ''' </summary>
    Enum Turns
        PlayersTurn = 1
        PCsTurn = -1
    End Enum

    ''' <summary>
    ''' Normal cycle: GiveTurnToPC, then DrawPCStep on repeated ticks, then GiveTurnToPlayer. The
    ''' two goal states move the ball to the restart place first and then lead to GiveTurnToPC or
    ''' GiveTurnToPlayer.
    ''' </summary>
    Enum TimerActions
        GiveTurnToPC = 0
        ChangeColorToPC = 1
        DrawPCStep = 2
        GiveTurnToPlayer = 3
        GoalToPC = 4
        GoalToPlayer = 5
    End Enum

    ''' <summary>
    ''' Shared backing store for WhosTurn, so it belongs to the class rather than to one form
    ''' instance.
    ''' </summary>
    Public Shared Inner_WhosTurn As Turns

    ''' <summary>
    ''' Shared backing store for StepNumber, the count of steps already made in the current turn.
    ''' </summary>
    Public Shared Inner_StepNumber As Integer

#End Region

#Region "Form_Load"
    Private Sub frmMainForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The key catcher stays on the form but is placed off-screen; its Leave handler takes
        ' focus back, so focus stays on a control that shows nothing.
        txtKeyCatcher.Left = -100

        If Not Debugger.IsAttached Then
            mnuDebug.Visible = False
        End If

        ' Must come first: the bitmap below takes the panel size set here, and the ActivePlace
        ' setter needs the place controls this creates.
        DrawScreen()

        ' The bitmap is created from the panel's screen Graphics so it gets the same resolution.
        Using g As Graphics = Me.pnlField.CreateGraphics
            bmp = New Bitmap(pnlField.Width, pnlField.Height, g)
        End Using

		' gr has to exist before DrawFieldMarking and any line drawing.
		gr = Graphics.FromImage(frmMain.bmp)

		DrawFieldMarking()

        ' Border bits have to be set before any move is checked against Links.
        SetBorderLinks()

        ' Fills the value templates that the PC search reads in EvaluatePositionFull.
        SetPlaceValues()

        ' Seeds Rnd, which AnalyzePCStep uses to pick the order in which columns are scanned.
        Randomize()

        ActivePlace = FieldCenter

        ' Set after ActivePlace because the setter recolours the active place; it also resets
        ' StepNumber and writes the turn text.
        WhosTurn = Turns.PlayersTurn

    End Sub

#End Region

#Region "Draw"
    Private Sub DrawScreen()
        DrawField()
        SetGoals()
        DrawPlaces()
    End Sub

    Private Sub DrawField()
        pnlField.Left = 20
        pnlField.Top = 40
        ' Pixel size is the grid spacing times the cell count plus a 9-pixel margin.
        pnlField.Width = dX * FieldWidth + 9
        pnlField.Height = dY * FieldHeight + 9
        grpScore.Left = pnlField.Left + pnlField.Width + 40
        lblStatus.Left = grpScore.Left
        lblStepsLeft.Left = grpScore.Left
    End Sub

    Private Sub SetGoals()
        lblGoalPC.Width = dX * GoalWidth
        lblGoalYOU.Width = lblGoalPC.Width
        ' Centres both goal labels over the panel; the goal width is a number of grid cells.
        lblGoalPC.Left = pnlField.Left + (pnlField.Width - lblGoalPC.Width) / 2
        lblGoalYOU.Left = lblGoalPC.Left
        ' The PC goal label sits just above the panel and the player's just below it, each
        ' overlapping the panel by one pixel.
        lblGoalPC.Top = pnlField.Top - lblGoalPC.Height + 1
        lblGoalYOU.Top = pnlField.Top + pnlField.Height - 1
    End Sub

    ''' <summary>
    ''' Both loops include their upper bound, so (FieldWidth+1)×(FieldHeight+1) places are created.
    ''' </summary>
    Private Sub DrawPlaces()
        For Y As Integer = 0 To FieldHeight
            For X As Integer = 0 To FieldWidth
                AddPlace(X, Y)
            Next
        Next
    End Sub

    Public Sub AddPlace(ByVal X As Integer, ByVal Y As Integer)
        Dim p As New PlaceControl

        With p
            ' This name pattern has to match the one Place(X, Y) builds for lookups.
            .Name = "Place_" & X & "_" & Y
            .Point = New Point(X, Y)
            ' Sets the control's top-left corner; DrawLine adds halfPlaceSize to reach the same
            ' control's centre.
            .Left = dX * X
            .Top = dY * Y
            .BringToFront()
        End With

        pnlField.Controls.Add(p)

    End Sub

    Private Sub DrawFieldMarking()
        Dim p As New Pen(Color.Black, 1)


        ' Centre line through the middle row, at the height of the place centres.
        Me.gr.DrawLine(p, 0, dY * FieldHeight \ 2 + halfPlaceSize, dX * FieldWidth, dY * FieldHeight \ 2 + halfPlaceSize)
        Me.gr.DrawEllipse(p, 115, 175, 16, 16)
        ' Centre circle, 50 pixels across, around the pixel centre of the field.
        Me.gr.DrawEllipse(p, dX * FieldWidth \ 2 + halfPlaceSize - 25, dY * FieldHeight \ 2 + halfPlaceSize - 25, 50, 50)

        p.Dispose()
		' Copies the bitmap to the screen right away; the Paint handler repeats this whenever the
		' panel is redrawn.
		Using g As Graphics = pnlField.CreateGraphics
			g.DrawImage(bmp, 0, 0)
		End Using

    End Sub

#End Region

#Region "Menu"

	Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
		MsgBox("© 1999-2005, Sample Games Ltd.", MsgBoxStyle.Information, "About")
	End Sub

	''' <summary>
	''' End stops the application at once.
	''' </summary>
	Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
		End
	End Sub

	Public Sub mnuRules_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRules.Click
		MsgBox("Use numpad keyboard or mouse." & vbCrLf & "You can not go between positions twice.", MsgBoxStyle.Information, "Rules")
	End Sub

	Private Sub mnuShowLinks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowLinks.Click
		ShowLinks(Links)
	End Sub

	Private Sub mnuShowPresetValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowPresetValues.Click

		' Sets the shared ShowResults selector before a new results window opens; the other debug
		' menus follow the same pattern.
		ShowResults = "PresetValues"

		Dim r As New frmResults

		r.Show()

	End Sub

	Private Sub mnuShowCalculatedValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowCalculatedValues.Click

		ShowResults = "CalculatedValues"

		Dim r As New frmResults

		r.Show()

	End Sub

	Private Sub mnuSetColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetColor.Click
		For Y As Integer = 0 To FieldHeight
			For X As Integer = 0 To FieldWidth
				Place(X, Y).SetColor()
			Next
		Next
	End Sub

	Private Sub ShowLinks(ByRef A As System.Array)
		ShowResults = "ShowLinks"
		' The array is handed over through frmResults_Array, not as a constructor argument.
		frmResults_Array = A
		Dim r As New frmResults
		r.Show()
	End Sub

#End Region

#Region "Place Drawing and Analysis"
	''' <summary>
	''' Turns a key into a one-place step from the ball and passes the target to DrawPlayersStep,
	''' which does the adjacency, duplicate-link, goal and trap checks.
	''' </summary>
	Private Sub frmMainForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

		' Input outside the player's turn, or while a delay or animation runs, is swallowed with a
		' beep.
		If AllowPlayerMove() = False Then
			eventArgs.Handled = True
			Beep()
			Exit Sub
		End If

		Dim KeyCode As Integer = CInt(eventArgs.KeyCode)

		Dim PlayerStep As Size = New Size(0, 0)

		Dim ByteStep As Byte
		Dim OkKey As Boolean
		Dim Steps As Byte
		Steps = 0

		OkKey = True


		' Arrows, top-row digits and numpad digits share the numpad layout; Home, PageUp, End and
		' PageDown give the four diagonals.
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.D4, System.Windows.Forms.Keys.NumPad4
				Steps = LinksEnum.cLeft

			Case System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.D6, System.Windows.Forms.Keys.NumPad6
				Steps = LinksEnum.cRight

			Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.D8, System.Windows.Forms.Keys.NumPad8
				Steps = LinksEnum.cUp

			Case System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.D2, System.Windows.Forms.Keys.NumPad2
				Steps = LinksEnum.cDown

			Case System.Windows.Forms.Keys.Home, System.Windows.Forms.Keys.D7, System.Windows.Forms.Keys.NumPad7
				Steps = LinksEnum.cUpLeft

			Case System.Windows.Forms.Keys.PageDown, System.Windows.Forms.Keys.D3, System.Windows.Forms.Keys.NumPad3
				Steps = LinksEnum.cDownRight

			Case System.Windows.Forms.Keys.PageUp, System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad9
				Steps = LinksEnum.cUpRight

			Case System.Windows.Forms.Keys.End, System.Windows.Forms.Keys.D1, System.Windows.Forms.Keys.NumPad1
				Steps = LinksEnum.cDownLeft

			Case System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys.D5, System.Windows.Forms.Keys.NumPad5
                ' Not on the byte gives the directions still unused at the ball. A power of two
                ' means exactly one is left: for example 4 gives Log2 = 2 with remainder 0, so
                ' that single bit becomes the step. Zero gives negative infinity, whose remainder
                ' is NaN, so it beeps, as does any value with several free bits.
                ByteStep = Not Links(ActivePlace.X, ActivePlace.Y)
                If Math.Log(ByteStep, 2) Mod 1 = 0 Then
                    Steps = ByteStep
                Else
                    Beep()
                End If

            Case Else
				OkKey = False
		End Select

		' Only recognised keys are marked handled; other keys pass through.
		If OkKey Then eventArgs.Handled = True

		' Zero means there is nothing to do: an unrecognised key, or an auto-move that did not
		' find exactly one free direction.
		If Steps = 0 Then Exit Sub

		PlayerStep = ByteToDirection(Steps)

		Dim ToPoint As Point = AddToPoint(ActivePlace, PlayerStep)

		If OutOfField(ToPoint) Then
			Beep()
			Exit Sub
		End If

		DrawPlayersStep(ToPoint)





	End Sub


	''' <summary>
	''' A player move needs the player's turn, steps left, no ball animation running and no pending
	''' turn delay.
	''' </summary>
	Private Function AllowPlayerMove() As Boolean

		If WhosTurn <> Turns.PlayersTurn Then Return False
		If StepNumber >= MaxSteps Then Return False
		If tmrMoveBall.Enabled Then Return False
		If tmrDelay.Enabled Then Return False

		Return True

	End Function

	Private Sub DrawLine(ByVal P1 As Point, ByVal P2 As Point)

		Dim x1, y1, x2, y2 As Integer
		' Grid coordinates become pixels at the centre of each place control.
		x1 = P1.X * dX + halfPlaceSize
		y1 = P1.Y * dY + halfPlaceSize
		x2 = P2.X * dX + halfPlaceSize
		y2 = P2.Y * dY + halfPlaceSize

		gr.DrawLine(Pens.White, x1, y1, x2, y2)
		Using g As Graphics = pnlField.CreateGraphics
			g.DrawImage(bmp, 0, 0)
		End Using

	End Sub


	Private Function FindPositionAfterTrap(ByVal PointIn As Point, ByRef LinksIn As System.Array, ByRef GameOver As Boolean) As Point
		' Does the same search as the silent version, but on failure also shows the final score
		' and starts a new game.
		Dim p As Point = FindPositionAfterTrapSilent(PointIn, LinksIn, GameOver)
		If GameOver Then
			MsgExclamation("Game over. No places to go." & vbCrLf & ScoreText)
			StartNewGame()
		End If
		Return p
	End Function

	Private Function FindPositionAfterTrapSilent(ByVal PointIn As Point, ByRef LinksIn As System.Array, ByRef GameOver As Boolean) As Point
		Dim I As Integer
		Dim J As Integer
		Dim K As Integer
		Dim S As Size
		Dim PointTestIn As Point
		GameOver = False
		For K = 0 To FieldHeight
			For I = 0 To FieldWidth
				' Skips the zero offset, which is the ball's own place.
				If I <> 0 Or K <> 0 Then
					For J = -1 To 1 Step 2
						For N As Integer = -1 To 1 Step 2
							S = New Size(I * J, K * N)
							PointTestIn = AddToPoint(PointIn, S)
							If OutOfField(PointTestIn) = False AndAlso IsTrap(LinksIn, PointTestIn) = False AndAlso IsGoal(PointTestIn) = False Then
								Return PointTestIn
							End If
						Next
					Next
				End If
			Next
		Next

		' No place qualified: the returned Point is the default (0,0), so callers check GameOver
		' before using it.
		GameOver = True
	End Function

	Private Sub SetLine(ByVal P1 As Point, ByVal P2 As Point)
		' Records the link before drawing, so Links and the picture always change together.
		SetLinks(Links, P1, P2)
		DrawLine(P1, P2)
	End Sub

	Function IsNear(ByVal P1 As Point, ByVal P2 As Point) As Boolean
		' Chebyshev distance of at most one; equal points also count as near, so callers test
		' equality first.
		If Math.Abs(P1.X - P2.X) <= 1 And Math.Abs(P1.Y - P2.Y) <= 1 Then
			Return True
		Else
			Return False
		End If
	End Function

	Sub MsgError(ByVal Message As String)
		MsgBox(Message, MsgBoxStyle.Critical, "tordaRo")
	End Sub

	Sub MsgExclamation(ByVal Message As String)
		MsgBox(Message, MsgBoxStyle.Exclamation, "tordaRo")
	End Sub


	''' <summary>
	''' Plays one PC step from the search result. It runs the same goal and trap handling as the
	''' player's step but does not count steps; the DrawPCStep tick does that.
	''' </summary>
	Sub DrawPCsStep(ByVal NewPos As Point, ByRef GameOver As Boolean)

		If ActivePlace.Equals(NewPos) Then
			Beep()
			MsgError("Error. DrawPCsStep. ActivePlace = NewPos")
			Exit Sub
		End If

		If OutOfField(NewPos) Then
			MsgError("Error. Sub DrawPCsStep. Out of field.")
			Exit Sub
		End If

		' Debugger.Break stops here when debugging, but the step is still made.
		If IsFull(Links, NewPos) Then
			MsgError("Error. Sub DrawPCsStep. Dead Place.")
			Debugger.Break()
		End If

		If DoesLinkExist(ActivePlace, NewPos) Then
			MsgError("Error. Sub DrawPCsStep. Link already exists.")
			Debugger.Break()
		End If

		' The line is drawn from the old active place, so it must come before ActivePlace moves.
		SetLine(ActivePlace, NewPos)

		ActivePlace = NewPos

		Dim G As Goals

		' CheckGoal can update the score, start a new game, or set a goal TimerAction; both cases
		' end the step here.
		G = CheckGoal(GameOver)

		If GameOver Then Exit Sub
		If G > 0 Then Exit Sub


		' The ball is moved to the nearest free place with an animation. ActivePlace changes only
		' when the animation ends, and tmrDelay ticks wait for it.
		If IsTrap(Links, ActivePlace) Then

			Beep()

			ToBeActivePlace = FindPositionAfterTrap(ActivePlace, Links, GameOver)
			If GameOver Then Exit Sub

			MoveBall(ActivePlace, ToBeActivePlace)

		End If


	End Sub

	Sub DrawPlayersStep(ByVal NewPos As Point)

		If ActivePlace.Equals(NewPos) Then
			Beep()
			Exit Sub
		End If

		If OutOfField(NewPos) Then
            MsgError("Error. Sub DrawPlayersStep. Out of field.")
            Exit Sub
		End If

		If Not IsNear(ActivePlace, NewPos) Then
			lblStatus.Text = "Click on the field close to the ball"
			Beep()
			Exit Sub
		End If

		If DoesLinkExist(ActivePlace, NewPos) Then
			Beep()
			Exit Sub
		End If

		Dim G As Goals
		Dim GameOver As Boolean

		SetLine(ActivePlace, NewPos)
		' Once the player has moved, the option to let the PC start is withdrawn.
		btnPCFirst.Hide()

		ActivePlace = NewPos

		G = CheckGoal(GameOver)

		If GameOver Then Exit Sub
		' A goal exits before the step is counted; CheckGoal has already scheduled the next turn.
		If G > 0 Then Exit Sub

		If IsTrap(Links, ActivePlace) Then

			Beep()

			ToBeActivePlace = FindPositionAfterTrap(ActivePlace, Links, GameOver)
			If GameOver Then Exit Sub

			MoveBall(ActivePlace, ToBeActivePlace)

		End If

		' A step that ends in a trap relocation still counts as one step.
		StepNumber = StepNumber + 1
		' After the last step the hand-over waits one tmrDelay tick instead of starting the PC
		' search immediately.
		If StepNumber >= MaxSteps Then
			TimerAction = TimerActions.GiveTurnToPC
			tmrDelay.Start()
		End If

	End Sub

	''' <summary>
	''' Marks the outward directions of every border place as already used, so no move can leave the
	''' field. Bits are ORed in, so Links must be cleared first, as StartNewGame does.
	''' </summary>
	Sub SetBorderLinks()

		For I As Integer = 0 To FieldWidth
			Links(I, 0) = Links(I, 0) Or LinksEnum.cUpAll
			Links(I, FieldHeight) = Links(I, FieldHeight) Or LinksEnum.cDownAll
		Next

		For I As Integer = 0 To FieldHeight
			Links(0, I) = Links(0, I) Or LinksEnum.cLeftAll
			Links(FieldWidth, I) = Links(FieldWidth, I) Or LinksEnum.cRightAll
		Next

		' The goal posts on both edge rows also get the step along the row toward the goal's
		' inside marked as used.
		Links(LeftGoal, 0) = Links(LeftGoal, 0) Or LinksEnum.cRight
		Links(RightGoal, 0) = Links(RightGoal, 0) Or LinksEnum.cLeft
		Links(LeftGoal, FieldHeight) = Links(LeftGoal, FieldHeight) Or LinksEnum.cRight
		Links(RightGoal, FieldHeight) = Links(RightGoal, FieldHeight) Or LinksEnum.cLeft

		' Marks the horizontal directions on the top and bottom rows for the columns from
		' FieldWidthHalf to FieldWidth-FieldWidthHalf.
		For X As Integer = FieldWidthHalf To FieldWidth - FieldWidthHalf
			Links(X, 0) = Links(X, 0) Or LinksEnum.cHoriz
			Links(X, FieldHeight) = Links(X, FieldHeight) Or LinksEnum.cHoriz
		Next

	End Sub

#End Region

#Region "PC Analysis"

	''' <summary>
	''' Depth-first search over every sequence of up to MaxSteps unused steps from P. Each finished,
	''' goal or game-over path is scored and passed to CompareResults. BestStepsIn holds the current
	''' path prefix, and LinksIn is the caller's own copy.
	''' </summary>
	Private Sub AnalyzePCStep(ByVal LastStep As Integer, ByRef LinksIn As System.Array, ByRef BestStepsIn As System.Array, ByVal P As Point, ByRef GameOver As Boolean)
		If LastStep >= MaxSteps Then Debugger.Break()

		Dim NStepTemp As Integer = LastStep + 1
		Dim Randomizer As Integer = 1
		Dim I, J As Integer
		' Randomly mirrors the column order, so among paths of equal value the first one found,
		' which CompareResults keeps, does not always lean to the same side.
		If Rnd() > 0.5 Then
			Randomizer = -1
		End If
		Dim PTo As Point
		Dim Pos As Size
		Dim Res As Result

		For I = -1 To 1
			For J = -1 To 1

				If I <> 0 Or J <> 0 Then
					Pos = New Size(I * Randomizer, J)

					PTo = AddToPoint(P, Pos)

					If OutOfField(PTo) = False AndAlso DoesLinkExist(LinksIn, P, PTo) = False Then

						Dim LinksAfterStep(,) As Byte = New Byte(FieldWidth, FieldHeight) {}
						' Array.Copy copies Length elements in row-major order, so the whole 2-D
						' array is copied and sibling branches never see each other's trial links.
						System.Array.Copy(LinksIn, LinksAfterStep, LinksIn.Length)

						SetLinks(LinksAfterStep, P, PTo)

						' Records this step at its depth; deeper levels write later slots.
						BestStepsIn(NStepTemp) = Pos

						' PTo is passed ByRef: after a trap relocation it holds the new place, so
						' the deeper search and ResValue both use it.
						Res = EvaluatePositionFull(LinksAfterStep, PTo, NStepTemp, GameOver)

						' The relocation found no free place; the path is scored and the rest of
						' this level is dropped.
						If GameOver Then
							CompareResults(Res, BestStepsIn)
							Exit Sub
						End If

						' A goal ends the turn, so no deeper steps are explored from it.
						If Res.IsGoal Then
							CompareResults(Res, BestStepsIn)
							GoTo SetValue
						End If

						Select Case NStepTemp
							Case MaxSteps
								CompareResults(Res, BestStepsIn)
							Case Is < MaxSteps
								ContinueLooping(NStepTemp, LinksAfterStep, BestStepsIn, PTo)
							Case Is > MaxSteps
								Debugger.Break()
							Case Else
								Debugger.Break()
						End Select

SetValue:

						' Keeps the highest value reached at each landing place during this
						' search.
						If ResValue(PTo.X, PTo.Y) < Res.Value Then ResValue(PTo.X, PTo.Y) = Res.Value

					End If

				End If

			Next
		Next

	End Sub

	Private Sub AnalyzePCStepFirst(ByVal P As Point)

		' The search works on a copy, so the real Links is never changed. The local BestSteps here
		' shadows the field and serves only as the scratch path.
		Dim LinksTemp(,) As Byte = New Byte(FieldWidth, FieldHeight) {}
		System.Array.Copy(Links, LinksTemp, Links.Length)
		Dim BestSteps(MaxSteps) As Size
		AnalyzePCStep(0, LinksTemp, BestSteps, P, False)

	End Sub

	''' <summary>
	''' Scores a landing place P after NStep steps. A trap is followed to its relocation place with
	''' the same step count; otherwise the place's template string has its "f" and "s" placeholders
	''' filled in and is read as an integer.
	''' </summary>
	Private Function EvaluatePositionFull(ByRef LinksIn As System.Array, ByRef P As Point, ByVal NStep As Integer, ByRef GameOver As Boolean) As Result

		Dim Res, Result As Result
		Dim PValueStr As String

		Res.Goal = CheckGoalSilent(P)
		If Res.IsGoal = False AndAlso IsTrap(LinksIn, P) Then

			P = FindPositionAfterTrapSilent(P, LinksIn, GameOver)
			If GameOver Then Exit Function

			Result = EvaluatePositionFull(LinksIn, P, NStep, GameOver)

		Else
			' In the goal columns at row 3 of the upper half, the template is "03f0300s". A
			' non-goal place that is not a fork scores 3003000, and a fork scores 3103000.
			PValueStr = PlaceValueStr(P.X, P.Y)

			If Res.IsGoal Then
				' On a goal the fork digit is zero and the step count becomes the last digit.
				PValueStr = Replace(PValueStr, "f", "0") 'better chance to find the way without trap
				PValueStr = Replace(PValueStr, "s", NStep.ToString())
			Else
				If IsFork(LinksIn, P) Then
					PValueStr = Replace(PValueStr, "f", "1")
				Else
					PValueStr = Replace(PValueStr, "f", "0")
				End If
				PValueStr = Replace(PValueStr, "s", "0")
			End If

			' The digit positions set the priority: the leading pair counts most, then the fork
			' digit, then the later pairs.
			Res.Value = CInt(PValueStr)

			Result = Res

		End If

		Return Result

	End Function

	''' <summary>
	''' The first result is always accepted; after that only a strictly higher value replaces the
	''' best, so ties keep the earliest path found.
	''' </summary>
	Sub CompareResults(ByVal ResultIn As Result, ByRef BestStepsIn As System.Array)

		If NoResultYet Then
			SetBestResult(BestStepsIn, ResultIn)
		ElseIf BestRes.Value < ResultIn.Value Then
			SetBestResult(BestStepsIn, ResultIn)
		End If

		NoResultYet = False

	End Sub

	''' <summary>
	''' Copies the path so the deeper search writes later slots into its own array, while slots 1 to
	''' LastStep keep the prefix.
	''' </summary>
	Public Sub ContinueLooping(ByVal LastStep As Integer, ByRef LinksIn As System.Array, ByRef BestStepsIn As System.Array, ByVal P As Point)

		Dim MyBestSteps(MaxSteps) As Size

		System.Array.Copy(BestStepsIn, MyBestSteps, BestStepsIn.Length)

		AnalyzePCStep(LastStep, LinksIn, MyBestSteps, P, False)

	End Sub

	''' <summary>
	''' Sets the link bit on both ends. For a step from (2,2) to (3,1), P1 gets the bit for (1,-1)
	''' and P2 the bit for (-1,1).
	''' </summary>
	Sub SetLinks(ByRef LinksIn As System.Array, ByVal P1 As Point, ByVal P2 As Point)

		Dim S As Size
		Dim B1, B2 As Byte
		' Points that are not adjacent only raise a message; no bit is set.
		If IsNear(P1, P2) = False Then
			MsgError("Error. Sub SetLinks. Not near.")
		Else
			S = SubtractPoints(P2, P1)
			B1 = DirectionToByte(S)
			S = ReverseSize(S)
			B2 = DirectionToByte(S)

			LinksIn(P1.X, P1.Y) = LinksIn(P1.X, P1.Y) Or B1
			LinksIn(P2.X, P2.Y) = LinksIn(P2.X, P2.Y) Or B2

		End If

	End Sub

	''' <summary>
	''' Handles the ball reaching a goal row: updates the score label and status, then either ends
	''' the game or schedules a restart through tmrDelay. GameOver is set only when the goal just
	''' scored leaves every place on that goal line full.
	''' </summary>
	Function CheckGoal(ByRef GameOver As Boolean) As Goals

		Dim G As Goals
		G = CheckGoalSilent(ActivePlace)

		Select Case G


			Case Goals.GoalToPC
				tmrDelay.Stop()
				lblStatus.Text = "Goal to PC!!" & vbCrLf
				lblStepsLeft.Text = ""
				' A goal on the top row raises the player's score.
				lblScorePlayer.Text = (CInt(lblScorePlayer.Text) + 1).ToString
                StepNumber = 0
                ' Clears the PC path and the step count.
                Array.Clear(BestSteps, 0, BestSteps.Length)

                GameOver = IsPCGoalBlocked()
                If GameOver Then
                    lblStatus.Text = lblStatus.Text & "Game Over! The maximum number of goals was reached."
                    MsgExclamation("Game Over! The maximum number of goals was reached." & vbCrLf & ScoreText)
                    StartNewGame()
                Else
                    lblStatus.Text = lblStatus.Text & "PC starts from the center of the field (or closest available position)."
                    TimerAction = TimerActions.GoalToPC
                    tmrDelay.Start()
                End If

			Case Goals.GoalToPlayer
				tmrDelay.Stop()
				lblStatus.Text = "Goal to You!!" & vbCrLf
				lblStepsLeft.Text = ""
				' A goal on the bottom row raises the PC's score.
				lblScorePC.Text = (CInt(lblScorePC.Text) + 1).ToString

                GameOver = IsPlayerGoalBlocked()
                If GameOver = True Then
                    lblStatus.Text = lblStatus.Text & "Game Over! The maximum number of goals was reached."
                    MsgExclamation("Game Over! The maximum number of goals was reached." & vbCrLf & ScoreText)
                    StartNewGame()
                Else
                    lblStatus.Text = lblStatus.Text & "Start from the center of the field (or closest available position)."
                    TimerAction = TimerActions.GoalToPlayer
                    tmrDelay.Start()

                End If

        End Select

        Return G

    End Function

    ''' <summary>
    ''' True only if every place on the top-row goal line is full; the first place with a free
    ''' direction ends the loop.
    ''' </summary>
    Function IsPCGoalBlocked() As Boolean

		Dim res As Boolean
		res = True
		For X As Integer = LeftGoal To RightGoal
			If IsFull(Links, New Point(X, 0)) = False Then
				res = False
				Exit For
			End If
		Next
		Return res

	End Function

	Function IsPlayerGoalBlocked() As Boolean
		Dim res As Boolean
		res = True
		For X As Integer = LeftGoal To RightGoal
			If IsFull(Links, New Point(X, FieldHeight)) = False Then
				res = False
				Exit For
			End If
		Next
		Return res
	End Function

	''' <summary>
	''' Only sets ToBeActivePlace, and the caller animates the ball there. The centre is used unless
	''' it is full; with no free place left, GameOver is set and a new game has already started.
	''' </summary>
	Sub RestartAfterGoal(ByVal GoalWhom As Goals, ByRef GameOver As Boolean)

		If IsFull(Links, FieldCenter) = False Then
			ToBeActivePlace = FieldCenter
		Else
			ToBeActivePlace = FindPositionAfterGoal(FieldCenter, GoalWhom, GameOver)
		End If
	End Sub

    ''' <summary>
    ''' Searches for a restart place near PointIn that is in the field, not a trap and not a goal.
    ''' The outer N loop covers one vertical half of the offsets first and then the other.
    ''' </summary>
    Private Function FindPositionAfterGoal(ByVal PointIn As Point, ByVal GoalWhom As Goals, ByRef GameOver As Boolean) As Point
        For N As Integer = -1 To 1 Step 2
            For J As Integer = 0 To FieldHeight
                For I As Integer = 0 To FieldWidth
                    If I <> 0 Or J <> 0 Then
                        For K As Integer = -1 To 1 Step 2
                            ' r flips the vertical sign, so after a top-row goal the first half
                            ' searched lies below the centre, and after a bottom-row goal it lies
                            ' above.
                            Dim r As Integer = CInt(IIf(GoalWhom = Goals.GoalToPC, -1, 1))

                            Dim S As New Size(I * K, J * N * r)
                            Dim PointTestIn As Point
                            PointTestIn = AddToPoint(PointIn, S)
                            If OutOfField(PointTestIn) = False AndAlso IsTrap(Links, PointTestIn) = False AndAlso IsGoal(PointTestIn) = False Then
                                Return PointTestIn
                            End If
                        Next
                    End If
                Next
            Next
        Next

        ' With no place found, the game is reset here and the returned Point is the default, which
        ' callers ignore because GameOver is set.
        GameOver = True
        MsgExclamation("Game over. No places to go." & vbCrLf & ScoreText)

        StartNewGame()

    End Function


    Function CheckGoalSilent(ByVal P As Point) As Goals
        Dim G As Goals = Goals.NoGoal

		' Only the goal columns of the top and bottom rows count; the rest of those rows are
		' ordinary border places.
		If P.Y = 0 AndAlso P.X >= LeftGoal And P.X <= RightGoal Then
			G = Goals.GoalToPC
		ElseIf P.Y = FieldHeight AndAlso P.X >= LeftGoal And P.X <= RightGoal Then
			G = Goals.GoalToPlayer
		End If

		Return G

	End Function

	Function IsGoal(ByVal P As Point) As Boolean
		Return Not CheckGoalSilent(P) = Goals.NoGoal
	End Function

	Private Sub SetBestResult(ByVal BestStepsIn As System.Array, ByRef Res As Result)

		' The unqualified BestSteps here is the form field, so this is the only place the chosen
		' path reaches tmrDelay.
		System.Array.Copy(BestStepsIn, BestSteps, BestStepsIn.Length)

		CopyResult(BestRes, Res)

		NoResultYet = False

	End Sub

	Private Sub CopyResult(ByRef ResultTo As Result, ByRef ResultFrom As Result)
		ResultTo.Goal = ResultFrom.Goal
		ResultTo.Value = ResultFrom.Value
	End Sub

#End Region

#Region "Other subs"
	''' <summary>
	''' Horizontal distance outside the goal columns, zero inside them; a column two to the left of
	''' LeftGoal gives 2.
	''' </summary>
	Function GetResX(ByVal XNew As Integer) As Integer
		Select Case XNew
			Case Is < LeftGoal
				Return LeftGoal - XNew
			Case Is > RightGoal
				Return XNew - RightGoal
			Case Else
				Return 0
		End Select
	End Function

	Private Sub pnlField_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlField.Paint
		' Repaints from the bitmap, so lines and marking survive covering and resizing.
		e.Graphics.DrawImage(bmp, 0, 0)
	End Sub

	Private Function Place(ByVal PlacePoint As Point) As PlaceControl
		Return Place(PlacePoint.X, PlacePoint.Y)
	End Function

	Private Function Place(ByVal X As Integer, ByVal Y As Integer) As PlaceControl
		' Finds the place control by the name AddPlace gave it.
		Return CType(FindControl("Place_" & X & "_" & Y, pnlField), PlaceControl)
	End Function

	Public Property ActivePlace() As Point
		Get
			Return Inner_ActivePlace
		End Get
		Set(ByVal Value As Point)

			' Setting the current place again does nothing.
			If Value.Equals(Inner_ActivePlace) Then Exit Property

			' Moves the ball flag from the old place control to the new one.
			Place(Inner_ActivePlace).HasBall = False
			Inner_ActivePlace = Value
			Place(Value).HasBall = True


		End Set
	End Property

	Public Property StepNumber() As Integer
		Get
			Return Inner_StepNumber
		End Get
		Set(ByVal Value As Integer)
			' Every change refreshes the steps-left label.
			Inner_StepNumber = Value
			lblStepsLeft.Text = "Steps Left: " & StepsLeft.ToString()
			' Clearing the status at the last step lets the WhosTurn setter, which writes only
			' into an empty label, show the next turn.
			If Inner_StepNumber = MaxSteps Then lblStatus.Text = ""
		End Set
	End Property

	Private ReadOnly Property StepsLeft() As Integer
		Get
			Return MaxSteps - Inner_StepNumber
		End Get
	End Property

	''' <summary>
	''' Builds an eight-character template per place: two-digit pair, "f", two-digit pair, two-digit
	''' pair, "s". In the goal columns the leading pair equals the row number in both halves, so the
	''' value grows toward the bottom row.
	''' </summary>
	Private Sub SetPlaceValues()
		For Y As Integer = 0 To FieldHeight
			For X As Integer = 0 To FieldWidth
				If Y <= FieldHeightHalf Then
					PlaceValueStr(X, Y) = Math.Max(GetResX(X), Y).ToString("00") & "f" & (FieldHeight - Math.Max(GetResX(X), FieldHeight - Y)).ToString("00")
                    If Y <= 5 Then
                        PlaceValueStr(X, Y) = PlaceValueStr(X, Y) & GetResX(X).ToString("00")
                    Else
                        PlaceValueStr(X, Y) = PlaceValueStr(X, Y) & (5 - GetResX(X)).ToString("00")
                    End If
                    PlaceValueStr(X, Y) = PlaceValueStr(X, Y) & "s"
                Else
					PlaceValueStr(X, Y) = (FieldHeight - Math.Max(GetResX(X), FieldHeight - Y)).ToString("00") & "f" & Math.Max(GetResX(X), Y).ToString("00") & (5 - GetResX(X)).ToString("00") & "s"
				End If
                ' Numeric value with both placeholders read as zero.
                PlaceValue(X, Y) = CInt(Replace(Replace(PlaceValueStr(X, Y), "f", "0"), "s", "0"))
            Next
        Next
    End Sub

#End Region

#Region "Timer Delay Control"

    Private Sub tmrDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDelay.Tick

        ' Waits until the ball animation ends, so each PC step starts from the final ball place.
        If tmrMoveBall.Enabled = True Then
            Exit Sub
        End If

        Select Case TimerAction


            Case TimerActions.DrawPCStep

                ' All steps are already played; the next tick hands over the turn.
                If StepNumber = MaxSteps Then

                    TimerAction = TimerActions.GiveTurnToPlayer
                    Exit Sub

                End If

                StepNumber = StepNumber + 1

                Dim GameOver As Boolean
                ' StepNumber is raised first, so the path is read from slots 1 to MaxSteps.
                DrawPCsStep(AddToPoint(ActivePlace, Me.BestSteps(Me.StepNumber)), GameOver)
                If GameOver Then
                    tmrDelay.Stop()
                    Exit Sub
                End If

                ' A goal during this step has replaced TimerAction, and that flow takes over.
                If TimerAction <> TimerActions.DrawPCStep Then Exit Sub
                If StepNumber >= MaxSteps Then TimerAction = TimerActions.GiveTurnToPlayer
                Exit Sub
            Case TimerActions.GiveTurnToPC

                ' The timer stops while the search runs and restarts once BestSteps is ready.
                tmrDelay.Stop()

                WhosTurn = Turns.PCsTurn

                ' Reset so results from an earlier search cannot win this one.
                NoResultYet = True

                ResValue = New Integer(FieldWidth, FieldHeight) {}

                AnalyzePCStepFirst(ActivePlace)

                TimerAction = TimerActions.DrawPCStep

                tmrDelay.Start()

                Exit Sub

            Case TimerActions.GiveTurnToPlayer

                tmrDelay.Stop()

                WhosTurn = Turns.PlayersTurn

                Exit Sub

            Case TimerActions.GoalToPC

                tmrDelay.Stop()

                Dim GameOver As Boolean
                RestartAfterGoal(Goals.GoalToPC, GameOver)
                ' On game over a new game has already been started.
                If GameOver Then Exit Sub

                MoveBall(ActivePlace, ToBeActivePlace)


                ' After a goal on the top row the PC moves next, from the restart place.
                TimerAction = TimerActions.GiveTurnToPC
                tmrDelay.Start()

                Exit Sub

            Case TimerActions.GoalToPlayer

                tmrDelay.Stop()

                Dim GameOver As Boolean
                RestartAfterGoal(Goals.GoalToPlayer, GameOver)
                If GameOver Then Exit Sub

                MoveBall(ActivePlace, ToBeActivePlace)

                ' After a goal on the bottom row the player moves next.
                TimerAction = TimerActions.GiveTurnToPlayer
                tmrDelay.Start()

                Exit Sub

        End Select

    End Sub

    Public Property WhosTurn() As Turns
        Get

            Return frmMain.Inner_WhosTurn

        End Get
        Set(ByVal Value As Turns)

            frmMain.Inner_WhosTurn = Value
            ' Each change of turn starts a fresh step count.
            StepNumber = 0

            ' Text is written only into an empty label, so goal and game-over messages stay
            ' visible.
            If lblStatus.Text = "" Then
                If Inner_WhosTurn = Turns.PCsTurn Then
                    lblStatus.Text = "PC's Turn"
                Else
                    lblStatus.Text = "Your Turn"
                End If
            End If

            Place(ActivePlace).SetColor()
            ' The steps-left label takes the colour of the active place.
            lblStepsLeft.ForeColor = Place(ActivePlace).Color

        End Set
    End Property

    Private Sub pnlField_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlField.MouseDown
        If AllowPlayerMove() = False Then
            Beep()
            Exit Sub
        End If

        ' A click counts only within the first 8 pixels of a cell, over the place control. A click
        ' at x = 2*dX + 5 gives column 2.
        If e.X Mod dX < 8 AndAlso e.Y Mod dY < 8 Then

            DrawPlayersStep(New Point(e.X \ dX, e.Y \ dY))

        End If

    End Sub

#End Region

#Region "Ball Moving"
	''' <summary>
	''' Starts the ball animation from P1 to P2. Each tick moves MovingPlace by MovingStep, which
	''' has length MovingBallStepLength along the grid direction. The caller must set
	''' ToBeActivePlace to P2 first, because the tick makes it the active place.
	''' </summary>
	Private Sub MoveBall(ByVal P1 As Point, ByVal P2 As Point)

		Dim s As Size = SubtractPoints(P2, P1)
		If s.Height = 0 Then
            MovingStep.Width = CSng(Math.Sign(s.Width) * MovingBallStepLength)
			MovingStep.Height = 0
		ElseIf s.Width = 0 Then
			MovingStep.Width = 0
            MovingStep.Height = CSng(Math.Sign(s.Height) * MovingBallStepLength)
		Else
			Dim r As Single
            r = s.Width / s.Height
            ' Keeps the per-tick length fixed on any slope. For s = (3,-4), r = -0.75, the width
            ' is 0.6 of the length and the height is -0.8 of it.
            MovingStep.Width = CSng(Math.Sign(s.Width) * Math.Sqrt(MovingBallStepLength ^ 2 * (r ^ 2) / (r ^ 2 + 1)))
            MovingStep.Height = MovingStep.Width / r
		End If

		MovingPlaceLocationFrom = Place(P1).Location
        MovingPlaceLocationTo = Place(P2).Location

        MovingPlace.Location = Place(P1).Location

		MovingPlace.HasBall = True
		MovingPlace.Visible = True

		MovingBallStepNumber = 0
		tmrMoveBall.Start()
	End Sub

	Private Sub tmrMoveBall_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMoveBall.Tick
        ' The ball disappears from its start place only when the first tick runs.
        If MovingBallStepNumber = 0 Then
            Place(ActivePlace).HasBall = False
        End If
        MovingBallStepNumber = MovingBallStepNumber + 1
        ' The position is recomputed from the start each tick, so rounding does not build up.
        MovingPlace.Left = CInt(MovingPlaceLocationFrom.X + MovingStep.Width * MovingBallStepNumber)
        MovingPlace.Top = CInt(MovingPlaceLocationFrom.Y + MovingStep.Height * MovingBallStepNumber)

		Dim BallStop As Boolean
		BallStop = False

		' Stops once the target is reached or passed on the moving axis; the horizontal axis is
		' tested first.
		If MovingStep.Width > 0 And MovingPlace.Left >= MovingPlaceLocationTo.X Then
			BallStop = True
		ElseIf MovingStep.Width < 0 And MovingPlace.Left <= MovingPlaceLocationTo.X Then
			BallStop = True
		ElseIf MovingStep.Height > 0 And MovingPlace.Top >= MovingPlaceLocationTo.Y Then
			BallStop = True
		ElseIf MovingStep.Height < 0 And MovingPlace.Top <= MovingPlaceLocationTo.Y Then
			BallStop = True
		End If

		If BallStop Then
			tmrMoveBall.Stop()
			' The setter moves the ball flag to the target place, ending the relocation.
			ActivePlace = ToBeActivePlace
			Place(ActivePlace).SetColor()
			MovingPlace.Visible = False
			MovingBallStepNumber = 0
		End If

	End Sub

#End Region

	''' <summary>
	''' Debug action that animates the ball between two fixed places.
	''' </summary>
	Private Sub mnuMoveBall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveBall.Click

		ToBeActivePlace = New Point(4, 3)
		MoveBall(New Point(1, 8), New Point(4, 3))


	End Sub

	''' <summary>
	''' Debug action that fills Links with random lines, recolours all places and moves the ball to
	''' a free place near the centre.
	''' </summary>
	Private Sub mnuSetLinks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetLinks.Click
		Dim I, J As Integer
		Dim P1, P2 As New Point

		Randomize()

		For Y As Integer = 0 To FieldHeight
			For X As Integer = 0 To FieldWidth
				P1.X = X
				P1.Y = Y
				For I = -1 To 1
					For J = -1 To 1
						If I <> 0 Or J <> 0 Then
							' Rows 5 to 13 get every neighbour link; other rows get each link with
							' even chance.
							If Rnd() > 0.5 Or (Y > 4 And Y < 14) Then
								P2 = AddToPoint(P1, New Size(I, J))
								If DoesLinkExist(P1, P2) = False Then
									SetLine(P1, P2)
								End If
							End If
						End If
					Next
				Next
			Next
		Next

		For Y As Integer = 0 To FieldHeight
			For X As Integer = 0 To FieldWidth
				Place(X, Y).SetColor()
			Next
		Next

        ActivePlace = FindPositionAfterTrap(FieldCenter, Links, False)

    End Sub


    ''' <summary>
    ''' Debug check that converting each of the nine offsets to a byte and back gives the same
    ''' offset.
    ''' </summary>
    Private Sub mnuCheckStepConversion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckStepConversion.Click
        Dim I, J As Integer
        Dim S As Size
        For I = -1 To 1
            For J = -1 To 1
                S = New Size(I, J)
                If S.Equals(ByteToDirection(DirectionToByte(S))) = False Then
					MsgBox("Problem")
					Exit Sub
				End If
			Next
		Next

		MsgBox("Alright")

	End Sub

	Private Sub mnuFindAvailablePlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFindAvailablePlace.Click

		ToBeActivePlace = FindPositionAfterTrap(ActivePlace, Links, False)
		MoveBall(ActivePlace, ToBeActivePlace)

	End Sub

	Private Sub lnkAd1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAd1.LinkClicked
		System.Diagnostics.Process.Start("https://www.securepaynet.net/gdshop/registrar/search.asp?prog_id=YOUR_PROGRAM_ID")
	End Sub

	Private Sub lnkAd2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAd2.LinkClicked
		System.Diagnostics.Process.Start("https://www.securepaynet.net/gdshop/hosting/landing.asp?prog_id=YOUR_PROGRAM_ID")
	End Sub

	Private Sub txtKeyCatcher_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKeyCatcher.Leave
		txtKeyCatcher.Focus()
	End Sub

	''' <summary>
	''' Lets the PC start the game: the same steps as the GiveTurnToPC tick, without the delay.
	''' </summary>
	Private Sub btnPCFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPCFirst.Click
		btnPCFirst.Hide()
		' Clearing the status first lets the WhosTurn setter show the PC's turn.
		lblStatus.Text = ""
		WhosTurn = Turns.PCsTurn
		NoResultYet = True
        ResValue = New Integer(FieldWidth, FieldHeight) {}
        AnalyzePCStepFirst(ActivePlace)
        TimerAction = TimerActions.DrawPCStep
        tmrDelay.Start()
    End Sub

	Private Sub mnuNewGame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewGame.Click
		StartNewGame()
	End Sub

	Private Sub StartNewGame()
		' Stops both timers first, so no pending tick acts on the old game.
		tmrMoveBall.Stop()
		tmrDelay.Stop()
		lblStatus.Text = ""
		Array.Clear(Links, 0, Links.Length)
		For Y As Integer = 0 To FieldHeight
			For X As Integer = 0 To FieldWidth
				Place(X, Y).SetColor()
			Next
		Next
		gr.Clear(pnlField.BackColor)

        DrawFieldMarking()

		' Must follow the Array.Clear above, since it only ORs bits in.
		SetBorderLinks()

		ActivePlace = FieldCenter

		WhosTurn = Turns.PlayersTurn

		btnPCFirst.Show()

		' Scores are reset last; game-over callers show ScoreText before calling this.
		lblScorePlayer.Text = "0"
		lblScorePC.Text = "0"

	End Sub

	Private Function ScoreText() As String
		Dim ScoreStr As String = "Score: " & lblScorePC.Text & ":" & lblScorePlayer.Text & ". "
		' PC score minus player score: 1:3 gives -2, which is a win for the player.
		Dim Score As Integer = CInt(lblScorePC.Text) - CInt(lblScorePlayer.Text)
		If Score < 0 Then
			ScoreStr = ScoreStr & "You Won!!"
		ElseIf Score > 0 Then
			ScoreStr = ScoreStr & "PC Won!!"
		ElseIf Score = 0 Then
			ScoreStr = ScoreStr & "The Draw. Nobody Won!!"
		End If
		Return ScoreStr
	End Function

	Private Sub mnuShowBackupField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowBackupField.Click
		Dim f As New frmBitmap
		f.Show()
	End Sub

End Class
