Imports System.Data.OleDb

Namespace Inventory
Public Class badsandrep
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(840, 450), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select distinct Out_id from inv_bad order by Out_id")
        fillcombo(ComboBox2, "select distinct Inv_name from inv_bad order by Inv_name")
        fillcombo(ComboBox3, "select distinct Item_name from inv_bad order by Item_name")
    End Sub

    ''' <summary>
    ''' The damaged goods of the chosen voucher, warehouse, item and days (all when empty), into
    ''' DataSet31.inv_bad through badcry.
    ''' </summary>
    Private Sub loadreport()
        Dim cmd As OleDbCommand = reportcommand("select * from inv_bad where 1=1", {"Out_id", "Inv_name", "Item_name"}, {ComboBox1, ComboBox2, ComboBox3}, "Out_id,trn", "Out_date", CheckBox1, DateTimePicker1, DateTimePicker2)
        showreport(cmd, DataSet31, "inv_bad", New badcry, CrystalReportViewer1)
    End Sub

    ''' <summary>
    ''' Prints the chosen damaged-goods voucher: outputsand reads badsand.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Trim(ComboBox1.Text) = "" Then
            MessageBox.Show("اختر رقم السند")
            Exit Sub
        End If
        badsand = Trim(ComboBox1.Text)
        outsand = ""
        Dim f As New outputsand
        f.Show()
    End Sub
End Class
End Namespace
