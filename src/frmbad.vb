Imports System.Data.OleDb
Namespace Inventory
''' <summary>
''' Damaged-goods voucher (table inv_bad): one line per item, all lines sharing the voucher number
''' Out_id. frmmain's Timer5 sets Button1/6/9 from the bad_* permissions.
''' </summary>
Public Class frmbad
    ''' <summary>trn of the line picked in the grid; 0 when none is picked.</summary>
    Dim trn As Integer
    ''' <summary>Master data behind the lists, and the lines of the voucher shown.</summary>
    Dim dsmast As New DataSet
    Dim dslines As New DataSet

    Public Sub New()
        InitializeComponent()
        titlebar(Me, Panel1, Button2, Button3, True)
    End Sub

    Private Sub frmbad_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then fillmaster(dsmast, "Recivers", "Rec_id", ComboBox1, ComboBox2, "Inv_id", ComboBox3, ComboBox4, ComboBox5)
    End Sub

    Private Sub ComboBox3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectionChangeCommitted
        pickitem(ComboBox3, ComboBox4, ComboBox5)
    End Sub

    ''' <summary>Adds the line's values in the order of the columns that insert and update name.</summary>
    Sub addvalues(ByVal comm As OleDbCommand)
        outvalues(comm, TextBox1, DateTimePicker1, ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, TextBox2, TextBox3)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If saveline(lineok(TextBox1, ComboBox3, TextBox2), -1, "insert into inv_bad (Out_id,Out_date,Rec_id,Rec_name,item_id,Item_name,i_type,quant,descr,Inv_id,Inv_name,unitt) values (?,?,?,?,?,?,?,?,?,?,?,?)", AddressOf addvalues) Then
            TextBox2.Text = ""
            TextBox3.Text = ""
            fillgrid()
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If saveline(lineok(TextBox1, ComboBox3, TextBox2), trn, "update inv_bad set Out_id=?,Out_date=?,Rec_id=?,Rec_name=?,item_id=?,Item_name=?,i_type=?,quant=?,descr=?,Inv_id=?,Inv_name=?,unitt=? where trn=?", AddressOf addvalues) Then fillgrid()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        If deleteline("inv_bad", trn, "تم حذف سطر من سند التالف رقم " & TextBox1.Text, "نافذة تسجيل التالف") Then fillgrid()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        fillgrid()
    End Sub

    ''' <summary>Prints the voucher: outputsand shows its lines.</summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Trim(TextBox1.Text) = "" Then
            MessageBox.Show("الرجاء ملئ رقم السند", "ملئ الحقول", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        badsand = Trim(TextBox1.Text)
        outsand = ""
        Dim sand As New outputsand
        sand.Show()
    End Sub

    ''' <summary>Lists the lines of the voucher whose number is in TextBox1.</summary>
    Sub fillgrid()
        trn = 0
        ' The bracketed aliases become the grid's column headers; trn stays first, the line is
        ' picked by it.
        showtable(dslines, "lines", DataGridView1, "select trn as [م],Item_name as [الصنف],i_type as [المجموعة],unitt as [الوحدة],quant as [الكمية],Inv_name as [المخزن],Rec_name as [المستلم],Out_date as [التاريخ],descr as [ملاحظات] from inv_bad where Out_id=? order by trn", Trim(TextBox1.Text))
    End Sub

    ''' <summary>Picking a line in the grid loads it into the fields for edit or delete.</summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        readline("inv_bad", DataGridView1, e.RowIndex, AddressOf showline)
    End Sub

    Sub showline(ByVal dr As OleDbDataReader)
        trn = showout(dr, TextBox1, DateTimePicker1, ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, TextBox2, TextBox3)
    End Sub
End Class
End Namespace
