Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' Report of the item limits (Statistics), over DataSet4.checkit.
''' </summary>
Public Class checkcry
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "checkcry.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property
End Class

Public Class Statistics
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(560, 420), AddressOf lists, AddressOf loadreport, Button3)
    End Sub

    ''' <summary>The limit each entry of ComboBox1 reports on, in the order of the entries.</summary>
    Private ReadOnly limits() As String = {"a.mincount", "a.reorder", "a.maxcount"}
    Private hooked As Boolean = False

    ''' <summary>
    ''' frmmain's loadforms makes this window its child. The ticker's "view report" items (vmin,
    ''' vorder, vmax) only show this window, so each also picks its own limit here.
    ''' </summary>
    Private Sub Statistics_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        Dim m As frmmain = TryCast(Me.Parent, frmmain)
        If m Is Nothing Or hooked Then Exit Sub
        hooked = True
        AddHandler m.vmin.Click, Sub() showlimit(0)
        AddHandler m.vorder.Click, Sub() showlimit(1)
        AddHandler m.vmax.Click, Sub() showlimit(2)
    End Sub

    Private Sub showlimit(ByVal k As Integer)
        ComboBox1.SelectedIndex = k
        loadreport()
    End Sub

    Private Sub lists()
        If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedIndex = 0
        fillcombo(ComboBox2, "select distinct Inv_id from items order by Inv_id")
    End Sub

    ''' <summary>
    ''' The items at the chosen limit, by the main window's ticker rule: the summed incoming quantity
    ''' at or under the minimum or the reorder limit (an item with no incoming counts 0), or at or
    ''' over the maximum (never an item with no incoming). Into DataSet41.checkit (coun the sum, nativ
    ''' the limit) through checkcry.
    ''' </summary>
    Private Sub loadreport()
        connect()
        Dim lim As String = limits(ComboBox1.SelectedIndex)
        Dim cmd As New OleDbCommand("", conn)
        Dim sq As String = "select a.item_id as id,a.name as name,iif(sum(b.quant) is null,0,sum(b.quant)) as coun," & lim & " as nativ,a.Supp_id as Supp,a.Inv_id as invname from items a left join inv_coming b on a.item_id=b.item_id where 1=1"
        sq &= filter(cmd, "a.Inv_id", ComboBox2.Text)
        sq &= " group by a.item_id,a.name," & lim & ",a.Supp_id,a.Inv_id"
        If lim = "a.maxcount" Then
            sq &= " having sum(b.quant)>=" & lim
        Else
            sq &= " having sum(b.quant) is null or sum(b.quant)<=" & lim
        End If
        cmd.CommandText = sq & " order by a.name"
        showreport(cmd, DataSet41, "checkit", New checkcry, CrystalReportViewer1)
    End Sub
End Class
End Namespace
