Namespace Inventory
''' <summary>
''' This window edits item groups. The grid lists item_groups, a double click copies a row into
''' TextBox1 and key, and the buttons add, rename or delete by key.
''' </summary>
Public Class frmchild_inventory
    Dim dset As New DataSet
    ' grp_id of the row picked in the grid; 0 while none is picked.
    Dim key As Long = 0

    Public Sub New()
        InitializeComponent()
        ' Because voucher is False, a double click on Panel1 centres the window in the main
        ' window.
        titlebar(Me, Panel1, btnclose, btnsize, False)
    End Sub

#Region "item_groups"
    Private Sub frmchild_inventory_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The grid reloads each time the window is shown, so rows changed while it was hidden
        ' appear.
        If Me.Visible Then fillgrid()
    End Sub

    Sub fillgrid()
        showtable(dset, "item_groups", DataGridView1, "select grp_id as [الرقم],grp_name as [اسم المجموعة] from item_groups order by grp_name")
    End Sub

    Sub clearall()
        TextBox1.Text = ""
        ' After key is reset, a rename or delete needs a fresh pick from the grid.
        key = 0
    End Sub

    Function checkempty() As Boolean
        Return need(Trim(TextBox1.Text) <> "", TextBox1, "الرجاء ادخال اسم المجموعة", "اسم المجموعة")
    End Function

    Function checkpicked() As Boolean
        Return need(key <> 0, Nothing, "الرجاء اختيار المجموعة من الجدول", "المجموعات")
    End Function

    ' False when another group already has this name.
    Function checkthere() As Boolean
        ' The grp_id<>? test with key leaves out the row being renamed. On an add key is 0, so any
        ' row with that name and a grp_id other than 0 blocks it.
        Return isfree(Nothing, "هذه المجموعة موجودة فعليا", "مجموعة موجودة", "select * from item_groups where grp_name=? and grp_id<>?", Trim(TextBox1.Text), key)
    End Function

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Cells are read by position: 0 is grp_id and 1 is grp_name, in the order fillgrid selects
        ' them.
        Dim r As DataRow = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row
        key = r.Item(0)
        TextBox1.Text = r.Item(1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Key is cleared so the name check counts every existing group, even if a row was picked
        ' before.
        key = 0
        ' AndAlso stops at the first failed check, so nothing is written and the fields stay as
        ' they are. On success the log gets code 9.
        If checkempty() AndAlso checkthere() AndAlso writerow("تم اضافة المجموعة بنجاح باسم " & TextBox1.Text, msgtype.iformation_, 9, "فورم المجموعات", "insert into item_groups (grp_name) values(?)", Trim(TextBox1.Text)) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The checks run in order: picked, then not empty, then unique. Key is passed last to
        ' match the where grp_id=? placeholder, which comes after grp_name in the SQL.
        If checkpicked() AndAlso checkempty() AndAlso checkthere() AndAlso writerow("تم تعديل المجموعة بنجاح باسم " & TextBox1.Text, msgtype.iformation_, 10, "فورم المجموعات", "update item_groups set grp_name=? where grp_id=?", Trim(TextBox1.Text), key) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Deleterow asks for confirmation first. Answering No, or a database error, keeps the pick
        ' and the name in place.
        If checkpicked() AndAlso deleterow("هل انت متاكد من حذف هذه المجموعة", "تم حذف المجموعة بنجاح باسم " & TextBox1.Text, "فورم المجموعات", "delete from item_groups where grp_id=?", key) Then
            clearall()
            fillgrid()
        End If
    End Sub
#End Region
End Class
End Namespace
