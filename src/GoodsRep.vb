Imports System.Data.OleDb

Namespace Inventory
Public Class GoodsRep
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(560, 420), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select distinct Inv_id from items order by Inv_id")
        fillcombo(ComboBox2, "select distinct Supp_id from items order by Supp_id")
    End Sub

    ''' <summary>
    ''' The items of the chosen warehouse and supplier (all when empty) with their summed incoming
    ''' quantity, as the stock report counts it, into DataSet11.items through therecry.
    ''' </summary>
    Private Sub loadreport()
        Dim cmd As OleDbCommand = reportcommand("select a.item_id as [كود الصنف],a.name as [اسم الصنف],a.Supp_id as [اسم المورد],a.Inv_id as [المخزن],a.Price as [السعر],(select sum(b.quant) from inv_coming b where b.item_id=a.item_id) as [الكمية] from items a where 1=1", {"a.Inv_id", "a.Supp_id"}, {ComboBox1, ComboBox2}, "a.name")
        showreport(cmd, DataSet11, "items", New therecry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
