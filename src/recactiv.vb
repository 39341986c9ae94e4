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
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(680, 450))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub recactiv_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Rec_name from Inv_Going order by Rec_name")
        fillcombo(ComboBox2, "select distinct Inv_name from Inv_Going order by Inv_name")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' What the chosen receiver took out of the chosen warehouse in the chosen days (all when
    ''' empty), into DataSet41.recact through recactcry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select Out_id,Out_date,Rec_id,Rec_name,item_id,Item_name,quant,Inv_id,Inv_name,trn,descr as remar from Inv_Going where 1=1"
        sq &= filter(cmd, "Rec_name", ComboBox1.Text)
        sq &= filter(cmd, "Inv_name", ComboBox2.Text)
        sq &= datefilter(cmd, "Out_date", CheckBox1.Checked, DateTimePicker1.Value, DateTimePicker2.Value)
        cmd.CommandText = sq & " order by Rec_name,Out_date,trn"
        showreport(cmd, DataSet41, "recact", New recactcry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
