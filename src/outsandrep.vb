Imports System.Data.OleDb

Namespace Inventory
Public Class outsandrep
    Public Sub New()
        InitializeComponent()
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(710, 450))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub outsandrep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Out_id from Inv_Going order by Out_id")
        fillcombo(ComboBox2, "select distinct Rec_name from Inv_Going order by Rec_name")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The outgoing voucher lines of the chosen voucher, receiver and days (all when empty), with
    ''' the item's price, into DataSet11.OsandRep through outrep.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select a.Out_id as SandNum,a.Out_date as InDate,a.Rec_name as RecName,a.Item_name as SubName,a.item_id as SubCode,a.i_type as Qlty,a.quant as Quan,a.descr as Sdesc,a.trn as Trn,b.Price as price from Inv_Going a left join items b on a.item_id=b.item_id where 1=1"
        sq &= filter(cmd, "a.Out_id", ComboBox1.Text)
        sq &= filter(cmd, "a.Rec_name", ComboBox2.Text)
        sq &= datefilter(cmd, "a.Out_date", CheckBox1.Checked, DateTimePicker1.Value, DateTimePicker2.Value)
        cmd.CommandText = sq & " order by a.Out_id,a.trn"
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
