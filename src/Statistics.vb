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
    Private mov As Boolean = False
    Private x, y As Integer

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

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again, and the report is shown with the filters as they stand.
    ''' </summary>
    Private Sub Statistics_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedIndex = 0
        fillcombo(ComboBox2, "select distinct Inv_id from items order by Inv_id")
        loadreport()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        loadreport()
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

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hidden, not closed: frmmain shows the same window again from its reports menu.
        Me.Visible = False
    End Sub

    Private Sub Button2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
        ' The resize grip and the title bar share mov.
        mov = True
    End Sub

    Private Sub Button2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        If mov = True Then
            Me.Bounds = New Rectangle(Me.Left, Me.Top, Cursor.Position.X - Me.Left, Cursor.Position.Y - Me.Top)
            Me.Refresh()
        End If
    End Sub

    Private Sub Button2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        ' Fills the area below the toolbar, or goes back to its first size when it already does.
        Dim full As New Rectangle(0, frmmain.Panel3.Height + frmmain.Panel3.Top + 2, frmmain.Width, frmmain.Height - (frmmain.Panel3.Height + frmmain.Panel3.Top + 2))
        If Me.Bounds = full Then
            Me.Bounds = New Rectangle(10, full.Top, 560, 420)
        Else
            Me.Bounds = full
        End If
        Me.BringToFront()
    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        mov = True
        Me.BringToFront()
        ' The grab point inside the title bar is kept so the window does not jump its corner under
        ' the cursor.
        x = e.X
        y = e.Y
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        If mov = True Then
            Me.Location = New Point(Cursor.Position.X - x - frmmain.Left, Cursor.Position.Y - y - frmmain.Top)
        End If
    End Sub

    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' The border is None, so the title is drawn here.
        e.Graphics.DrawString(Me.Text, Me.Font, Brushes.White, 10, Panel1.Height \ 4)
    End Sub
End Class
End Namespace
