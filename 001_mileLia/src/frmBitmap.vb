Public Class frmBitmap
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private b1 As Bitmap
    Private g1 As Graphics

    Private Sub frmBitmap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Width and Height include the border, so this is larger than the client area.
        Using g As Graphics = Me.CreateGraphics
            b1 = New Bitmap(Me.Width, Me.Height, g)
        End Using
        g1 = Graphics.FromImage(b1)

        ' Copied only once at load, so later drawing on the main screen does not appear here.
        g1.DrawImage(frmMain.bmp, 0, 0)

    End Sub

    Private Sub frmBitmap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        e.Graphics.DrawImage(b1, 0, 0)

    End Sub

End Class
