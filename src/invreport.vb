Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' Report of the incoming report (invreport), over DataSet1.sandrep.
''' </summary>
Public Class insandcry
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "insandcry.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property
End Class

Public Class invreport
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(760, 450), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select distinct In_id from Inv_Coming order by In_id")
        fillcombo(ComboBox2, "select distinct Sup_name from Inv_Coming order by Sup_name")
        fillcombo(ComboBox3, "select distinct Inv_name from Inv_Coming order by Inv_name")
    End Sub

    ''' <summary>
    ''' The incoming voucher lines of the chosen voucher, supplier, warehouse and days (all when
    ''' empty), with the item's price, into DataSet11.sandrep through insandcry.
    ''' </summary>
    Private Sub loadreport()
        Dim cmd As OleDbCommand = reportcommand("select a.In_id as SandNum,a.lbo_num as Grn,a.In_date as InDate,a.Sup_name as SuppName,a.Inv_name as InvName,a.item_name as SubName,a.item_id as SubCode,a.i_type as Qlty,a.quant as Quan,a.Descr as Sdesc,a.trn as Trn,b.Price as Price from Inv_Coming a left join items b on a.item_id=b.item_id where 1=1", {"a.In_id", "a.Sup_name", "a.Inv_name"}, {ComboBox1, ComboBox2, ComboBox3}, "a.In_id,a.trn", "a.In_date", CheckBox1, DateTimePicker1, DateTimePicker2)
        showreport(cmd, DataSet11, "sandrep", New insandcry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
