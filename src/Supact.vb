Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' Report of the suppliers' activity (Supact), over DataSet4.supact.
''' </summary>
Public Class supactcry
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "supactcry.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property
End Class

Public Class Supact
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(680, 450), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select distinct Sup_name from Inv_Coming order by Sup_name")
        fillcombo(ComboBox2, "select distinct Inv_name from Inv_Coming order by Inv_name")
    End Sub

    ''' <summary>
    ''' What the chosen supplier brought into the chosen warehouse in the chosen days (all when
    ''' empty), into DataSet41.supact through supactcry.
    ''' </summary>
    Private Sub loadreport()
        Dim cmd As OleDbCommand = reportcommand("select In_id,In_date,Sup_name,Inv_name,item_id,item_name,quant,trn,Descr as remar from Inv_Coming where 1=1", {"Sup_name", "Inv_name"}, {ComboBox1, ComboBox2}, "Sup_name,In_date,trn", "In_date", CheckBox1, DateTimePicker1, DateTimePicker2)
        showreport(cmd, DataSet41, "supact", New supactcry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
