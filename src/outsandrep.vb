Imports System.Data.OleDb

Namespace Inventory
Public Class outsandrep
    Private mov As Boolean = False
    Private x, y As Integer

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub outsandrep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Out_id from Inv_Going order by Out_id")
        fillcombo(ComboBox2, "select distinct Rec_name from Inv_Going order by Rec_name")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The outgoing voucher lines of the chosen voucher, receiver and days (all when empty), with
    ''' the item's price, into DataSet11.OsandRep through outrep.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select a.Out_id as SandNum,a.Out_date as InDate,a.Rec_name as RecName,a.Item_name as SubName,a.item_id as SubCode,a.i_type as Qlty,a.quant as Quan,a.descr as Sdesc,a.trn as Trn,b.Price as price from Inv_Going a left join items b on a.item_id=b.item_id where 1=1"
        sq &= filter(cmd, "a.Out_id", ComboBox1.Text)
        sq &= filter(cmd, "a.Rec_name", ComboBox2.Text)
        sq &= datefilter(cmd, "a.Out_date", CheckBox1.Checked, DateTimePicker1.Value, DateTimePicker2.Value)
        cmd.CommandText = sq & " order by a.Out_id,a.trn"
        showreport(cmd, DataSet11, "OsandRep", New outrep, CrystalReportViewer1)
    End Sub

    ''' <summary>
    ''' Prints the chosen voucher of the chosen receiver: outputsand reads outsand and pr_name.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Trim(ComboBox1.Text) = "" Or Trim(ComboBox2.Text) = "" Then
            MessageBox.Show("اختر رقم السند واسم المستلم")
            Exit Sub
        End If
        outsand = Trim(ComboBox1.Text)
        pr_name = Trim(ComboBox2.Text)
        badsand = ""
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
            Me.Bounds = New Rectangle(10, full.Top, 710, 450)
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
