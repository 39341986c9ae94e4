Imports System.Data.OleDb

Namespace Inventory
Public Class badsandrep
    Private mov As Boolean = False
    Private x, y As Integer

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub badsandrep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Out_id from inv_bad order by Out_id")
        fillcombo(ComboBox2, "select distinct Inv_name from inv_bad order by Inv_name")
        fillcombo(ComboBox3, "select distinct Item_name from inv_bad order by Item_name")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The damaged goods of the chosen voucher, warehouse, item and days (all when empty), into
    ''' DataSet31.inv_bad through badcry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select * from inv_bad where 1=1"
        sq &= filter(cmd, "Out_id", ComboBox1.Text)
        sq &= filter(cmd, "Inv_name", ComboBox2.Text)
        sq &= filter(cmd, "Item_name", ComboBox3.Text)
        sq &= datefilter(cmd, "Out_date", CheckBox1.Checked, DateTimePicker1.Value, DateTimePicker2.Value)
        cmd.CommandText = sq & " order by Out_id,trn"
        showreport(cmd, DataSet31, "inv_bad", New badcry, CrystalReportViewer1)
    End Sub

    ''' <summary>
    ''' Prints the chosen damaged-goods voucher: outputsand reads badsand.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Trim(ComboBox1.Text) = "" Then
            MessageBox.Show("اختر رقم السند")
            Exit Sub
        End If
        badsand = Trim(ComboBox1.Text)
        outsand = ""
        Dim f As New outputsand
        f.Show()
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
            Me.Bounds = New Rectangle(10, full.Top, 840, 450)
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
