<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the game window as the program does for each test, drives it through its own event
''' handlers and closes every message box it meets, keeping the box's caption and text.
''' </summary>
Public MustInherit Class Game
    Implements IDisposable

    Protected ReadOnly F As frmMain
    Protected ReadOnly Messages As New List(Of String)
    Private ReadOnly BorderBits As Integer
    Private WithEvents Closer As New Timer With {.Interval = 20}
    Private Shared ReadOnly StartResValue As Integer(,) = ResValue

    Protected Sub New()
        ' A new process starts with no links, the search's values as declared and the ball on no place.
        Array.Clear(Links, 0, Links.Length)
        ResValue = CType(StartResValue?.Clone, Integer(,))
        Inner_ActivePlace = Point.Empty
        F = New frmMain
        F.Show()
        Closer.Start()
        Application.DoEvents()
        BorderBits = Bits()
    End Sub

    Private Function Bits() As Integer
        Dim Count As Integer
        For Each B As Byte In Links
            Do While B > 0
                Count += B And 1
                B >>= 1
            Loop
        Next
        Return Count
    End Function

    ''' <summary>
    ''' The lines drawn since the start: each is kept at both of its places.
    ''' </summary>
    Protected Function Lines() As Integer
        Return (Bits() - BorderBits) \ 2
    End Function

    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        For Each Box As Form In Application.OpenForms
            If Box.GetType.Name = "MessageBoxForm" Then
                Messages.Add(Box.Text & ": " & CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                Box.Close()
                Exit For
            End If
        Next
    End Sub

    Protected Function Pump(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 20) As Boolean
        Dim Limit As Date = Now.AddSeconds(Seconds)
        Do Until Done() OrElse Now > Limit
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return Done()
    End Function

    Protected Sub Press(ByVal ParamArray Keys() As Keys)
        For Each K As Keys In Keys
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {New KeyEventArgs(K)})
        Next
    End Sub

    Protected Sub Click(ByVal X As Integer, ByVal Y As Integer)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.pnlField, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Sub

    Protected Function Place(ByVal P As Point) As PlaceControl
        Return CType(FindControl("Place_" & P.X & "_" & P.Y, F.pnlField), PlaceControl)
    End Function

    Protected Function Turn(ByVal Whose As frmMain.Turns) As Boolean
        Return Pump(Function() F.WhosTurn = Whose AndAlso Not F.tmrMoveBall.Enabled)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Closer.Dispose()
        For Each Open As Form In Application.OpenForms.Cast(Of Form).ToArray
            Open.Dispose()
        Next
    End Sub

End Class
