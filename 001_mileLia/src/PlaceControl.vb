''' <summary>
''' Shows one field place as a tile whose background color reflects its state. Setting Point picks
''' the goal or plain default color and paints it through DefaultColor. Setting HasBall calls
''' SetColor, which colors a ball holder by frmMain's current turn. Otherwise it paints yellow when
''' the place's byte in the shared Links array has all eight bits set. SetColor reads Links and the
''' turn at call time, so both must be updated before it runs.
''' </summary>
Public Class PlaceControl
    Public Shared ColorPC As Color = Color.Blue
    Public Shared ColorPlayer As Color = Color.Red
    Dim ColorDead As Color = Color.Yellow
    Dim ColorPlace As Color = Color.Green
    Dim ColorGoal As Color = Color.Fuchsia
    Private Inner_Point As Point
    Private Inner_DefaultColor As Color
    Private Inner_HasBall As Boolean
    Public Property Point() As Point
        Get
            Point = Inner_Point
        End Get
        Set(ByVal value As Point)
            Inner_Point = value
            SetInitialColors()
        End Set
    End Property
    Private Sub SetInitialColors()
        ' Goal places lie in the first and last rows between LeftGoal and RightGoal, e.g. (5,0)
        ' and (7,18), while (4,0) stays plain.
        If (Point.Y = 0 Or Point.Y = FieldHeight) And (Point.X >= LeftGoal And Point.X <= RightGoal) Then
            DefaultColor = ColorGoal
        Else
            DefaultColor = ColorPlace
        End If
    End Sub

    Public Property Color() As Color
        Get
            Color = MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
        End Set
    End Property
    Public Property DefaultColor() As Color
        Get
            DefaultColor = Inner_DefaultColor
        End Get
        Set(ByVal value As Color)
            Inner_DefaultColor = value
            Color = Inner_DefaultColor
        End Set
    End Property
    Public Property HasBall() As Boolean
        Get
            HasBall = Inner_HasBall
        End Get
        Set(ByVal value As Boolean)
            Inner_HasBall = value
            SetColor()
        End Set
    End Property
    Public Sub SetColor()
        If Inner_HasBall Then
            If frmMain.Inner_WhosTurn = frmMain.Turns.PCsTurn Then
                Color = ColorPC
            Else
                Color = ColorPlayer
            End If
        Else
            If IsFull(Links, Point) Then
                Color = ColorDead
            Else
                Color = Inner_DefaultColor
            End If
        End If
    End Sub
End Class
