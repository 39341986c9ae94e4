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
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(760, 450))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub returnsreport_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Inv_name from Inv_Return order by Inv_name")
        fillcombo(ComboBox2, "select distinct item_name from Inv_Return order by item_name")
        fillcombo(ComboBox3, "select distinct Sup_name from Inv_Return order by Sup_name")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The returns of the chosen warehouse, item, supplier and days (all when empty), into
    ''' DataSet51.Inv_Return through returnscry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select * from Inv_Return where 1=1"
        sq &= filter(cmd, "Inv_name", ComboBox1.Text)
        sq &= filter(cmd, "item_name", ComboBox2.Text)
        sq &= filter(cmd, "Sup_name", ComboBox3.Text)
        sq &= datefilter(cmd, "In_date", CheckBox1.Checked, DateTimePicker1.Value, DateTimePicker2.Value)
        cmd.CommandText = sq & " order by In_date,trn"
        showreport(cmd, DataSet51, "Inv_Return", New returnscry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
