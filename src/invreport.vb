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
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(760, 450))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub invreport_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct In_id from Inv_Coming order by In_id")
        fillcombo(ComboBox2, "select distinct Sup_name from Inv_Coming order by Sup_name")
        fillcombo(ComboBox3, "select distinct Inv_name from Inv_Coming order by Inv_name")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The incoming voucher lines of the chosen voucher, supplier, warehouse and days (all when
    ''' empty), with the item's price, into DataSet11.sandrep through insandcry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select a.In_id as SandNum,a.lbo_num as Grn,a.In_date as InDate,a.Sup_name as SuppName,a.Inv_name as InvName,a.item_name as SubName,a.item_id as SubCode,a.i_type as Qlty,a.quant as Quan,a.Descr as Sdesc,a.trn as Trn,b.Price as Price from Inv_Coming a left join items b on a.item_id=b.item_id where 1=1"
        sq &= filter(cmd, "a.In_id", ComboBox1.Text)
        sq &= filter(cmd, "a.Sup_name", ComboBox2.Text)
        sq &= filter(cmd, "a.Inv_name", ComboBox3.Text)
        sq &= datefilter(cmd, "a.In_date", CheckBox1.Checked, DateTimePicker1.Value, DateTimePicker2.Value)
        cmd.CommandText = sq & " order by a.In_id,a.trn"
        showreport(cmd, DataSet11, "sandrep", New insandcry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
