Namespace Inventory
''' <summary>
''' Keeps the Inventory table and a grid in step. A double-click loads a row and its code into key,
''' and the add, edit and delete buttons, enabled by the inv_* permissions, check the boxes and
''' write. On success they clear the boxes and reload the grid.
''' </summary>
Public Class frminventory
    Dim dset As New DataSet
    ' Inv_id of the row picked in the grid; "" while none is picked.
    Dim key As String = ""

    Public Sub New()
        InitializeComponent()
        titlebar(Me, Panel1, btnclose, btnsize, False)
    End Sub

#Region "Inventory"
    Private Sub frminventory_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ' frmmain's Timer5 applies no permission to this window, so it applies its own.
            Button1.Enabled = inv_add
            Button2.Enabled = inv_edt
            Button5.Enabled = inv_del
            ' This runs on every showing, so the buttons follow the values the permission flags
            ' hold at that moment.
            fillgrid()
        End If
    End Sub

    Sub fillgrid()
        showtable(dset, "Inventory", DataGridView1, "select Inv_id as [كود],name as [الاسم],Address as [العنوان],Tel as [الهاتف],Descr as [ملاحظات],Dateenterd as [تاريخ الاضافة] from Inventory order by name")
    End Sub

    Sub clearall()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        key = ""
    End Sub

    ''' <summary>The fields' values in the order of the columns that insert and update name, then last.</summary>
    Function values(ByVal last As Object) As Object()
        ' Insert passes Now.Date, which fills Dateenterd, and update passes key for its where
        ' clause, so an update leaves Dateenterd unchanged. Positional ? binding requires this
        ' order.
        Return New Object() {Trim(TextBox1.Text), Trim(TextBox2.Text), Trim(TextBox3.Text), Trim(TextBox4.Text), Trim(TextBox5.Text), last}
    End Function

    Function checkempty() As Boolean
        Return need(Trim(TextBox1.Text) <> "", TextBox1, "الرجاء ادخال كود المخزن", "كود المخزن") AndAlso need(Trim(TextBox2.Text) <> "", TextBox2, "الرجاء ادخال اسم المخزن", "اسم المخزن")
    End Function

    Function checkpicked() As Boolean
        Return need(key <> "", Nothing, "الرجاء اختيار المخزن من الجدول", "المخازن")
    End Function

    ' False when another row already has this code.
    Function checkthere() As Boolean
        Return isfree(TextBox1, "هذا المخزن موجود فعليا", "كود موجود", "select * from Inventory where Inv_id=? and Inv_id<>?", Trim(TextBox1.Text), key)
    End Function

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim r As DataRow = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row
        ' Indices 0 to 4 follow fillgrid's select list, so Dateenterd at index 5 is not loaded.
        ' key keeps the code as read, so an edit can rename it.
        key = r.Item(0).ToString
        TextBox1.Text = r.Item(0).ToString
        TextBox2.Text = r.Item(1).ToString
        TextBox3.Text = r.Item(2).ToString
        TextBox4.Text = r.Item(3).ToString
        TextBox5.Text = r.Item(4).ToString
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' key is cleared so that a warehouse picked earlier is not excluded from the duplicate
        ' check.
        key = ""
        If checkempty() AndAlso checkthere() AndAlso writerow("تم اضافة المخزن بنجاح باسم " & TextBox2.Text, msgtype.iformation_, 9, "فورم المخازن", "insert into Inventory (Inv_id,name,Address,Tel,Descr,Dateenterd) values(?,?,?,?,?,?)", values(Now.Date)) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' AndAlso stops at the first check that fails, so a pick, both required boxes and a free
        ' code are all needed before the update runs.
        If checkpicked() AndAlso checkempty() AndAlso checkthere() AndAlso writerow("تم تعديل المخزن بنجاح باسم " & TextBox2.Text, msgtype.iformation_, 10, "فورم المخازن", "update Inventory set Inv_id=?,name=?,Address=?,Tel=?,Descr=? where Inv_id=?", values(key)) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The warehouse is deleted by key, its code as loaded, not by TextBox1's current text.
        If checkpicked() AndAlso deleterow("هل انت متاكد من حذف هذا المخزن", "تم حذف المخزن بنجاح باسم " & TextBox2.Text, "فورم المخازن", "delete from Inventory where Inv_id=?", key) Then
            clearall()
            fillgrid()
        End If
    End Sub
#End Region
End Class
End Namespace
