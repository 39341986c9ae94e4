Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' Report of the returns (returnsreport), over DataSet5.Inv_Return.
''' </summary>
Public Class returnscry
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "returnscry.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property
End Class

Public Class returnsreport
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(760, 450), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select distinct Inv_name from Inv_Return order by Inv_name")
        fillcombo(ComboBox2, "select distinct item_name from Inv_Return order by item_name")
        fillcombo(ComboBox3, "select distinct Sup_name from Inv_Return order by Sup_name")
    End Sub

    ''' <summary>
    ''' The returns of the chosen warehouse, item, supplier and days (all when empty), into
    ''' DataSet51.Inv_Return through returnscry.
    ''' </summary>
    Private Sub loadreport()
        Dim cmd As OleDbCommand = reportcommand("select * from Inv_Return where 1=1", {"Inv_name", "item_name", "Sup_name"}, {ComboBox1, ComboBox2, ComboBox3}, "In_date,trn", "In_date", CheckBox1, DateTimePicker1, DateTimePicker2)
        showreport(cmd, DataSet51, "Inv_Return", New returnscry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
