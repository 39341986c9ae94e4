Imports System.Data.OleDb
Namespace Inventory
Public Class frmgoods
    Dim mov As Boolean = False
    Dim x, y As Integer
    Dim dset As New DataSet
    ' item_id of the row picked in the grid; "" while none is picked.
    Dim key As String = ""

#Region "items"
    Private Sub frmgoods_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ' Supp_id and Inv_id hold the supplier's and the warehouse's names, as the stock
            ' report reads them; unitt and i_type the unit's and the group's.
            fillcombo(ComboBox1, "select name from Supp_mast order by name")
            fillcombo(ComboBox2, "select name from Inventory order by name")
            fillcombo(ComboBox3, "select unt_name from units order by unt_name")
            fillcombo(ComboBox4, "select grp_name from item_groups order by grp_name")
            fillgrid()
        End If
    End Sub

    Sub fillcombo(ByVal cb As ComboBox, ByVal sql As String)
        Try
            connect()
            Dim comm As New OleDbCommand(sql, conn)
            Dim dr As OleDbDataReader = comm.ExecuteReader
            cb.Items.Clear()
            While dr.Read()
                If Not IsDBNull(dr.GetValue(0)) Then cb.Items.Add(dr.GetValue(0))
            End While
            conn.Close()
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub fillgrid()
        Try
            connect()
            Dim comm As New OleDbCommand("select item_id as [كود الصنف],name as [اسم الصنف],Supp_id as [اسم المورد],Inv_id as [المخزن],unitt as [الوحدة],i_type as [المجموعة],Price as [السعر],mincount as [الحد الادنى],maxcount as [الحد الاعلى],reorder as [حد الطلب] from items order by name", conn)
            Dim da As New OleDbDataAdapter
            da.SelectCommand = comm
            dset.Clear()
            da.Fill(dset, "items")
            conn.Close()
            DataGridView1.DataSource = dset.Tables("items")
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub clearall()
        TextBox1.Text = ""
        TextBox2.Text = ""
        ComboBox1.SelectedIndex = -1
        ComboBox2.SelectedIndex = -1
        ComboBox3.SelectedIndex = -1
        ComboBox4.SelectedIndex = -1
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
        NumericUpDown3.Value = 0
        NumericUpDown4.Value = 0
        key = ""
    End Sub

    Function checkempty() As Boolean
        If Trim(TextBox1.Text) = "" Then
            MessageBox.Show("الرجاء ادخال كود الصنف", "كود الصنف", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox1.Focus()
            Return False
        End If
        If Trim(TextBox2.Text) = "" Then
            MessageBox.Show("الرجاء ادخال اسم الصنف", "اسم الصنف", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox2.Focus()
            Return False
        End If
        If ComboBox1.Text = "" Then
            MessageBox.Show("الرجاء اختيار المورد", "المورد", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ComboBox1.Focus()
            Return False
        End If
        If ComboBox2.Text = "" Then
            MessageBox.Show("الرجاء اختيار المخزن", "المخزن", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ComboBox2.Focus()
            Return False
        End If
        Return True
    End Function

    Function checkpicked() As Boolean
        If key = "" Then
            MessageBox.Show("الرجاء اختيار الصنف من الجدول", "الاصناف", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ' False when another item already has this code.
    Function checkthere() As Boolean
        Try
            connect()
            Dim comm As New OleDbCommand("select * from items where item_id=? and item_id<>?", conn)
            comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
            comm.Parameters.AddWithValue("?", key)
            Dim drr As OleDbDataReader = comm.ExecuteReader
            Dim there As Boolean = drr.HasRows
            conn.Close()
            If there Then
                MessageBox.Show("هذا الصنف موجود فعليا", "كود موجود", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TextBox1.Focus()
                Return False
            End If
            Return True
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim r As DataRow = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row
        key = r.Item(0).ToString
        TextBox1.Text = r.Item(0).ToString
        TextBox2.Text = r.Item(1).ToString
        ComboBox1.SelectedIndex = ComboBox1.FindStringExact(r.Item(2).ToString)
        ComboBox2.SelectedIndex = ComboBox2.FindStringExact(r.Item(3).ToString)
        ComboBox3.SelectedIndex = ComboBox3.FindStringExact(r.Item(4).ToString)
        ComboBox4.SelectedIndex = ComboBox4.FindStringExact(r.Item(5).ToString)
        NumericUpDown1.Value = CDec(r.Item(6))
        NumericUpDown2.Value = CDec(r.Item(7))
        NumericUpDown3.Value = CDec(r.Item(8))
        NumericUpDown4.Value = CDec(r.Item(9))
    End Sub

    Sub addvalues(ByVal comm As OleDbCommand)
        comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
        comm.Parameters.AddWithValue("?", Trim(TextBox2.Text))
        comm.Parameters.AddWithValue("?", ComboBox1.Text)
        comm.Parameters.AddWithValue("?", ComboBox2.Text)
        comm.Parameters.AddWithValue("?", ComboBox3.Text)
        comm.Parameters.AddWithValue("?", ComboBox4.Text)
        comm.Parameters.AddWithValue("?", NumericUpDown1.Value)
        comm.Parameters.AddWithValue("?", NumericUpDown2.Value)
        comm.Parameters.AddWithValue("?", NumericUpDown3.Value)
        comm.Parameters.AddWithValue("?", NumericUpDown4.Value)
    End Sub

    Private Sub btnaddinventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnaddinventory.Click
        key = ""
        If checkempty() AndAlso checkthere() Then
            Try
                connect()
                Dim comm As New OleDbCommand("insert into items (item_id,name,Supp_id,Inv_id,unitt,i_type,Price,mincount,maxcount,reorder) values(?,?,?,?,?,?,?,?,?,?)", conn)
                addvalues(comm)
                comm.ExecuteNonQuery()
                warning("تم اضافة الصنف بنجاح باسم " & TextBox2.Text, msgtype.iformation_, "", False, 9, "فورم الاصناف")
                conn.Close()
                clearall()
                fillgrid()
            Catch ex As OleDbException
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub btneditinventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btneditinventory.Click
        If checkpicked() AndAlso checkempty() AndAlso checkthere() Then
            Try
                connect()
                Dim comm As New OleDbCommand("update items set item_id=?,name=?,Supp_id=?,Inv_id=?,unitt=?,i_type=?,Price=?,mincount=?,maxcount=?,reorder=? where item_id=?", conn)
                addvalues(comm)
                comm.Parameters.AddWithValue("?", key)
                comm.ExecuteNonQuery()
                warning("تم تعديل الصنف بنجاح باسم " & TextBox2.Text, msgtype.iformation_, "", False, 10, "فورم الاصناف")
                conn.Close()
                clearall()
                fillgrid()
            Catch ex As OleDbException
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If Not checkpicked() Then Exit Sub
        If MessageBox.Show("هل انت متاكد من حذف هذا الصنف", "حذف", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Try
                connect()
                Dim comm As New OleDbCommand("delete from items where item_id=?", conn)
                comm.Parameters.AddWithValue("?", key)
                comm.ExecuteNonQuery()
                warning("تم حذف الصنف بنجاح باسم " & TextBox2.Text, msgtype.warning_, "", False, 6, "فورم الاصناف")
                conn.Close()
                clearall()
                fillgrid()
            Catch ex As OleDbException
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
#End Region

#Region "title bar"
    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Visible = False
    End Sub

    Private Sub btnsize_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnsize.MouseDown
        mov = True
    End Sub

    Private Sub btnsize_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnsize.MouseMove
        If mov = True Then
            Me.Bounds = New Rectangle(Me.Left, Me.Top, Cursor.Position.X - frmmain.Left - Me.Left, Cursor.Position.Y - frmmain.Top - Me.Top)
            Me.Refresh()
        End If
    End Sub

    Private Sub btnsize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnsize.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        Me.Location = New Point((frmmain.Width \ 2) - (Me.Width \ 2), (frmmain.Height \ 2) - (Me.Height \ 2))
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
