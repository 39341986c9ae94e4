Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' Report of the returns vouchers (rtnreport), over DataSet1.rtnsandrep.
''' </summary>
Public Class rtncry
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "rtncry.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property
End Class

Public Class rtnreport
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(680, 450), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select distinct In_id from Inv_Return order by In_id")
        fillcombo(ComboBox2, "select distinct Sup_name from Inv_Return order by Sup_name")
    End Sub

    ''' <summary>
    ''' The returned lines of the chosen voucher, supplier and days (all when empty), with the
    ''' item's price, into DataSet11.rtnsandrep through rtncry.
    ''' </summary>
    Private Sub loadreport()
        Dim cmd As OleDbCommand = reportcommand("select a.In_id as SandNum,a.lbo_num as Grn,a.In_date as InDate,a.Sup_name as SuppName,a.Inv_name as InvName,a.item_name as SubName,a.item_id as SubCode,a.i_type as Qlty,a.quant as Quan,a.Descr as Sdesc,a.trn as Trn,b.Price as Price from Inv_Return a left join items b on a.item_id=b.item_id where 1=1", {"a.In_id", "a.Sup_name"}, {ComboBox1, ComboBox2}, "a.In_id,a.trn", "a.In_date", CheckBox1, DateTimePicker1, DateTimePicker2)
        showreport(cmd, DataSet11, "rtnsandrep", New rtncry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
