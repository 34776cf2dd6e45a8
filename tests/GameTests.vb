Public Class GameTests
    Inherits Game

    <Fact>
    Sub StartShowsTheFieldWithTheBallOnTheCentre()
        Assert.Equal(13 * 19 + 1, F.pnlField.Controls.Count)
        Assert.Equal(Color.Fuchsia, Place(5, 0).DefaultColor)
        Assert.Equal(Color.Fuchsia, Place(7, 18).DefaultColor)
        Assert.Equal(New Point(6, 9), F.ActivePlace)
        Assert.True(Place(6, 9).HasBall)
        Assert.Equal(Color.Red, Place(6, 9).Color)
        Assert.Equal(frmMain.Turns.PlayersTurn, F.WhosTurn)
        Assert.Equal("Steps Left: 3", F.lblStepsLeft.Text)
        Assert.Equal("0", F.lblScorePC.Text)
        Assert.Equal("0", F.lblScorePlayer.Text)
        Assert.False(F.mnuDebug.Visible)
    End Sub

End Class
