' Shows a printable report of one outgoing or one bad-stock record inside the main window, and
' defines the report class and the cacheable wrapper it needs. On load, the form makes itself a
' child of frmmain. It reads the rows for whichever of outsand or badsand is set into DataSet31
' through OleDb, and binds them to a new report shown in CrystalReportViewer1. Panel1 acts as a
' title bar for dragging and Button2 as a resize grip, and the two share the mov flag.
Imports System
Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Namespace Inventory
''' <summary>
''' Report class tied to the embedded osandcry.rpt layout; the Section properties read its first
''' five sections by position, 0 through 4.
''' </summary>
Public Class osandcry
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "osandcry.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    <Browsable(False)> _
     <DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False)> _
     <DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False)> _
     <DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False)> _
     <DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False)> _
     <DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class
''' <summary>
''' Cache-aware source for osandcry that the report engine can pool; each setting returns a fixed
''' value and ignores writes.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedosandcry
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh osandcry on every call and gives it this component's Site, so the report
    ''' joins the same container.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As New osandcry()
        rpt.Site = Me.Site

        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String
        key = Nothing
        Return key
    End Function
End Class

Partial Public Class outputsand
    ''' <summary>
    ''' Set while a Panel1 drag or a Button2 resize is in progress; both gestures read and clear
    ''' this one flag.
    ''' </summary>
    Dim mov As Boolean = False
    ''' <summary>
    ''' Cursor offset inside Panel1 at the press, kept so the form does not jump to put its corner
    ''' under the cursor.
    ''' </summary>
    Dim x As Integer, y As Integer


    Private Sub outputsand_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono leaves a maximized child window unmapped (never drawn), so it opens in its normal
        ' size at the place set below.
        Me.WindowState = FormWindowState.Normal
        ' TopLevel must be False before Parent is set, because Windows Forms will not accept a
        ' top-level form as a child control.
        Me.TopLevel = False
        Me.Parent = frmmain
        ' Places the form 10 pixels from the left and 5 pixels below Panel3; Panel3 at Top 0 with
        ' Height 60 puts it at (10, 65).
        Me.Location = New Point(10, frmmain.Panel3.Top + frmmain.Panel3.Height + 5)
        Me.BringToFront()


        Try
            ' Exactly one of outsand and badsand must be non-empty; if both or neither are set, no
            ' branch runs and the viewer stays empty.
            If outsand <> "" And badsand = "" Then
                connect()
                Dim get_out As String = "select * from Inv_Going where Out_id=? and rec_name=?"
                Dim sand_out As New OleDb.OleDbCommand(get_out, conn)
                ' OleDb binds the ? placeholders by order, not by name, so these calls must stay
                ' in the same order as Out_id and rec_name in the query.
                sand_out.Parameters.AddWithValue("@Out_id", outsand)
                sand_out.Parameters.AddWithValue("@rec_name", pr_name)
                Dim adp As New OleDb.OleDbDataAdapter
                adp.SelectCommand = sand_out
                ' Clearing first keeps rows from an earlier load from showing up next to the new
                ' ones.
                DataSet31.Clear()
                adp.Fill(DataSet31, "Inv_Going")
                conn.Close()
                Dim examp As New osandcry()
                examp.SetDataSource(DataSet31)
                CrystalReportViewer1.ReportSource = examp
            ElseIf outsand = "" And badsand <> "" Then
                connect()
                Dim get_out As String = "select * from Inv_bad where Out_id=?"
                Dim sand_out As New OleDb.OleDbCommand(get_out, conn)
                sand_out.Parameters.AddWithValue("@Out_id", badsand)
                Dim adp As New OleDb.OleDbDataAdapter
                adp.SelectCommand = sand_out
                DataSet31.Clear()
                adp.Fill(DataSet31, "Inv_bad")
                conn.Close()
                Dim examp As New badcry()
                examp.SetDataSource(DataSet31)
                CrystalReportViewer1.ReportSource = examp

            End If

        Catch ex As OleDb.OleDbException
            ' Only OleDb failures are caught; the connection is closed before the message appears,
            ' and the viewer keeps whatever source it had.
            If conn IsNot Nothing Then conn.Close()
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        mov = True
        Me.BringToFront()
        x = e.X 'needed for making the form move 
        y = e.Y
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        If mov = True Then
            ' Moves the form to the cursor's screen position minus the grab offset and frmmain's
            ' position; a cursor at (400, 300), a grab at (20, 10) and frmmain at (100, 50) give
            ' (280, 240).
            Me.Location = New Point((Cursor.Position.X - x - frmmain.Left), _
                                             (Cursor.Position.Y - y - frmmain.Top))
        End If
    End Sub

    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        ' A double-click sets the form to 500 by 500 just below Panel3, unless it already fills
        ' the whole area under Panel3; in that case it is only brought forward.
        If Me.Bounds = New Rectangle(0, _
                                          frmmain.Panel3.Height + frmmain.Panel3.Top + 2, _
                                          frmmain.Width, _
                                          frmmain.Height - _
                                          (frmmain.Panel3.Height + frmmain.Panel3.Top + 2)) Then
            Me.BringToFront()
        Else
            Me.Bounds = New Rectangle(0, _
                                           frmmain.Panel3.Height + frmmain.Panel3.Top + 2, _
                                           500, 500)
        End If
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' Draws the caption 10 pixels in and a quarter of the panel height down, using integer
        ' division, so a 40-pixel panel gives y = 10.
        e.Graphics.DrawString(Me.Text, Font, Brushes.White, 10, Panel1.Height \ 4)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hides rather than closes, so the form and its loaded report stay in memory.
        Me.Visible = False
    End Sub

    Private Sub Button2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
        mov = True
    End Sub


    Private Sub Button2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        If mov Then
            ' The cursor is mapped into frmmain's client coordinates to match Left and Top; with
            ' Left 10, Top 80 and the cursor at (410, 380), the form becomes 400 by 300.
            Dim p As Point = frmmain.PointToClient(Cursor.Position)
            Me.Bounds = New Rectangle(Me.Left, Me.Top, (p.X - Me.Left), (p.Y - Me.Top))
            Me.Refresh()

        End If
    End Sub

    Private Sub Button2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseUp
        mov = False
    End Sub
End Class
End Namespace
