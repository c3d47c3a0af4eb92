Public Class LayoutTests

    <Fact>
    Public Sub MarginsCutTheirSidesFromTheContainer()
        Assert.Equal(New Rectangle(110, 70, 1880, 1020), New Margins(10, 20, 30, 40).ToRectangle(New Rectangle(100, 50, 1920, 1080)))
    End Sub

    <Fact>
    Public Sub ShiftRectToBeFullyOnScreenKeepsTheSizeAndMovesOntoTheClosestScreen()
        Dim rScreen As Rectangle = Screen.PrimaryScreen.Bounds

        ' Already on screen: unchanged.
        Assert.Equal(New Rectangle(rScreen.X + 5, rScreen.Y + 5, 64, 64), ScreenHelper.ShiftRectToBeFullyOnScreen(New Rectangle(rScreen.X + 5, rScreen.Y + 5, 64, 64)))
        ' Over the left and top edges.
        Assert.Equal(New Rectangle(rScreen.X, rScreen.Y, 64, 64), ScreenHelper.ShiftRectToBeFullyOnScreen(New Rectangle(rScreen.X - 20, rScreen.Y - 30, 64, 64)))
        ' Outside every screen, past the bottom right corner.
        Assert.Equal(New Rectangle(rScreen.Right - 64, rScreen.Bottom - 64, 64, 64), ScreenHelper.ShiftRectToBeFullyOnScreen(New Rectangle(rScreen.Right + 5000, rScreen.Bottom + 5000, 64, 64)))
        ' Wider than the screen: lined up with its right edge.
        Assert.Equal(New Rectangle(rScreen.Right - rScreen.Width - 400, rScreen.Y, rScreen.Width + 400, 64), ScreenHelper.ShiftRectToBeFullyOnScreen(New Rectangle(rScreen.X, rScreen.Y, rScreen.Width + 400, 64)))
    End Sub
End Class
