Namespace Inventory
Public Class frmsupp
    Dim dset As New DataSet
    ' Rec_id of the row picked in the grid; "" while none is picked.
    Dim key As String = ""

    Public Sub New()
        InitializeComponent()
        titlebar(Me, Panel1, btnclose, btnsize, False)
    End Sub

#Region "Recivers"
    ''' <summary>
    ''' The grid is read again each time the window is shown; hiding the window also raises
    ''' VisibleChanged, hence the Visible test.
    ''' </summary>
    Private Sub frmsupp_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then fillgrid()
    End Sub

    Sub fillgrid()
        showtable(dset, "Recivers", DataGridView1, "select Rec_id as [كود],name as [الاسم],Tel as [الهاتف],Mobile as [المحمول],Sal as [الراتب],Address as [العنوان],Resp as [اسم المسؤول],Descr as [ملاحظات],Dateenterd as [تاريخ الاضافة] from Recivers order by name")
    End Sub

    ''' <summary>
    ''' This also drops the picked row, so after a save or a delete, editing or deleting needs a
    ''' fresh pick from the grid.
    ''' </summary>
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

    ''' <summary>The fields' values in the order of the columns that insert and update name, then last.</summary>
    Function values(ByVal last As Object) As Object()
        Return New Object() {Trim(TextBox1.Text), Trim(TextBox2.Text), Trim(TextBox3.Text), Trim(TextBox4.Text), Trim(TextBox5.Text), Trim(TextBox6.Text), Trim(TextBox7.Text), Trim(TextBox8.Text), last}
    End Function

    Function checkempty() As Boolean
        Return need(Trim(TextBox1.Text) <> "", TextBox1, "الرجاء ادخال كود المستلم", "كود المستلم") AndAlso need(Trim(TextBox2.Text) <> "", TextBox2, "الرجاء ادخال اسم المستلم", "اسم المستلم")
    End Function

    Function checkpicked() As Boolean
        Return need(key <> "", Nothing, "الرجاء اختيار المستلم من الجدول", "المستلمين")
    End Function

    ' False when another row already has this code.
    Function checkthere() As Boolean
        ' The picked row's code is passed as key, so the row being edited doesn't count as a clash
        ' and saving it under its own code passes.
        Return isfree(TextBox1, "هذا المستلم موجود فعليا", "كود موجود", "select * from Recivers where Rec_id=? and Rec_id<>?", Trim(TextBox1.Text), key)
    End Function

    ''' <summary>
    ''' Items 0 to 7 follow the order of the columns in fillgrid's select, Rec_id through Descr; the
    ''' added date, item 8, is not loaded. key keeps the old code, so an edit can change Rec_id.
    ''' </summary>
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
        ' key is cleared first so a row picked earlier isn't excluded from checkthere's duplicate
        ' test; AndAlso stops at the first failing check, so nothing is written unless all of them
        ' pass.
        key = ""
        ' values(Now.Date) puts today's date in the ninth place, the Dateenterd column.
        If checkempty() AndAlso checkthere() AndAlso writerow("تم اضافة المستلم بنجاح باسم " & TextBox2.Text, msgtype.iformation_, 9, "فورم المستلمين", "insert into Recivers (Rec_id,name,Tel,Mobile,Sal,Address,Resp,Descr,Dateenterd) values(?,?,?,?,?,?,?,?,?)", values(Now.Date)) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' checkpicked comes first, so nothing is checked or written while no row is picked.
        ' values(key) ends with the old code for the where clause, which lets the set list give
        ' Rec_id a new code; Dateenterd is not in the set list, so it keeps the date it got when
        ' the row was added.
        If checkpicked() AndAlso checkempty() AndAlso checkthere() AndAlso writerow("تم تعديل المستلم بنجاح باسم " & TextBox2.Text, msgtype.iformation_, 10, "فورم المستلمين", "update Recivers set Rec_id=?,name=?,Tel=?,Mobile=?,Sal=?,Address=?,Resp=?,Descr=? where Rec_id=?", values(key)) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The row is deleted by key, the code picked from the grid, not by whatever TextBox1 holds
        ' now; TextBox2 only goes into the message.
        If checkpicked() AndAlso deleterow("هل انت متاكد من حذف هذا المستلم", "تم حذف المستلم بنجاح باسم " & TextBox2.Text, "فورم المستلمين", "delete from Recivers where Rec_id=?", key) Then
            clearall()
            fillgrid()
        End If
    End Sub
#End Region
End Class
End Namespace
