Imports System.Drawing.Point

Public Module MyDeclarations
#Region "Field parameters"
    ''' <summary>
    ''' Places are indexed 0 to FieldWidth and 0 to FieldHeight inclusive, so the field has 13
    ''' columns and 19 rows. FieldWidthHalf * 2 must stay equal to FieldWidth for OutOfField to
    ''' match.
    ''' </summary>
    Public Const FieldWidth As Integer = 12
    Public Const FieldWidthHalf As Integer = 6
    Public Const FieldHeight As Integer = 18
    Public Const FieldHeightHalf As Integer = 9
    Public FieldCenter As New System.Drawing.Point(FieldWidthHalf, FieldHeightHalf)
    Public Const GoalWidth As Integer = 4
    ''' <summary>
    ''' Markings the borders of the field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const LeftBorder As Integer = 1, TopBorder As Integer = 2, _
    LeftBar As Integer = 4, RightBar As Integer = 8, _
    LeftGoal As Integer = 5, RightGoal As Integer = 7
#End Region
#Region "Places movement"
    Public Const dX As Integer = 20, dY As Integer = 20
    Public Const placeSize As Integer = 7
    ''' <summary>
    ''' Half of placeSize rounded down, so a place drawn at its centre minus 3 covers exactly 7
    ''' pixels.
    ''' </summary>
    Public Const halfPlaceSize As Integer = 3
    Public MovingPlaceLocationFrom As System.Drawing.Point
    Public MovingPlaceLocationTo As System.Drawing.Point
    Public Const MovingBallStepLength As Integer = 4
    Public MovingStep As System.Drawing.SizeF
    Public MovingBallStepNumber As Integer
    Public Inner_ActivePlace As System.Drawing.Point
    'Maintains the value of the place which will be active for the next turn.
    Public ToBeActivePlace As System.Drawing.Point
#End Region
#Region "Links"
    ''' <summary>
    ''' Each single bit is one neighbour direction, matching DirectionToByte. The combined values
    ''' are unions: for example, cUpAll 49 = cUp 1 + cUpLeft 16 + cUpRight 32, and cLeftAll 84 = 4 +
    ''' 16 + 64.
    ''' </summary>
    Enum LinksEnum As Byte
        cNone = 0 '00000000
        cUp = 1 '00000001
        cDown = 2 '00000010
        cLeft = 4 '00000100
        cRight = 8 '00001000
        cUpLeft = 16 '00010000
        cUpRight = 32 '00100000
        cDownLeft = 64 '01000000
        cDownRight = 128 '10000000
        cFull = 255 '11111111
        cUpAll = 49 '00110001
        cDownAll = 194 '11000010
        cLeftAll = 84 '01010100
        cRightAll = 168 '10101000
        cVert = 3 '00000011
        cHoriz = 12 '00001100
        cVertHoriz = 15 '00001111
    End Enum
    ''' <summary>
    ''' One byte per place. A set bit means a link leaves that place toward that neighbour, and all
    ''' bits set (cFull) marks a full place.
    ''' </summary>
    Public Links(FieldWidth, FieldHeight) As Byte
#End Region
    Enum Goals As Integer
        NoGoal = 0
        GoalToPC = 1
        GoalToPlayer = 2
    End Enum
    ''' <summary>
    ''' Holds the result of a turn operation.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Result
        Dim Goal As Goals
        Dim Value As Integer
        Function IsGoal() As Boolean
            ' Any value other than NoGoal counts as a goal.
            IsGoal = Not (Goal = Goals.NoGoal)
        End Function
    End Structure
    Public BestRes As Result
#Region "Results arrays"
    ''' <summary>
    ''' "ResValue" holds the results of the momentum search.
    ''' </summary>
    ''' <remarks></remarks>
    Public ResValue(FieldWidth, FieldHeight) As Integer
    ''' <summary>
    ''' "PlaceValue" and "PlaceValueStr" assign weights to places.
    ''' </summary>
    ''' <remarks></remarks>
    Public PlaceValue(FieldWidth, FieldHeight) As Integer
    ''' <summary>
    ''' IsFork converts the first two characters of each entry to an integer, so every entry inside
    ''' the field must start with a number.
    ''' </summary>
    Public PlaceValueStr(FieldWidth, FieldHeight) As String
#End Region
#Region "frmResults"
    ''' <summary>
    ''' Sets the kind of the results to be shown at the
    ''' new form (frmResults).
    ''' </summary>
    ''' <remarks></remarks>
    Public ShowResults As String
    ''' <summary>
    ''' Used to pass an array to the frmResults form.
    ''' </summary>
    ''' <remarks></remarks>
    Public frmResults_Array As System.Array
    ''' <summary>
    ''' Used to pass a point to the frmResults form.
    ''' </summary>
    ''' <remarks></remarks>
    Public frmResults_Point As System.Drawing.Point
#End Region
    ''' <summary>
    ''' Holds the information indicating that no search has yet been done.
    ''' </summary>
    ''' <remarks></remarks>
    Public NoResultYet As Boolean
End Module
