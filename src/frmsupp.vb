Imports System.Data.OleDb
Namespace Inventory
Public Class frmsupp
    Dim mov As Boolean = False
    Dim x, y As Integer
    Dim dset As New DataSet
    ' Rec_id of the row picked in the grid; "" while none is picked.
    Dim key As String = ""

#Region "Recivers"
    Private Sub frmsupp_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then fillgrid()
    End Sub

    Sub fillgrid()
        Try
            connect()
            Dim comm As New OleDbCommand("select Rec_id as [كود],name as [الاسم],Tel as [الهاتف],Mobile as [المحمول],Sal as [الراتب],Address as [العنوان],Resp as [اسم المسؤول],Descr as [ملاحظات],Dateenterd as [تاريخ الاضافة] from Recivers order by name", conn)
            Dim da As New OleDbDataAdapter
            da.SelectCommand = comm
            dset.Clear()
            da.Fill(dset, "Recivers")
            conn.Close()
            DataGridView1.DataSource = dset.Tables("Recivers")
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub clearall()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        key = ""
    End Sub

    Function checkempty() As Boolean
        If Trim(TextBox1.Text) = "" Then
            MessageBox.Show("الرجاء ادخال كود المستلم", "كود المستلم", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox1.Focus()
            Return False
        End If
        If Trim(TextBox2.Text) = "" Then
            MessageBox.Show("الرجاء ادخال اسم المستلم", "اسم المستلم", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox2.Focus()
            Return False
        End If
        Return True
    End Function

    Function checkpicked() As Boolean
        If key = "" Then
            MessageBox.Show("الرجاء اختيار المستلم من الجدول", "المستلمين", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ' False when another row already has this code.
    Function checkthere() As Boolean
        Try
            connect()
            Dim comm As New OleDbCommand("select * from Recivers where Rec_id=? and Rec_id<>?", conn)
            comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
            comm.Parameters.AddWithValue("?", key)
            Dim drr As OleDbDataReader = comm.ExecuteReader
            Dim there As Boolean = drr.HasRows
            conn.Close()
            If there Then
                MessageBox.Show("هذا المستلم موجود فعليا", "كود موجود", MessageBoxButtons.OK, MessageBoxIcon.Error)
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
        TextBox3.Text = r.Item(2).ToString
        TextBox4.Text = r.Item(3).ToString
        TextBox5.Text = r.Item(4).ToString
        TextBox6.Text = r.Item(5).ToString
        TextBox7.Text = r.Item(6).ToString
        TextBox8.Text = r.Item(7).ToString
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        key = ""
        If checkempty() AndAlso checkthere() Then
            Try
                connect()
                Dim comm As New OleDbCommand("insert into Recivers (Rec_id,name,Tel,Mobile,Sal,Address,Resp,Descr,Dateenterd) values(?,?,?,?,?,?,?,?,?)", conn)
                comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox2.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox3.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox4.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox5.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox6.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox7.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox8.Text))
                comm.Parameters.AddWithValue("?", Now.Date)
                comm.ExecuteNonQuery()
                warning("تم اضافة المستلم بنجاح باسم " & TextBox2.Text, msgtype.iformation_, "", False, 9, "فورم المستلمين")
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
                Dim comm As New OleDbCommand("update Recivers set Rec_id=?,name=?,Tel=?,Mobile=?,Sal=?,Address=?,Resp=?,Descr=? where Rec_id=?", conn)
                comm.Parameters.AddWithValue("?", Trim(TextBox1.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox2.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox3.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox4.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox5.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox6.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox7.Text))
                comm.Parameters.AddWithValue("?", Trim(TextBox8.Text))
                comm.Parameters.AddWithValue("?", key)
                comm.ExecuteNonQuery()
                warning("تم تعديل المستلم بنجاح باسم " & TextBox2.Text, msgtype.iformation_, "", False, 10, "فورم المستلمين")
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
        If MessageBox.Show("هل انت متاكد من حذف هذا المستلم", "حذف", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Try
                connect()
                Dim comm As New OleDbCommand("delete from Recivers where Rec_id=?", conn)
                comm.Parameters.AddWithValue("?", key)
                comm.ExecuteNonQuery()
                warning("تم حذف المستلم بنجاح باسم " & TextBox2.Text, msgtype.warning_, "", False, 6, "فورم المستلمين")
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
