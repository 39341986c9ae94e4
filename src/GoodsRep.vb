Imports System.Data.OleDb

Namespace Inventory
Public Class GoodsRep
    Private mov As Boolean = False
    Private x, y As Integer

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub GoodsRep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Inv_id from items order by Inv_id")
        fillcombo(ComboBox2, "select distinct Supp_id from items order by Supp_id")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The items of the chosen warehouse and supplier (all when empty) with their summed incoming
    ''' quantity, as the stock report counts it, into DataSet11.items through therecry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select a.item_id as [كود الصنف],a.name as [اسم الصنف],a.Supp_id as [اسم المورد],a.Inv_id as [المخزن],a.Price as [السعر],(select sum(b.quant) from inv_coming b where b.item_id=a.item_id) as [الكمية] from items a where 1=1"
        sq &= filter(cmd, "a.Inv_id", ComboBox1.Text)
        sq &= filter(cmd, "a.Supp_id", ComboBox2.Text)
        cmd.CommandText = sq & " order by a.name"
        showreport(cmd, DataSet11, "items", New therecry, CrystalReportViewer1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hidden, not closed: frmmain shows the same window again from its reports menu.
        Me.Visible = False
    End Sub

    Private Sub Button2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
        ' The resize grip and the title bar share mov.
        mov = True
    End Sub

    Private Sub Button2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        If mov = True Then
            Me.Bounds = New Rectangle(Me.Left, Me.Top, Cursor.Position.X - Me.Left, Cursor.Position.Y - Me.Top)
            Me.Refresh()
        End If
    End Sub

    Private Sub Button2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        ' Fills the area below the toolbar, or goes back to its first size when it already does.
        Dim full As New Rectangle(0, frmmain.Panel3.Height + frmmain.Panel3.Top + 2, frmmain.Width, frmmain.Height - (frmmain.Panel3.Height + frmmain.Panel3.Top + 2))
        If Me.Bounds = full Then
            Me.Bounds = New Rectangle(10, full.Top, 560, 420)
        Else
            Me.Bounds = full
        End If
        Me.BringToFront()
    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        mov = True
        Me.BringToFront()
        ' The grab point inside the title bar is kept so the window does not jump its corner under
        ' the cursor.
        x = e.X
        y = e.Y
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        If mov = True Then
            Me.Location = New Point(Cursor.Position.X - x - frmmain.Left, Cursor.Position.Y - y - frmmain.Top)
        End If
    End Sub

    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' The border is None, so the title is drawn here.
        e.Graphics.DrawString(Me.Text, Me.Font, Brushes.White, 10, Panel1.Height \ 4)
    End Sub
End Class
End Namespace
