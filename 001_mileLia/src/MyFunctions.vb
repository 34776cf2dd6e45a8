Imports System.Drawing

Module MyFunctions
    ''' <summary>
    ''' Returns True if the input place is set as a trap.
    ''' </summary>
    ''' <param name="LinksIn">LinksIn represents the array that holds the links</param>
    ''' <param name="P">P represents the point to be evaluated
    ''' for being a trap</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsFork(ByRef LinksIn As System.Array, ByVal P As Point) As Boolean
        ' Only neighbours whose weight is lower than P's matter. Returns True when at least one
        ' such neighbour exists and P already has a link to every one of them. With no lower
        ' neighbour the result stays False.
        Dim i, j As Integer
        Dim Direction As System.Drawing.Size
        Dim NewPoint As Point
        IsFork = False
        For i = -1 To +1
            For j = -1 To +1
                If (i = 0) And (j = 0) Then
                    Continue For
                End If
                Direction.Width = i
                Direction.Height = j
                NewPoint = AddToPoint(P, Direction)
                'Don't search a direction if it is out of the field
                If OutOfField(NewPoint) Then Continue For
                ' Weights are compared as the integers in the first two characters of each string.
                If CInt(Left(PlaceValueStr(NewPoint.X, NewPoint.Y), 2)) < CInt(Left(PlaceValueStr(P.X, P.Y), 2)) Then
                    IsFork = True
                    ' The first lower neighbour without a link ends the search with False,
                    ' whatever was found before.
                    If Not DoesLinkExist(LinksIn, P, NewPoint) Then
                        IsFork = False
                        Exit Function
                    End If
                End If
            Next
        Next
        Return IsFork
    End Function
    ''' <summary>
    ''' Returns True if the input place is set as a trap.
    ''' </summary>
    ''' <param name="LinksIn">LinksIn represents the array that holds the links</param>
    ''' <param name="P">P represents the point to be evaluated
    ''' for being a trap</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsTrap(ByRef LinksIn As System.Array, ByVal P As Point) As Boolean
        ' Only a byte equal to 255 counts, meaning every one of the eight directions is linked.
        IsTrap = (LinksIn(P.X, P.Y) = LinksEnum.cFull)
    End Function
    ''' <summary>
    ''' Returns True if all the links of the input place
    ''' exist, telling the place is full.
    ''' </summary>
    ''' <param name="LinksIn">LinksIn represents the array that holds the links</param>
    ''' <param name="P">P represents the point to be evaluated
    ''' for being a trap</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsFull(ByRef LinksIn As System.Array, ByVal P As System.Drawing.Point) As Boolean
        IsFull = IsTrap(LinksIn, P)
    End Function
    ''' <summary>
    ''' Tells whether a place is out of the boundaries of the play field.
    ''' </summary>
    ''' <param name="P">The place to be checked as point</param>
    ''' <returns>Boolean (True/False)</returns>
    ''' <remarks></remarks>
    Public Function OutOfField(ByVal P As Point) As Boolean
        ' Checks the bounding rectangle only, 0 to 12 by 0 to 18, and both edges count as inside.
        OutOfField = P.X < 0 Or P.X > FieldWidthHalf * 2 Or
        P.Y < 0 Or P.Y > FieldHeight
    End Function
    ''' <summary>
    ''' Returns a boolean representing whether a link exists
    ''' between two places.
    ''' </summary>
    ''' <param name="P1">One of the points</param>
    ''' <param name="P2">The other point</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function DoesLinkExist(ByVal P1 As Point, ByVal P2 As Point) As Boolean
        'If P1 is scanned, a P2 surrounding him and a link exists
        'bitwise AND operation will result the link from P1 to P2 itself
        DoesLinkExist = DoesLinkExist(Links, P1, P2)
    End Function
    ''' <summary>
    ''' Returns a boolean telling whether a link exists between
    ''' two points located at the neighboring places of the field.
    ''' </summary>
    ''' <param name="LinksIn">LinksIn represents the byte array holding
    ''' the links between places</param>
    ''' <param name="P1">One of the points</param>
    ''' <param name="P2">The point adjacent to the first one</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function DoesLinkExist(ByVal LinksIn As System.Array, ByVal P1 As Point, ByVal P2 As Point) As Boolean
        ' The offset runs from P1 to P2, so the bit tested is the one stored at P1. Example: P1
        ' (6,9) and P2 (7,8) give (1,-1), which is byte 32. P2 must be adjacent, because any other
        ' offset gives a mask of 0 and the test returns True.
        Dim Direction As System.Drawing.Size = SubtractPoints(P2, P1)
        Dim myByte As Byte = DirectionToByte(Direction)
        DoesLinkExist = ((LinksIn(P1.X, P1.Y) And myByte) = myByte)
    End Function
    ''' <summary>
    ''' Returns True if a link exists from the input point to the
    ''' specified direction.
    ''' </summary>
    ''' <returns>Boolean(True/False)</returns>
    ''' <remarks></remarks>
    Public Function DoesLinkExist(ByVal LinksIn As System.Array, ByVal P As Point, ByVal D As Size) As Boolean
        ' D must be one of the eight unit offsets. (0,0) or a longer step gives mask 0, and the
        ' result is True.
        Dim myByte As Byte = DirectionToByte(D)
        DoesLinkExist = ((LinksIn(P.X, P.Y) And myByte) = myByte)
    End Function
    ''' <summary>
    ''' Returns True if a link exists from the input point to the
    ''' specified direction.
    ''' </summary>
    ''' <param name="P">The point to be inquired</param>
    ''' <param name="D">The direction of which the inquiry is made
    ''' about</param>
    ''' <returns>Boolean ( True/False )</returns>
    ''' <remarks>To be discarded</remarks>
    Public Function DoesLinkExist(ByVal P As Point, ByVal D As Size) As Boolean
        DoesLinkExist = DoesLinkExist(Links, P, D)
    End Function
    ''' <summary>
    ''' Returns byte representation of the SizeIn argument.
    ''' </summary>
    ''' <param name="DirectionIn">DirectionIn represents the input 
    ''' direction to be converted into byte</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Each link of a place is represented by a single byte.
    ''' In total, an array with u and v upper bounds stores links information
    ''' with 8*u*v bits.
    ''' Each byte of links holds the following information, as follows:
    ''' 0     1     2     3    4      5      6      7
    ''' Up    Down  Left  Right  UpLeft UpRight DownLeft DownRight
    ''' This is done to make byte operations available on links.</remarks>
    Public Function DirectionToByte(ByVal DirectionIn As Size) As Byte
        DirectionToByte = 0
        ' Select Case True: the first Case whose condition is True sets the bit. Offsets outside
        ' the eight neighbours match no Case and return 0.
        Select Case True
            Case (DirectionIn.Width = 0 And DirectionIn.Height = -1)
                DirectionToByte = LinksEnum.cUp
            Case (DirectionIn.Width = 0 And DirectionIn.Height = 1)
                DirectionToByte = LinksEnum.cDown
            Case (DirectionIn.Width = -1 And DirectionIn.Height = 0)
                DirectionToByte = LinksEnum.cLeft
            Case (DirectionIn.Width = 1 And DirectionIn.Height = 0)
                DirectionToByte = LinksEnum.cRight
            Case (DirectionIn.Width = -1 And DirectionIn.Height = -1)
                DirectionToByte = LinksEnum.cUpLeft
            Case (DirectionIn.Width = 1 And DirectionIn.Height = -1)
                DirectionToByte = LinksEnum.cUpRight
            Case (DirectionIn.Width = -1 And DirectionIn.Height = 1)
                DirectionToByte = LinksEnum.cDownLeft
            Case (DirectionIn.Width = 1 And DirectionIn.Height = 1)
                DirectionToByte = LinksEnum.cDownRight
        End Select
    End Function
    ''' <summary>
    ''' Returns the size representation of the ByteIn argument.
    ''' </summary>
    ''' <param name="ByteIn">ByteIn represents the input
    ''' byte to be converted into link direction</param>
    ''' <returns>Size </returns>
    ''' <remarks></remarks>
    Public Function ByteToDirection(ByVal ByteIn As Byte) As System.Drawing.Size
        ' Only single-bit values map to a direction. Zero and combined masks such as cUpAll return
        ' Size (0,0).
        Select Case ByteIn
            Case LinksEnum.cUp
                ByteToDirection.Width = 0
                ByteToDirection.Height = -1
            Case LinksEnum.cDown
                ByteToDirection.Width = 0
                ByteToDirection.Height = 1
            Case LinksEnum.cLeft
                ByteToDirection.Width = -1
                ByteToDirection.Height = 0
            Case LinksEnum.cRight
                ByteToDirection.Width = 1
                ByteToDirection.Height = 0
            Case LinksEnum.cUpLeft
                ByteToDirection.Width = -1
                ByteToDirection.Height = -1
            Case LinksEnum.cUpRight
                ByteToDirection.Width = 1
                ByteToDirection.Height = -1
            Case LinksEnum.cDownLeft
                ByteToDirection.Width = -1
                ByteToDirection.Height = 1
            Case LinksEnum.cDownRight
                ByteToDirection.Width = 1
                ByteToDirection.Height = 1
        End Select
    End Function
    ''' <summary>
    ''' Searches only the direct children of InControl, not nested ones, and returns the first
    ''' match. With no match the result is Nothing.
    ''' </summary>
    Public Function FindControl(ByVal Name As String, ByVal InControl As Control) As Control
        'Returns the control that matches the name
        'in the given control
        For Each Control As System.Windows.Forms.Control In InControl.Controls
            If Control.Name = Name Then
                FindControl = Control
                Exit Function
            End If
        Next
    End Function

End Module
