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
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(680, 450))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub Supact_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Sup_name from Inv_Coming order by Sup_name")
        fillcombo(ComboBox2, "select distinct Inv_name from Inv_Coming order by Inv_name")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' What the chosen supplier brought into the chosen warehouse in the chosen days (all when
    ''' empty), into DataSet41.supact through supactcry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select In_id,In_date,Sup_name,Inv_name,item_id,item_name,quant,trn,Descr as remar from Inv_Coming where 1=1"
        sq &= filter(cmd, "Sup_name", ComboBox1.Text)
        sq &= filter(cmd, "Inv_name", ComboBox2.Text)
        sq &= datefilter(cmd, "In_date", CheckBox1.Checked, DateTimePicker1.Value, DateTimePicker2.Value)
        cmd.CommandText = sq & " order by Sup_name,In_date,trn"
        showreport(cmd, DataSet41, "supact", New supactcry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
