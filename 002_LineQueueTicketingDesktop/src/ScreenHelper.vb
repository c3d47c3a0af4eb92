Public Class ScreenHelper

    ''' <summary>
    ''' Each screen's overlap is subtracted from the rectangle's area, and zero or less means it is
    ''' fully covered. For example, a 200x100 rectangle split evenly over two screens gives 20000 -
    ''' 10000 - 10000 = 0. A zero-size rectangle always counts as on screen.
    ''' </summary>
    Public Shared Function IsRectFullyOnScreen(rRect As Rectangle) As Boolean
        Dim intArea As Integer = rRect.Width * rRect.Height
        Dim rIntersectRect As Rectangle

        For Each rScreenRect As Rectangle In GetScreenRects()
            rIntersectRect = Rectangle.Intersect(rRect, rScreenRect)
            intArea -= rIntersectRect.Width * rIntersectRect.Height
        Next
        Return (intArea <= 0)
    End Function

    ''' <summary>
    ''' The size is kept. The right and bottom checks run last, so a window larger than the screen
    ''' lines up with that screen's right or bottom edge. For example, a screen from 0 to 1920 with
    ''' X 1800 and width 400 gives X 1520.
    ''' </summary>
    Public Shared Function ShiftRectToBeFullyOnScreen(rRect As Rectangle) As Rectangle

        ' Find the screen closest to the (centre) point of the window
        Dim rScreen As Rectangle = _
            GetScreenRectClosestToPoint(New Point( _
                CType(rRect.X + (rRect.Width / 2), Integer), _
                CType(rRect.Y + (rRect.Height / 2), Integer)))

        ' Adjust the window's bounds so that it fits on          
        ' the screen -- while maintaining the window size.                
        If rRect.Left < rScreen.Left Then
            rRect = New Rectangle(rScreen.Left, rRect.Top, rRect.Width, rRect.Height)
        End If
        If rRect.Right > rScreen.Right Then
            rRect = New Rectangle(rScreen.Right - rRect.Width, rRect.Top, rRect.Width, rRect.Height)
        End If
        If rRect.Top < rScreen.Top Then
            rRect = New Rectangle(rRect.Left, rScreen.Top, rRect.Width, rRect.Height)
        End If
        If rRect.Bottom > rScreen.Bottom Then
            rRect = New Rectangle(rRect.Left, rScreen.Bottom - rRect.Height, rRect.Width, rRect.Height)
        End If

        Return rRect

    End Function

    Private Shared Function GetScreenRectClosestToPoint(pPoint As Point) As Rectangle

        Dim intMinDistance As Integer = Integer.MaxValue
        Dim intDistance As Integer
        Dim rClosestRect As Rectangle
        Dim rScreenRects As List(Of Rectangle) = GetScreenRects()

        ' First find the rect that actually contains pPoint          
        ' in which case, that's the closest screen.          
        For Each rScreenRect As Rectangle In rScreenRects
            If rScreenRect.Contains(pPoint) Then
                Return rScreenRect
            End If
        Next

        ' If we reach this point, then no screen contains pPoint...          
        ' ... so we now need to return the screen that is closest.          
        For Each rScreenRect As Rectangle In rScreenRects
            ' Squared distance keeps the same ordering without a square root. Strict less-than
            ' keeps the first screen when distances tie.
            intDistance = GetSquaredDistanceToRect(pPoint, rScreenRect)
            If intDistance < intMinDistance Then
                intMinDistance = intDistance
                rClosestRect = rScreenRect
            End If
        Next
        
        Return rClosestRect

    End Function

    Private Shared Function GetScreenRects() As List(Of Rectangle)
        Return Screen.AllScreens.Select(Function(s) s.Bounds).ToList()
    End Function

    Private Shared Function GetSquaredDistanceToRect(pPoint As Point, rRect As Rectangle) As Integer
        ' Right and Bottom are exclusive, so a point at X = Right has zero horizontal distance.
        ' For example, (2000,500) against a 1920x1080 screen gives 80 squared, which is 6400.
        Dim intDistX As Integer = Math.Max(Math.Max(rRect.Left - pPoint.X, 0), pPoint.X - rRect.Right)
        Dim intDistY As Integer = Math.Max(Math.Max(rRect.Top - pPoint.Y, 0), pPoint.Y - rRect.Bottom)
        Return intDistX * intDistX + intDistY * intDistY
    End Function
End Class
