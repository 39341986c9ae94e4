Imports System.Data.OleDb

Namespace Inventory
Public Class GoodsRep
    Public Sub New()
        InitializeComponent()
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(560, 420))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub GoodsRep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Inv_id from items order by Inv_id")
        fillcombo(ComboBox2, "select distinct Supp_id from items order by Supp_id")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The items of the chosen warehouse and supplier (all when empty) with their summed incoming
    ''' quantity, as the stock report counts it, into DataSet11.items through therecry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select a.item_id as [كود الصنف],a.name as [اسم الصنف],a.Supp_id as [اسم المورد],a.Inv_id as [المخزن],a.Price as [السعر],(select sum(b.quant) from inv_coming b where b.item_id=a.item_id) as [الكمية] from items a where 1=1"
        sq &= filter(cmd, "a.Inv_id", ComboBox1.Text)
        sq &= filter(cmd, "a.Supp_id", ComboBox2.Text)
        cmd.CommandText = sq & " order by a.name"
        showreport(cmd, DataSet11, "items", New therecry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
