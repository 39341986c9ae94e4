Imports System.Data.OleDb
Namespace Inventory
''' <summary>
''' Returns voucher (table Inv_Return): one line per item, all lines sharing the voucher number
''' In_id. frmmain's Timer5 sets Button3/4/5 from the rtn_* permissions.
''' </summary>
Public Class frmreturns
    Dim mov As Boolean = False
    Dim x, y As Integer
    ''' <summary>trn of the line picked in the grid; 0 when none is picked.</summary>
    Dim trn As Integer
    ''' <summary>Master data behind the lists, and the lines of the voucher shown.</summary>
    Dim dsmast As New DataSet
    Dim dslines As New DataSet

    Private Sub frmreturns_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillmaster()
    End Sub

    ''' <summary>Fills the suppliers, warehouses, items, groups and units lists from their tables.</summary>
    Sub fillmaster()
        Try
            connect()
            Dim da As New OleDbDataAdapter
            dsmast.Clear()
            da.SelectCommand = New OleDbCommand("select Supp_id,name from Supp_mast order by name", conn)
            da.Fill(dsmast, "supp")
            da.SelectCommand = New OleDbCommand("select Inv_id,name from Inventory order by name", conn)
            da.Fill(dsmast, "inv")
            da.SelectCommand = New OleDbCommand("select item_id,name,unitt,i_type from items order by name", conn)
            da.Fill(dsmast, "items")
            da.SelectCommand = New OleDbCommand("select grp_name from item_groups order by grp_name", conn)
            da.Fill(dsmast, "groups")
            da.SelectCommand = New OleDbCommand("select unt_name from units order by unt_name", conn)
            da.Fill(dsmast, "units")
            conn.Close()
            bindlist(ComboBox1, "supp", "name", "Supp_id")
            bindlist(ComboBox2, "inv", "name", "name")
            bindlist(ComboBox3, "items", "name", "item_id")
            bindlist(ComboBox4, "groups", "grp_name", "grp_name")
            bindlist(ComboBox5, "units", "unt_name", "unt_name")
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub bindlist(ByVal box As ComboBox, ByVal table As String, ByVal shown As String, ByVal value As String)
        If box.DataSource IsNot Nothing Then Exit Sub
        box.DisplayMember = shown
        box.ValueMember = value
        box.DataSource = dsmast.Tables(table)
    End Sub

    ''' <summary>Choosing an item brings its group and unit from the items table.</summary>
    Private Sub ComboBox3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectionChangeCommitted
        Dim item As DataRowView = ComboBox3.SelectedItem
        If item Is Nothing Then Exit Sub
        ComboBox4.SelectedValue = item("i_type") & ""
        ComboBox5.SelectedValue = item("unitt") & ""
    End Sub

    ''' <summary>A line needs the voucher number, an item and a numeric quantity.</summary>
    Public Function checkempty()
        If Trim(TextBox1.Text) = "" Or ComboBox3.SelectedIndex < 0 Or Not IsNumeric(TextBox2.Text) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>Adds the line's values in the order of the columns that insert and update name.</summary>
    Sub addvalues(ByVal comm As OleDbCommand)
        comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
        comm.Parameters.AddWithValue("?", Format(DateTimePicker1.Value, "yyyy-MM-dd"))
        comm.Parameters.AddWithValue("?", Trim(TextBox4.Text))
        comm.Parameters.AddWithValue("?", ComboBox1.SelectedValue & "")
        comm.Parameters.AddWithValue("?", ComboBox1.Text)
        comm.Parameters.AddWithValue("?", ComboBox2.Text)
        comm.Parameters.AddWithValue("?", ComboBox3.SelectedValue & "")
        comm.Parameters.AddWithValue("?", ComboBox3.Text)
        comm.Parameters.AddWithValue("?", ComboBox4.Text)
        comm.Parameters.AddWithValue("?", CInt(TextBox2.Text))
        comm.Parameters.AddWithValue("?", TextBox3.Text)
        comm.Parameters.AddWithValue("?", ComboBox5.Text)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If checkempty() Then
            Try
                connect()
                Dim comm As New OleDbCommand("insert into Inv_Return (In_id,In_date,lbo_num,Sup_id,Sup_name,Inv_name,item_id,item_name,i_type,quant,Descr,unitt) values (?,?,?,?,?,?,?,?,?,?,?,?)", conn)
                addvalues(comm)
                comm.ExecuteNonQuery()
                conn.Close()
                TextBox2.Text = ""
                TextBox3.Text = ""
                fillgrid()
            Catch ex As OleDbException
                MessageBox.Show(ex.Message)
            End Try
        Else
            MessageBox.Show("الرجاء ملئ رقم السند و الصنف و الكمية", "ملئ الحقول", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If trn = 0 Then
            MessageBox.Show("الرجاء اختيار سطر من السند", "اختيار", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        ElseIf checkempty() Then
            Try
                connect()
                Dim comm As New OleDbCommand("update Inv_Return set In_id=?,In_date=?,lbo_num=?,Sup_id=?,Sup_name=?,Inv_name=?,item_id=?,item_name=?,i_type=?,quant=?,Descr=?,unitt=? where trn=?", conn)
                addvalues(comm)
                comm.Parameters.AddWithValue("?", trn)
                comm.ExecuteNonQuery()
                conn.Close()
                fillgrid()
            Catch ex As OleDbException
                MessageBox.Show(ex.Message)
            End Try
        Else
            MessageBox.Show("الرجاء ملئ رقم السند و الصنف و الكمية", "ملئ الحقول", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If trn = 0 Then
            MessageBox.Show("الرجاء اختيار سطر من السند", "اختيار", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        ElseIf MessageBox.Show("هل انت متاكد من حذف هذا السطر", "حذف", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Try
                connect()
                Dim comm As New OleDbCommand("delete from Inv_Return where trn=?", conn)
                comm.Parameters.AddWithValue("?", trn)
                comm.ExecuteNonQuery()
                warning("تم حذف سطر من سند المرتجعات رقم " & TextBox1.Text, msgtype.warning_, "", False, 6, "نافذة المرتجعات")
                conn.Close()
                fillgrid()
            Catch ex As OleDbException
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        fillgrid()
    End Sub

    ''' <summary>Lists the lines of the voucher whose number is in TextBox1.</summary>
    Sub fillgrid()
        trn = 0
        Try
            connect()
            ' The bracketed aliases become the grid's column headers; trn stays first, the line is
            ' picked by it.
            Dim comm As New OleDbCommand("select trn as [م],item_name as [الصنف],i_type as [المجموعة],unitt as [الوحدة],quant as [الكمية],Inv_name as [المخزن],Sup_name as [المورد],In_date as [التاريخ],lbo_num as [رقم الفاتورة],Descr as [ملاحظات] from Inv_Return where In_id=? order by trn", conn)
            comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
            Dim da As New OleDbDataAdapter
            da.SelectCommand = comm
            dslines.Clear()
            da.Fill(dslines, "lines")
            DataGridView1.DataSource = dslines.Tables("lines")
            conn.Close()
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>Picking a line in the grid loads it into the fields for edit or delete.</summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Try
            connect()
            Dim comm As New OleDbCommand("select * from Inv_Return where trn=?", conn)
            comm.Parameters.AddWithValue("?", DataGridView1.Rows(e.RowIndex).Cells(0).Value)
            Dim dr As OleDbDataReader = comm.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                TextBox1.Text = dr.GetValue(0) & ""
                If IsDate(dr.GetValue(1)) Then DateTimePicker1.Value = CDate(dr.GetValue(1))
                TextBox4.Text = dr.GetValue(2) & ""
                ComboBox1.SelectedValue = dr.GetValue(3) & ""
                ComboBox2.SelectedValue = dr.GetValue(5) & ""
                ComboBox3.SelectedValue = dr.GetValue(6) & ""
                ComboBox4.SelectedValue = dr.GetValue(8) & ""
                TextBox2.Text = dr.GetValue(9) & ""
                TextBox3.Text = dr.GetValue(10) & ""
                ComboBox5.SelectedValue = dr.GetValue(12) & ""
                trn = dr.GetValue(11)
            End If
            conn.Close()
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#Region "window"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Visible = False
    End Sub

    Private Sub Button2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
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
        Me.Bounds = New Rectangle(0, frmmain.Panel3.Height + frmmain.Panel3.Top + 2, 640, 480)
        Me.BringToFront()
    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        mov = True
        Me.BringToFront()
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
        e.Graphics.DrawString(Me.Text, Me.Font, Brushes.White, 10, Panel1.Height \ 4)
    End Sub
#End Region
End Class
End Namespace
