Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' Report of the receivers' activity (recactiv), over DataSet4.recact.
''' </summary>
Public Class recactcry
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "recactcry.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property
End Class

Public Class recactiv
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(680, 450), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select distinct Rec_name from Inv_Going order by Rec_name")
        fillcombo(ComboBox2, "select distinct Inv_name from Inv_Going order by Inv_name")
    End Sub

    ''' <summary>
    ''' What the chosen receiver took out of the chosen warehouse in the chosen days (all when
    ''' empty), into DataSet41.recact through recactcry.
    ''' </summary>
    Private Sub loadreport()
        Dim cmd As OleDbCommand = reportcommand("select Out_id,Out_date,Rec_id,Rec_name,item_id,Item_name,quant,Inv_id,Inv_name,trn,descr as remar from Inv_Going where 1=1", {"Rec_name", "Inv_name"}, {ComboBox1, ComboBox2}, "Rec_name,Out_date,trn", "Out_date", CheckBox1, DateTimePicker1, DateTimePicker2)
        showreport(cmd, DataSet41, "recact", New recactcry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
