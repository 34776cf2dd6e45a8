''' <summary>
''' Checks frmMain as a player sees it. Each test starts from the window, links and search values
''' that Game's constructor resets, and tests run one at a time. Moves go through Game's Press and
''' Click, which call the form's own key and mouse handlers. Turn and Pump then run the event loop
''' until the computer's turn or the ball's timer-driven move has ended. Results are read from the
''' form's labels, the shared Links table, Lines() and the message boxes recorded in Messages.
''' </summary>
Public Class GameTests
    Inherits Game

    ''' <summary>
    ''' The place the ball starts on, and where it stands again after a goal or a new game, as the
    ''' tests below assert.
    ''' </summary>
    Private ReadOnly Centre As New Point(6, 9)

    <Fact>
    Sub StartShowsTheFieldWithTheBallOnTheCentre()
        ' One control per place on a 13 by 19 grid, each named Place_X_Y for Place to find, plus
        ' one other control on the panel.
        Assert.Equal(13 * 19 + 1, F.pnlField.Controls.Count)
        Assert.Equal(Color.Fuchsia, Place(New Point(5, 0)).DefaultColor)
        Assert.Equal(Color.Fuchsia, Place(New Point(7, 18)).DefaultColor)
        Assert.Equal(Centre, F.ActivePlace)
        Assert.True(Place(Centre).HasBall)
        Assert.Equal(Color.Red, Place(Centre).Color)
        Assert.Equal(frmMain.Turns.PlayersTurn, F.WhosTurn)
        Assert.Equal("Steps Left: 3", F.lblStepsLeft.Text)
        Assert.Equal("0", F.lblScorePC.Text)
        Assert.Equal("0", F.lblScorePlayer.Text)
        Assert.False(F.mnuDebug.Visible)
    End Sub

    <Fact>
    Sub KeyboardStepDrawsALineAndMovesTheBall()
        ' Each key is one step from the ball: Up takes (6,9) to (6,8), NumPad9 goes up and right
        ' to (7,7), and Home goes up and left to (6,6). Together they spend all three steps.
        Press(Keys.Up, Keys.NumPad9, Keys.Home)
        Assert.Equal(New Point(6, 6), F.ActivePlace)
        Assert.True(DoesLinkExist(Centre, New Point(6, 8)))
        Assert.True(DoesLinkExist(New Point(6, 8), New Point(7, 7)))
        Assert.Equal(3, Lines())
        Assert.Equal("Steps Left: 0", F.lblStepsLeft.Text)
        ' The button that lets the computer start is hidden as soon as the player has stepped.
        Assert.False(F.btnPCFirst.Visible)
    End Sub

    <Fact>
    Sub MouseStepNextToTheBallAndClickAwayFromIt()
        ' Places sit 20 pixels apart, so pixel (147, 202) is 7 and 2 pixels from place (7,10).
        ' That place is diagonal to the ball on (6,9), so the click counts as a step.
        Click(7 * 20 + 7, 10 * 20 + 2)
        Assert.Equal(New Point(7, 10), F.ActivePlace)
        Assert.Equal(1, Lines())
        Assert.False(F.btnPCFirst.Visible)
        ' Pixel (43, 43) is by place (2,2), far from the ball, so it is refused with a status
        ' text.
        Click(2 * 20 + 3, 2 * 20 + 3)
        Assert.Equal("Click on the field close to the ball", F.lblStatus.Text)
        ' This point lies 10 pixels across from place (8,11) and is not taken as a step, so the
        ' ball and the two steps left stay as they were.
        Click(8 * 20 + 10, 11 * 20 + 3)
        Assert.Equal(New Point(7, 10), F.ActivePlace)
        Assert.Equal("Steps Left: 2", F.lblStepsLeft.Text)
    End Sub

    <Fact>
    Sub ComputerPlaysItsThreeStepsAfterThePlayers()
        ' Three Up steps end the player's turn; Turn waits until the side to move matches and the
        ' ball's move timer has stopped.
        Press(Keys.Up, Keys.Up, Keys.Up)
        Assert.True(Turn(frmMain.Turns.PCsTurn))
        Assert.True(Turn(frmMain.Turns.PlayersTurn))
        ' Three lines come from the player and three from the computer.
        Assert.Equal(6, Lines())
        Assert.NotEqual(New Point(6, 6), F.ActivePlace)
        Assert.Equal("Steps Left: 3", F.lblStepsLeft.Text)
        Assert.Equal(Color.Red, Place(F.ActivePlace).Color)
        Press(Keys.Up)
        Assert.Equal(7, Lines())
    End Sub

    <Fact>
    Sub LetPCGoFirst()
        ' With the computer starting, its turn plays out by itself and hands back after three
        ' lines.
        F.btnPCFirst.PerformClick()
        Assert.False(F.btnPCFirst.Visible)
        Assert.Equal(frmMain.Turns.PCsTurn, F.WhosTurn)
        Assert.True(Turn(frmMain.Turns.PlayersTurn))
        Assert.Equal(3, Lines())
        Assert.NotEqual(Centre, F.ActivePlace)
    End Sub

    <Fact>
    Sub TrappedBallMovesToTheNearestFreePlace()
        ' Every direction of (6,8) except the one back down is marked as taken, so the Up step
        ' fills that place and the ball must leave it.
        Links(6, 8) = CByte(255 - LinksEnum.cDown)
        Press(Keys.Up)
        ' The ball moves on a timer, so the event loop is pumped until the ball rests on (5,8),
        ' with the trapped place shown yellow.
        Assert.True(Pump(Function() F.ActivePlace = New Point(5, 8) AndAlso Not F.tmrMoveBall.Enabled))
        Assert.Equal(Color.Yellow, Place(New Point(6, 8)).Color)
        Assert.Equal(Color.Red, Place(New Point(5, 8)).Color)
        Assert.Equal("Steps Left: 2", F.lblStepsLeft.Text)
    End Sub

    <Fact>
    Sub GoalsScoreAndTheSideScoredUponRestartsFromTheCentre()
        ' Three Down steps from (6,13) reach the bottom goal and raise the computer's score. The
        ' player, who was scored upon, then moves first from the centre.
        F.ActivePlace = New Point(6, 13)
        Press(Keys.Down, Keys.Down, Keys.Down)
        Assert.True(Pump(Function() F.lblScorePC.Text = "1"))
        Assert.StartsWith("Goal to You!!", F.lblStatus.Text)
        Assert.True(Turn(frmMain.Turns.PlayersTurn))
        Assert.Equal(Centre, F.ActivePlace)

        ' In the mirror case, one Up step from (6,1) scores for the player and gives the restart
        ' to the computer; neither goal may show a message box.
        F.ActivePlace = New Point(6, 1)
        Press(Keys.Up)
        Assert.StartsWith("Goal to PC!!", F.lblStatus.Text)
        Assert.Equal("1", F.lblScorePlayer.Text)
        Assert.True(Turn(frmMain.Turns.PCsTurn))
        Assert.Equal(Centre, F.ActivePlace)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Sub NewGameClearsLinesScoreAndTurn()
        F.ActivePlace = New Point(6, 1)
        Press(Keys.Up)
        F.mnuNewGame.PerformClick()
        Assert.Equal(0, Lines())
        Assert.Equal("0", F.lblScorePlayer.Text)
        Assert.Equal(Centre, F.ActivePlace)
        Assert.Equal(frmMain.Turns.PlayersTurn, F.WhosTurn)
        Assert.Equal("Steps Left: 3", F.lblStepsLeft.Text)
        Assert.True(F.btnPCFirst.Visible)
        ' Within two seconds of a new game, the computer must not take a turn by itself.
        Assert.False(Pump(Function() F.WhosTurn = frmMain.Turns.PCsTurn, 2))
    End Sub

    <Fact>
    Sub RulesAndAbout()
        F.mnuRules.PerformClick()
        F.mnuAbout.PerformClick()
        ' Closer stores each box as its caption, a colon and its text, in the order the boxes were
        ' shown.
        Assert.Equal({"Rules: Use numpad keyboard or mouse." & vbCrLf & "You can not go between positions twice.", "About: © 1999-2005, Sample Games Ltd."}, Messages)
    End Sub

    <Fact>
    Sub RepaintDrawsTheLinesFromTheBackingBitmap()
        Press(Keys.Up)
        Using Shown As New Bitmap(F.pnlField.Width, F.pnlField.Height)
            F.pnlField.DrawToBitmap(Shown, New Rectangle(Point.Empty, Shown.Size))
            ' Pixel (123, 173) lies on the new line between (6,9) and (6,8) and must show white
            ' after the panel repaints; the same offset by column 5, where no line is drawn, must
            ' not.
            Assert.Equal(Color.White.ToArgb, Shown.GetPixel(6 * 20 + 3, 8 * 20 + 13).ToArgb)
            Assert.NotEqual(Color.White.ToArgb, Shown.GetPixel(5 * 20 + 3, 8 * 20 + 13).ToArgb)
        End Using
    End Sub

    <Fact>
    Sub DebugMenuViewsAndActions()
        F.mnuShowCalculatedValues.PerformClick()
        F.mnuShowLinks.PerformClick()
        F.mnuShowPresetValues.PerformClick()
        F.mnuShowBackupField.PerformClick()
        Press(Keys.Up, Keys.Up, Keys.Up)
        Assert.True(Turn(frmMain.Turns.PCsTurn))
        Assert.True(Turn(frmMain.Turns.PlayersTurn))
        F.mnuShowCalculatedValues.PerformClick()
        ' The five view clicks leave five windows open: four of one kind and one of the other.
        Assert.Equal(4, Application.OpenForms.OfType(Of frmResults).Count)
        Assert.Single(Application.OpenForms.OfType(Of frmBitmap))
        Assert.Empty(Messages)

        F.mnuCheckStepConversion.PerformClick()
        Assert.EndsWith(": Alright", Assert.Single(Messages))

        Dim Before As Point = F.ActivePlace
        F.mnuFindAvailablePlace.PerformClick()
        Assert.True(Pump(Function() Not F.tmrMoveBall.Enabled))
        ' The ball is moved to a free place next to its old one.
        Assert.True(F.IsNear(Before, F.ActivePlace) And Before <> F.ActivePlace)

        F.mnuMoveBall.PerformClick()
        Assert.True(Pump(Function() Not F.tmrMoveBall.Enabled))
        Assert.Equal(New Point(4, 3), F.ActivePlace)

        F.mnuSetLinks.PerformClick()
        ' Even with more than 200 lines drawn, the ball's place keeps a free direction and the
        ' ball is still shown on it.
        Assert.True(Lines() > 200)
        Assert.False(IsFull(Links, F.ActivePlace))
        Assert.True(Place(F.ActivePlace).HasBall)
    End Sub

End Class
