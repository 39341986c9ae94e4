Imports System.Data.OleDb

Namespace Inventory
Public Class outsandrep
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(710, 450), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select distinct Out_id from Inv_Going order by Out_id")
        fillcombo(ComboBox2, "select distinct Rec_name from Inv_Going order by Rec_name")
    End Sub

    ''' <summary>
    ''' The outgoing voucher lines of the chosen voucher, receiver and days (all when empty), with
    ''' the item's price, into DataSet11.OsandRep through outrep.
    ''' </summary>
    Private Sub loadreport()
        Dim cmd As OleDbCommand = reportcommand("select a.Out_id as SandNum,a.Out_date as InDate,a.Rec_name as RecName,a.Item_name as SubName,a.item_id as SubCode,a.i_type as Qlty,a.quant as Quan,a.descr as Sdesc,a.trn as Trn,b.Price as price from Inv_Going a left join items b on a.item_id=b.item_id where 1=1", {"a.Out_id", "a.Rec_name"}, {ComboBox1, ComboBox2}, "a.Out_id,a.trn", "a.Out_date", CheckBox1, DateTimePicker1, DateTimePicker2)
        showreport(cmd, DataSet11, "OsandRep", New outrep, CrystalReportViewer1)
    End Sub

    ''' <summary>
    ''' Prints the chosen voucher of the chosen receiver: outputsand reads outsand and pr_name.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Trim(ComboBox1.Text) = "" Or Trim(ComboBox2.Text) = "" Then
            MessageBox.Show("اختر رقم السند واسم المستلم")
            Exit Sub
        End If
        outsand = Trim(ComboBox1.Text)
        pr_name = Trim(ComboBox2.Text)
        badsand = ""
        Dim f As New outputsand
        f.Show()
    End Sub
End Class
End Namespace
