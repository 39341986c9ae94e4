Namespace Inventory
Public Class frmunits
    Dim dset As New DataSet
    ' unt_id of the row picked in the grid; 0 while none is picked.
    Dim key As Long = 0

    Public Sub New()
        InitializeComponent()
        titlebar(Me, Panel1, btnclose, btnsize, False)
    End Sub

#Region "units"
    ''' <summary>
    ''' Hiding the window also raises VisibleChanged; the grid is read again only when the window is
    ''' shown.
    ''' </summary>
    Private Sub frmunits_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then fillgrid()
    End Sub

    Sub fillgrid()
        showtable(dset, "units", DataGridView1, "select unt_id as [الرقم],unt_name as [اسم الوحدة] from units order by unt_name")
    End Sub

    Sub clearall()
        TextBox1.Text = ""
        key = 0
    End Sub

    Function checkempty() As Boolean
        Return need(Trim(TextBox1.Text) <> "", TextBox1, "الرجاء ادخال اسم الوحدة", "اسم الوحدة")
    End Function

    Function checkpicked() As Boolean
        Return need(key <> 0, Nothing, "الرجاء اختيار الوحدة من الجدول", "الوحدات")
    End Function

    ' False when another unit already has this name.
    Function checkthere() As Boolean
        ' A name is tested against every unit except the picked one; for example, saving unit 3
        ' under its own name passes because unt_id<>3 leaves that row out.
        Return isfree(Nothing, "هذه الوحدة موجودة فعليا", "وحدة موجودة", "select * from units where unt_name=? and unt_id<>?", Trim(TextBox1.Text), key)
    End Function

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim r As DataRow = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row
        ' key takes column 0, the unt_id in fillgrid's select, and edit and delete go by it rather
        ' than by the text.
        key = r.Item(0)
        TextBox1.Text = r.Item(1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' key is reset so that a unit picked earlier isn't left out of the name check when a new
        ' unit is added.
        key = 0
        If checkempty() AndAlso checkthere() AndAlso writerow("تم اضافة الوحدة بنجاح باسم " & TextBox1.Text, msgtype.iformation_, 9, "فورم الوحدات", "insert into units (unt_name) values(?)", Trim(TextBox1.Text)) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The parameters follow the order of the ? marks: the new name first, then key for the
        ' where clause.
        If checkpicked() AndAlso checkempty() AndAlso checkthere() AndAlso writerow("تم تعديل الوحدة بنجاح باسم " & TextBox1.Text, msgtype.iformation_, 10, "فورم الوحدات", "update units set unt_name=? where unt_id=?", Trim(TextBox1.Text), key) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The unit is deleted by the picked key; TextBox1's text is used only in the message.
        If checkpicked() AndAlso deleterow("هل انت متاكد من حذف هذه الوحدة", "تم حذف الوحدة بنجاح باسم " & TextBox1.Text, "فورم الوحدات", "delete from units where unt_id=?", key) Then
            clearall()
            fillgrid()
        End If
    End Sub
#End Region
End Class
End Namespace
