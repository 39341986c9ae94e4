Imports System.Data.OleDb
Namespace Inventory
Public Class frmchild_inventory
    Dim mov As Boolean = False
    Dim x, y As Integer
    Dim dset As New DataSet
    ' grp_id of the row picked in the grid; 0 while none is picked.
    Dim key As Long = 0

#Region "item_groups"
    Private Sub frmchild_inventory_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then fillgrid()
    End Sub

    Sub fillgrid()
        Try
            connect()
            Dim comm As New OleDbCommand("select grp_id as [الرقم],grp_name as [اسم المجموعة] from item_groups order by grp_name", conn)
            Dim da As New OleDbDataAdapter
            da.SelectCommand = comm
            dset.Clear()
            da.Fill(dset, "item_groups")
            conn.Close()
            DataGridView1.DataSource = dset.Tables("item_groups")
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub clearall()
        TextBox1.Text = ""
        key = 0
    End Sub

    Function checkempty() As Boolean
        If Trim(TextBox1.Text) = "" Then
            MessageBox.Show("الرجاء ادخال اسم المجموعة", "اسم المجموعة", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox1.Focus()
            Return False
        End If
        Return True
    End Function

    Function checkpicked() As Boolean
        If key = 0 Then
            MessageBox.Show("الرجاء اختيار المجموعة من الجدول", "المجموعات", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ' False when another group already has this name.
    Function checkthere() As Boolean
        Try
            connect()
            Dim comm As New OleDbCommand("select * from item_groups where grp_name=? and grp_id<>?", conn)
            comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
            comm.Parameters.AddWithValue("?", key)
            Dim drr As OleDbDataReader = comm.ExecuteReader
            Dim there As Boolean = drr.HasRows
            conn.Close()
            If there Then
                MessageBox.Show("هذه المجموعة موجودة فعليا", "مجموعة موجودة", MessageBoxButtons.OK, MessageBoxIcon.Error)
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
        key = r.Item(0)
        TextBox1.Text = r.Item(1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        key = 0
        If checkempty() AndAlso checkthere() Then
            Try
                connect()
                Dim comm As New OleDbCommand("insert into item_groups (grp_name) values(?)", conn)
                comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
                comm.ExecuteNonQuery()
                warning("تم اضافة المجموعة بنجاح باسم " & TextBox1.Text, msgtype.iformation_, "", False, 9, "فورم المجموعات")
                conn.Close()
                clearall()
                fillgrid()
            Catch ex As OleDbException
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If checkpicked() AndAlso checkempty() AndAlso checkthere() Then
            Try
                connect()
                Dim comm As New OleDbCommand("update item_groups set grp_name=? where grp_id=?", conn)
                comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
                comm.Parameters.AddWithValue("?", key)
                comm.ExecuteNonQuery()
                warning("تم تعديل المجموعة بنجاح باسم " & TextBox1.Text, msgtype.iformation_, "", False, 10, "فورم المجموعات")
                conn.Close()
                clearall()
                fillgrid()
            Catch ex As OleDbException
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Not checkpicked() Then Exit Sub
        If MessageBox.Show("هل انت متاكد من حذف هذه المجموعة", "حذف", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Try
                connect()
                Dim comm As New OleDbCommand("delete from item_groups where grp_id=?", conn)
                comm.Parameters.AddWithValue("?", key)
                comm.ExecuteNonQuery()
                warning("تم حذف المجموعة بنجاح باسم " & TextBox1.Text, msgtype.warning_, "", False, 6, "فورم المجموعات")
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
