Imports System.Data.OleDb

Namespace Inventory
Public Class suppRep
    Public Sub New()
        InitializeComponent()
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(560, 420))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub suppRep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select name from Supp_mast order by name")
        fillcombo(ComboBox2, "select distinct Nationality from Supp_mast order by Nationality")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
    End Sub

    ''' <summary>
    ''' The suppliers of the chosen name and nationality (all when empty), into DataSet61.Supp_mast
    ''' through suprep.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select Supp_id as [كود],name as [الاسم],Address as [العنوان],Tel as [الهاتف],Mobile as [المحمول],Dateenterd as [تاريخ الاضافة],Descr as [ملاحظات],Fax as [الفاكس],Nationality as [الجنسية] from Supp_mast where 1=1"
        sq &= filter(cmd, "name", ComboBox1.Text)
        sq &= filter(cmd, "Nationality", ComboBox2.Text)
        cmd.CommandText = sq & " order by name"
        showreport(cmd, DataSet61, "Supp_mast", New suprep, CrystalReportViewer1)
    End Sub
End Class
End Namespace
