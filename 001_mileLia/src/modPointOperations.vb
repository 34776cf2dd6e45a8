Module modPointOperations
#Region "Number and Point operations"
    ''' <summary>
    ''' Adds a Point and a Size in point-by-point manner
    ''' </summary>
    ''' <param name="PointIn">The point which the size will be added to</param>
    ''' <param name="SizeIn">The size to be added to the point.</param>
    ''' <returns>The new point after Size added</returns>
    ''' <remarks></remarks>
    Function AddToPoint(ByVal PointIn As Point, ByVal SizeIn As Size) As Point
        ' Example: (6,9) plus (1,-1) gives (7,8).
        AddToPoint.X = PointIn.X + SizeIn.Width
        AddToPoint.Y = PointIn.Y + SizeIn.Height
    End Function
    ''' <summary>
    ''' Subtract one point from another and
    ''' return the result as Size
    ''' </summary>
    ''' <param name="Point1"></param>
    ''' <param name="Point2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SubtractPoints(ByVal Point1 As Point, ByVal Point2 As Point) As Size
        ' Order matters: the result is the step from Point2 to Point1. For example, (7,8) minus
        ' (6,9) gives (1,-1), which DoesLinkExist gets by passing P2 first.
        SubtractPoints.Width = Point1.X - Point2.X
        SubtractPoints.Height = Point1.Y - Point2.Y
    End Function
    ''' <summary>
    ''' Changes the values of the size and returns the opposite direction
    ''' </summary>
    ''' <param name="SizeIn"></param>
    ''' <returns>The opposite direction</returns>
    ''' <remarks></remarks>
    Function ReverseSize(ByVal SizeIn As Size) As Size
        ' Turns a step into its opposite, for example (1,-1) into (-1,1), which maps the cUpRight
        ' bit to cDownLeft.
        ReverseSize.Width = 0 - SizeIn.Width
        ReverseSize.Height = 0 - SizeIn.Height
    End Function
#End Region
End Module
