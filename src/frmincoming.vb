Imports System.Data.OleDb
Namespace Inventory
''' <summary>
''' Incoming voucher (table Inv_Coming): one line per item, all lines sharing the voucher number
''' In_id. The summed quantities feed the stock report and the main window's limits ticker.
''' </summary>
Public Class frmincoming
    ''' <summary>trn of the line picked in the grid; 0 when none is picked.</summary>
    Dim trn As Integer
    ''' <summary>Master data behind the lists, and the lines of the voucher shown.</summary>
    Dim dsmast As New DataSet
    Dim dslines As New DataSet

    Public Sub New()
        InitializeComponent()
        titlebar(Me, Panel1, Button1, Button2, True)
    End Sub

    Private Sub frmincoming_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        ' Timer5 sets no button of this window, so the in_* permissions are applied here.
        Button3.Enabled = in_add
        Button4.Enabled = in_edt
        Button5.Enabled = in_del
        fillmaster(dsmast, "Supp_mast", "Supp_id", ComboBox1, ComboBox2, "name", ComboBox3, ComboBox4, ComboBox5)
    End Sub

    Private Sub ComboBox3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectionChangeCommitted
        pickitem(ComboBox3, ComboBox4, ComboBox5)
    End Sub

    ''' <summary>Adds the line's values in the order of the columns that insert and update name.</summary>
    Sub addvalues(ByVal comm As OleDbCommand)
        invalues(comm, TextBox1, DateTimePicker1, TextBox4, ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, TextBox2, TextBox3)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If saveline(lineok(TextBox1, ComboBox3, TextBox2), -1, "insert into Inv_Coming (In_id,In_date,lbo_num,Sup_id,Sup_name,Inv_name,item_id,item_name,i_type,quant,Descr,unitt) values (?,?,?,?,?,?,?,?,?,?,?,?)", AddressOf addvalues) Then
            TextBox2.Text = ""
            TextBox3.Text = ""
            fillgrid()
            frmmain.refreshbar()
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If saveline(lineok(TextBox1, ComboBox3, TextBox2), trn, "update Inv_Coming set In_id=?,In_date=?,lbo_num=?,Sup_id=?,Sup_name=?,Inv_name=?,item_id=?,item_name=?,i_type=?,quant=?,Descr=?,unitt=? where trn=?", AddressOf addvalues) Then
            fillgrid()
            frmmain.refreshbar()
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If deleteline("Inv_Coming", trn, "تم حذف سطر من سند الادخال رقم " & TextBox1.Text, "نافذة سند الادخال") Then
            fillgrid()
            frmmain.refreshbar()
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        fillgrid()
    End Sub

    ''' <summary>Lists the lines of the voucher whose number is in TextBox1.</summary>
    Sub fillgrid()
        trn = 0
        ' The bracketed aliases become the grid's column headers; trn stays first, the line is
        ' picked by it.
        showtable(dslines, "lines", DataGridView1, "select trn as [م],item_name as [الصنف],i_type as [المجموعة],unitt as [الوحدة],quant as [الكمية],Inv_name as [المخزن],Sup_name as [المورد],In_date as [التاريخ],lbo_num as [رقم الفاتورة],Descr as [ملاحظات] from Inv_Coming where In_id=? order by trn", Trim(TextBox1.Text))
    End Sub

    ''' <summary>Picking a line in the grid loads it into the fields for edit or delete.</summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        readline("Inv_Coming", DataGridView1, e.RowIndex, AddressOf showline)
    End Sub

    Sub showline(ByVal dr As OleDbDataReader)
        trn = showin(dr, TextBox1, DateTimePicker1, TextBox4, ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, TextBox2, TextBox3)
    End Sub
End Class
End Namespace
