''' <summary>
''' Checks the step rules through Game's helpers, often by writing the shared Links table before a
''' key press to block or fill places. Refused steps must leave the ball, the lines and the steps
''' left unchanged, and end-of-game boxes are read from Messages.
''' </summary>
Public Class RuleTests
    Inherits Game

    <Fact>
    Sub RefusedStepsChangeNothing()
        ' Down would go back along the line just drawn, so only the Up step counts.
        Press(Keys.Up, Keys.Down)
        Assert.Equal(New Point(6, 8), F.ActivePlace)
        ' (0,9) is on the left edge, so Left would lead off the field.
        F.ActivePlace = New Point(0, 9)
        Press(Keys.Left)
        Assert.Equal(New Point(0, 9), F.ActivePlace)
        Assert.Equal("Steps Left: 2", F.lblStepsLeft.Text)
        ' Two Rights use the last two steps and reach (2,9); the third press comes during the
        ' computer's turn.
        Press(Keys.Right, Keys.Right, Keys.Right)
        Assert.Equal(New Point(2, 9), F.ActivePlace)
        Assert.True(Turn(frmMain.Turns.PCsTurn))
        Press(Keys.Down)
        Assert.Equal(New Point(2, 9), F.ActivePlace)
        Assert.Equal(3, Lines())
    End Sub

    <Fact>
    Sub SpaceOrFiveTakeOnlyTheOneFreeDirection()
        ' Only the Right direction of the ball's place is left open.
        Links(6, 9) = CByte(255 - LinksEnum.cRight)
        Press(Keys.Space)
        Assert.Equal(New Point(7, 9), F.ActivePlace)
        ' On (7,9) more than one way is open, so 5 does nothing.
        Press(Keys.D5)
        Assert.Equal(New Point(7, 9), F.ActivePlace)
        Assert.Equal("Steps Left: 2", F.lblStepsLeft.Text)
    End Sub

    <Fact>
    Sub FullGoalMouthEndsTheGameWithTheScore()
        ' The places beside the top goal mouth are filled, and (6,0) is left open only from below,
        ' so the goal scored then ends the game.
        Links(5, 0) = LinksEnum.cFull
        Links(7, 0) = LinksEnum.cFull
        Links(6, 0) = CByte(255 - LinksEnum.cDown)
        F.ActivePlace = New Point(6, 1)
        Press(Keys.Up)
        Assert.Equal({"tordaRo: Game Over! The maximum number of goals was reached." & vbCrLf & "Score: 0:1. You Won!!"}, Messages)
        Assert.Equal("0", F.lblScorePlayer.Text)
        Assert.Equal(New Point(6, 9), F.ActivePlace)
        Assert.Equal(0, Lines())
        Assert.True(F.btnPCFirst.Visible)
    End Sub

    <Fact>
    Sub NoFreePlaceLeftEndsTheGame()
        ' Every place is filled except the link between (6,9) and (6,8), so the single Up step
        ' leaves no free place.
        For X As Integer = 0 To FieldWidth
            For Y As Integer = 0 To FieldHeight
                Links(X, Y) = LinksEnum.cFull
            Next
        Next
        Links(6, 9) = CByte(255 - LinksEnum.cUp)
        Links(6, 8) = CByte(255 - LinksEnum.cDown)
        Press(Keys.Up)
        Assert.Equal({"tordaRo: Game over. No places to go." & vbCrLf & "Score: 0:0. The Draw. Nobody Won!!"}, Messages)
        Assert.Equal(New Point(6, 9), F.ActivePlace)
        Assert.Equal(0, Lines())
        Assert.False(F.tmrMoveBall.Enabled)
    End Sub

End Class
