' Gives a form a rounded-rectangle outline and fills it with a stretched resource image. On Load,
' the path from DrawRoundRect becomes the form's Region, which clips off the corners. Each Paint
' then draws the image across the full form size, and the button only hides the form.
Namespace Inventory
Public Class splash_screen

    ''' <summary>
    ''' Traces the outline clockwise from the top edge, with each corner an arc inside a square
    ''' whose side is radius*2. GraphicsPath joins each segment to the next, which bridges the short
    ''' gaps between line ends and arc starts.
    ''' </summary>
    Public Function DrawRoundRect(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal radius As Single) As System.Drawing.Drawing2D.GraphicsPath
        Dim R As New System.Drawing.Drawing2D.GraphicsPath
        R.AddLine(x + radius, y, x + width - radius * 2, y)
        R.AddArc(x + width - radius * 2, y, radius * 2, radius * 2, 270, 90)
        R.AddLine(x + width, y + radius, x + width, y + height - radius * 2)
        R.AddArc(x + width - radius * 2, y + height - radius * 2, radius * 2, radius * 2, 0, 90)
        R.AddLine(x + width - radius * 2, y + height, x + radius, y + height)
        R.AddArc(x, y + height - radius * 2, radius * 2, radius * 2, 90, 90)
        R.AddLine(x, y + height - radius * 2, x, y + radius)
        R.AddArc(x, y, radius * 2, radius * 2, 180, 90)
        Return R
    End Function

    Private Sub splash_screen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' For a 400x300 form with radius 25, each corner arc sits in a 50x50 box, so the top-right
        ' arc's box starts at (350, 0).
        Me.Region = New Region(DrawRoundRect(0, 0, Me.Width, Me.Height, 25))
    End Sub

    Private Sub splash_screen_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Using img As System.Drawing.Image = My.Resources.propaganda5
            e.Graphics.DrawImage(img, 0, 0, Me.Width, Me.Height)
        End Using
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Visible = False
    End Sub
End Class
End Namespace
