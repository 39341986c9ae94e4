' Turns the control into a color picker: every known system color is added as a Color item, and
' each item is painted as an outlined swatch followed by the color's name. DrawItem paints entries
' from the stored Color, while SelectedIndexChanged rebuilds the Color from the displayed text and
' repaints with the same geometry.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Namespace Inventory
Public Class combocolor

    Private Sub combocolor_ControlAdded(ByVal sender As Object, _
              ByVal e As System.Windows.Forms.ControlEventArgs) _
              Handles Me.ControlAdded
        ' Appends one Color per KnownColor name each time this handler runs.
        For Each colorstring As String In _
              [Enum].GetNames(GetType(KnownColor))
            Me.Items.Add(Color.FromName(colorstring))
        Next
    End Sub

    Private Sub combocolor_DrawItem(ByVal sender As Object, _
                          ByVal e As System.Windows.Forms.DrawItemEventArgs) _
                          Handles MyBase.DrawItem
        ' A negative index means there is no item to show, so only the background and focus are
        ' painted.
        If e.Index < 0 Then
            e.DrawBackground()
            e.DrawFocusRectangle()
            Exit Sub
        End If

        Dim c As Color = CType(Me.Items(e.Index), Color)
        ' For bounds top 32 and height 16, the swatch is (2, 34, 16, 12).
        Dim rect As New Rectangle(2, e.Bounds.Top + 2, e.Bounds.Height, e.Bounds.Height - 4)
        Dim b As Brush

        e.DrawBackground()
        e.DrawFocusRectangle()

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            b = Brushes.White
        Else
            b = Brushes.Black
        End If

        Using p As New Pen(c), sb As New SolidBrush(c)
            e.Graphics.DrawRectangle(p, rect)
            e.Graphics.FillRectangle(sb, rect)
        End Using

        ' Grows the rectangle one pixel per side so the black outline surrounds the fill.
        rect.Inflate(1, 1)
        e.Graphics.DrawRectangle(Pens.Black, rect)

        ' Text starts 5 pixels past the swatch and is centered vertically, so height 16 with font
        ' height 13 gives y = top + 1.
        e.Graphics.DrawString(c.Name, Font, _
              b, e.Bounds.Height + 5, _
              (e.Bounds.Height - Font.Height) \ 2 + e.Bounds.Top)
    End Sub

    Private Sub combocolor_SelectedIndexChanged(ByVal sender As Object, _
                   ByVal e As System.EventArgs) _
                   Handles MyBase.SelectedIndexChanged
        Dim c As Color
        Dim rect As Rectangle

        c = Color.FromName(Me.Text)
        rect = New Rectangle(2, Bounds.Top + 2, Bounds.Height, Bounds.Height - 4)

        Using g As Graphics = CreateGraphics(), p As New Pen(c), sb As New SolidBrush(c)
            g.DrawRectangle(p, rect)
            g.FillRectangle(sb, rect)

            rect.Inflate(1, 1)
            g.DrawRectangle(Pens.Black, rect)

            ' The name is drawn with the swatch's own brush, not black or white.
            g.DrawString(c.Name, Font, _
                  sb, Bounds.Height + 5, _
                  (Bounds.Height - Font.Height) \ 2 + _
                  Bounds.Top)
        End Using
    End Sub
End Class
End Namespace
