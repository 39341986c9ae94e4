Imports System.Data.OleDb

Namespace Inventory
Public Class badsandrep
    Public Sub New()
        InitializeComponent()
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(840, 450))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub badsandrep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Out_id from inv_bad order by Out_id")
        fillcombo(ComboBox2, "select distinct Inv_name from inv_bad order by Inv_name")
        fillcombo(ComboBox3, "select distinct Item_name from inv_bad order by Item_name")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The damaged goods of the chosen voucher, warehouse, item and days (all when empty), into
    ''' DataSet31.inv_bad through badcry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select * from inv_bad where 1=1"
        sq &= filter(cmd, "Out_id", ComboBox1.Text)
        sq &= filter(cmd, "Inv_name", ComboBox2.Text)
        sq &= filter(cmd, "Item_name", ComboBox3.Text)
        sq &= datefilter(cmd, "Out_date", CheckBox1.Checked, DateTimePicker1.Value, DateTimePicker2.Value)
        cmd.CommandText = sq & " order by Out_id,trn"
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
