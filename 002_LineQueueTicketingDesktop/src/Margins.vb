''' <summary>
''' Holds four inset distances and shrinks a container rectangle by them, moving its origin by Left
''' and Top and reducing its width and height by both opposing margins.
''' </summary>
Public Structure Margins

    Public Sub New(ByVal intLeft As Integer, ByVal intTop As Integer, ByVal intRight As Integer, ByVal intBottom As Integer)
        Left = intLeft
        Top = intTop
        Right = intRight
        Bottom = intBottom
    End Sub

    ''' <summary>
    ''' Nothing clamps the result, so margins that add up to more than the container's size give a
    ''' negative width or height.
    ''' </summary>
    Public Function ToRectangle(rContainer As Rectangle) As Rectangle
        ' For example, a container of (0,0,1920,1080) with margins 10,20,30,40 gives
        ' (10,20,1880,1020).
        Return New Rectangle(rContainer.X + Me.Left, rContainer.Y + Me.Top, rContainer.Width - Me.Left - Me.Right, rContainer.Height - Me.Top - Me.Bottom)
    End Function

    Public Left, Top, Right, Bottom As Integer

End Structure
