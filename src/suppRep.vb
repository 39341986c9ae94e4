Imports System.Data.OleDb

Namespace Inventory
Public Class suppRep
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(560, 420), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    Private Sub lists()
        ' Names are listed without distinct, unlike nationalities, so two suppliers with one name
        ' give two identical entries.
        fillcombo(ComboBox1, "select name from Supp_mast order by name")
        fillcombo(ComboBox2, "select distinct Nationality from Supp_mast order by Nationality")
    End Sub

    ''' <summary>
    ''' The suppliers of the chosen name and nationality (all when empty), into DataSet61.Supp_mast
    ''' through suprep.
    ''' </summary>
    Private Sub loadreport()
        ' Unlike the returns reports, this call passes only the order column, with no date column,
        ' checkbox or date pickers, so the list filters on name and nationality alone.
        Dim cmd As OleDbCommand = reportcommand("select Supp_id as [كود],name as [الاسم],Address as [العنوان],Tel as [الهاتف],Mobile as [المحمول],Dateenterd as [تاريخ الاضافة],Descr as [ملاحظات],Fax as [الفاكس],Nationality as [الجنسية] from Supp_mast where 1=1", {"name", "Nationality"}, {ComboBox1, ComboBox2}, "name")
        showreport(cmd, DataSet61, "Supp_mast", New suprep, CrystalReportViewer1)
    End Sub
End Class
End Namespace
