' Draws one of three diagnostic board views into an off-screen bitmap that Paint copies to the
' form. ShowResults picks the view at load, so it must be set before the form is shown, along with
' frmResults_Array for the links view. The value views print a text grid, and the links view draws
' dots with strokes toward linked neighbors.
Imports System.Drawing.Point

Public Class frmResults
    Private b1 As Bitmap
    Private g1 As Graphics

    Private Sub frmResults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using g As Graphics = Me.CreateGraphics
            ' The bitmap takes the form's size at load and is drawn only once, so later resizing
            ' doesn't redraw it and anything past its edges is clipped.
            b1 = New Bitmap(Me.Width, Me.Height, g)
        End Using
        g1 = Graphics.FromImage(b1)
        Select Case ShowResults
            Case "PresetValues"
                ShowPresetValues()
            Case "CalculatedValues"
                ShowCalculatedValues()
            Case "ShowLinks"
                ShowLinks()
            ' An unknown ShowResults value is echoed in a message box, which leaves the bitmap
            ' blank.
            Case Else
                MsgBox(ShowResults)
        End Select
    End Sub
    Private Sub frmResults_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.DrawImage(b1, 0, 0)
    End Sub
    Public Sub ShowPresetValues()
        Dim i, j As Integer
        Dim mySolidBrush As Brush = Brushes.Black
        Dim myfont As Font = Me.Font
        Dim str As String
        For j = 0 To FieldHeight
            For i = 0 To FieldWidth
                str = ""
                ' On rows 0 and FieldHeight, brackets enclose columns LeftGoal through RightGoal
                ' to mark the goal.
                If (j = 0 Or j = FieldHeight) And i = LeftGoal Then str += "["
                str += PlaceValueStr(i, j)
                If (j = 0 Or j = FieldHeight) And i = RightGoal Then str += "]"
                ' Cells are 70 pixels apart across and 20 down, so place (12,18) lands at
                ' (850,370).
                g1.DrawString(str, myfont, mySolidBrush, 10 + i * 70, 10 + j * 20)
            Next
        Next
    End Sub
    Public Sub ShowCalculatedValues()
        Dim i, j As Integer
        Dim str As String
        Dim mySolidBrush As Brush = Brushes.Black
        Dim myfont As Font = Me.Font
        For j = 0 To FieldHeight
            For i = 0 To FieldWidth
                str = ""
                If (j = 0 Or j = FieldHeight) And i = LeftGoal Then str += "["
                ' An asterisk follows the value of the currently active place.
                str = str + ResValue(i, j).ToString & IIf(Inner_ActivePlace.Equals(New Point(i, j)), "*", "")
                If (j = 0 Or j = FieldHeight) And i = RightGoal Then str += "]"
                g1.DrawString(str, myfont, mySolidBrush, 10 + i * 70, 10 + j * 20)
            Next
        Next

    End Sub
    Public Sub ShowLinks()
        Dim i, j As Integer
        Dim ii, jj As Integer
        Dim P, Pi, Pj As Point
        Dim myBrush As Brush = Brushes.Black
        Dim myPen As Pen = Pens.Black
        Dim myDirection As Size
        For j = 0 To FieldHeight
            For i = 0 To FieldWidth
                g1.FillRectangle(myBrush, 24 + i * 24 - halfPlaceSize, 24 + j * 24 - halfPlaceSize, placeSize, placeSize)
                P.X = i
                P.Y = j
                For ii = -1 To +1
                    For jj = -1 To +1
                        If (ii = jj) And (ii = 0) Then
                            Continue For
                        End If
                        myDirection = New Size(ii, jj)
                        If DoesLinkExist(frmResults_Array, P, myDirection) Then
                            Pi.X = 24 + P.X * 24
                            Pi.Y = 24 + P.Y * 24
                            ' Each link is a 10-pixel stroke toward the neighbor, e.g. direction
                            ' (1,1) at place (1,1) runs from (48,48) to (58,58).
                            Pj.X = Pi.X + (10 * myDirection.Width)
                            Pj.Y = Pi.Y + (10 * myDirection.Height)
                            g1.DrawLine(myPen, Pi, Pj)
                        End If
                    Next
                Next
            Next
        Next
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
