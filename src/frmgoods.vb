Imports System.Data.OleDb
Namespace Inventory
''' <summary>
''' Keeps the items table and a grid in step, with four lists filled from the supplier, warehouse,
''' unit and group tables. A double-click loads a row and its code into key, and the add, edit and
''' delete buttons check the fields and write. On success they clear the fields and reload the grid.
''' </summary>
Public Class frmgoods
    Dim dset As New DataSet
    ' item_id of the row picked in the grid; "" while none is picked.
    Dim key As String = ""

    Public Sub New()
        InitializeComponent()
        titlebar(Me, Panel1, btnclose, btnsize, False)
    End Sub

#Region "items"
    Private Sub frmgoods_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ' Supp_id and Inv_id hold the supplier's and the warehouse's names, as the stock
            ' report reads them; unitt and i_type the unit's and the group's.
            fillcombo(ComboBox1, "select name from Supp_mast order by name")
            fillcombo(ComboBox2, "select name from Inventory order by name")
            fillcombo(ComboBox3, "select unt_name from units order by unt_name")
            fillcombo(ComboBox4, "select grp_name from item_groups order by grp_name")
            ' The lists are filled before the grid, so a double-click afterwards can find the
            ' row's names in them.
            fillgrid()
        End If
    End Sub

    ''' <summary>
    ''' Fills cb with the first column of each row sql returns and skips NULLs. The list is cleared
    ''' only after the reader opens, so a failing query keeps the old entries. Only an
    ''' OleDbException is caught and shown.
    ''' </summary>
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
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub fillgrid()
        showtable(dset, "items", DataGridView1, "select item_id as [كود الصنف],name as [اسم الصنف],Supp_id as [اسم المورد],Inv_id as [المخزن],unitt as [الوحدة],i_type as [المجموعة],Price as [السعر],mincount as [الحد الادنى],maxcount as [الحد الاعلى],reorder as [حد الطلب] from items order by name")
    End Sub

    Sub clearall()
        TextBox1.Text = ""
        TextBox2.Text = ""
        ComboBox1.SelectedIndex = -1
        ComboBox2.SelectedIndex = -1
        ComboBox3.SelectedIndex = -1
        ComboBox4.SelectedIndex = -1
        ' Setting 0 requires each box's Minimum to be at most 0, or the assignment throws.
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
        NumericUpDown3.Value = 0
        NumericUpDown4.Value = 0
        key = ""
    End Sub

    Function checkempty() As Boolean
        ' Only code, name, supplier and warehouse are required, so unit and group may stay empty.
        ' The checks run in that order and stop at the first gap.
        Return need(Trim(TextBox1.Text) <> "", TextBox1, "الرجاء ادخال كود الصنف", "كود الصنف") AndAlso need(Trim(TextBox2.Text) <> "", TextBox2, "الرجاء ادخال اسم الصنف", "اسم الصنف") _
            AndAlso need(ComboBox1.Text <> "", ComboBox1, "الرجاء اختيار المورد", "المورد") AndAlso need(ComboBox2.Text <> "", ComboBox2, "الرجاء اختيار المخزن", "المخزن")
    End Function

    Function checkpicked() As Boolean
        Return need(key <> "", Nothing, "الرجاء اختيار الصنف من الجدول", "الاصناف")
    End Function

    ' False when another item already has this code.
    Function checkthere() As Boolean
        Return isfree(TextBox1, "هذا الصنف موجود فعليا", "كود موجود", "select * from items where item_id=? and item_id<>?", Trim(TextBox1.Text), key)
    End Function

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim r As DataRow = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row
        key = r.Item(0).ToString
        TextBox1.Text = r.Item(0).ToString
        TextBox2.Text = r.Item(1).ToString
        ' FindStringExact returns -1 when the stored name is not in the list, for example a
        ' supplier renamed after the item was saved. -1 leaves that list with nothing selected.
        ComboBox1.SelectedIndex = ComboBox1.FindStringExact(r.Item(2).ToString)
        ComboBox2.SelectedIndex = ComboBox2.FindStringExact(r.Item(3).ToString)
        ComboBox3.SelectedIndex = ComboBox3.FindStringExact(r.Item(4).ToString)
        ComboBox4.SelectedIndex = ComboBox4.FindStringExact(r.Item(5).ToString)
        ' CDec needs a numeric cell, so a NULL price or limit raises InvalidCastException, and a
        ' value outside the box's Minimum to Maximum range makes the assignment throw.
        NumericUpDown1.Value = CDec(r.Item(6))
        NumericUpDown2.Value = CDec(r.Item(7))
        NumericUpDown3.Value = CDec(r.Item(8))
        NumericUpDown4.Value = CDec(r.Item(9))
    End Sub

    ''' <summary>The fields' values in the order of the columns that insert and update name, then more.</summary>
    Function values(ByVal ParamArray more() As Object) As Object()
        ' The ten leading values follow the insert's column list from item_id to reorder. more
        ' adds nothing for an insert and key for an update, where it binds to the where clause.
        ' The lists' shown text is saved, so items stores names rather than codes.
        Dim v As New List(Of Object) From {Trim(TextBox1.Text), Trim(TextBox2.Text), ComboBox1.Text, ComboBox2.Text, ComboBox3.Text, ComboBox4.Text, NumericUpDown1.Value, NumericUpDown2.Value, NumericUpDown3.Value, NumericUpDown4.Value}
        v.AddRange(more)
        Return v.ToArray()
    End Function

    Private Sub btnaddinventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnaddinventory.Click
        ' key is cleared so that an item picked earlier is not excluded from the duplicate check.
        key = ""
        If checkempty() AndAlso checkthere() AndAlso writerow("تم اضافة الصنف بنجاح باسم " & TextBox2.Text, msgtype.iformation_, 9, "فورم الاصناف", "insert into items (item_id,name,Supp_id,Inv_id,unitt,i_type,Price,mincount,maxcount,reorder) values(?,?,?,?,?,?,?,?,?,?)", values()) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub btneditinventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btneditinventory.Click
        ' Nothing is written unless an item was picked and every check passes. The where clause
        ' takes key, so the item's code itself can be changed.
        If checkpicked() AndAlso checkempty() AndAlso checkthere() AndAlso writerow("تم تعديل الصنف بنجاح باسم " & TextBox2.Text, msgtype.iformation_, 10, "فورم الاصناف", "update items set item_id=?,name=?,Supp_id=?,Inv_id=?,unitt=?,i_type=?,Price=?,mincount=?,maxcount=?,reorder=? where item_id=?", values(key)) Then
            clearall()
            fillgrid()
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' The item is deleted by key, its code as loaded, not by TextBox1's current text. clearall
        ' then resets key, so the next edit or delete needs a fresh pick.
        If checkpicked() AndAlso deleterow("هل انت متاكد من حذف هذا الصنف", "تم حذف الصنف بنجاح باسم " & TextBox2.Text, "فورم الاصناف", "delete from items where item_id=?", key) Then
            clearall()
            fillgrid()
        End If
    End Sub
#End Region
End Class
End Namespace
