' Runs the main inventory window. On load it sets the culture and the starting layout and loads
' the database. It then makes each child form a non-top-level child of this window, centres it,
' and records its handle and title in the two-row allforms array; the title row then fills a
' combobox on frmpro. Toolbar buttons show or hide those child forms, and drop-down panels grow in
' 40-pixel steps on timer ticks until they reach a cap. refreshbar compares each item's summed
' incoming quantity with that item's limits and posts it to up to three scroll targets, while demo
' empties the four transaction tables.
Imports System.Data.OleDb
Namespace Inventory
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the three scroll targets from scratch. It loads every item's limits in one query,
    ''' then runs one sum query per item, opening and closing conn around each query.
    ''' </summary>
    Sub refreshbar()
        Try
            ' The targets are cleared first, so items posted by an earlier call don't stay listed
            ' next to the new results.
            cleanscroll(frm.الحد_الادنى)
            cleanscroll(frm.الحد_الاعلى)
            cleanscroll(frm.حد_الطلب)
            Me.frmpro.ComboBox8.Text = ""
            connect()
            ' Column positions are used by index below: 0 is item_id, 1 is name, 2 is mincount, 3
            ' is maxcount and 4 is reorder.
            Dim sq As String = "select item_id,name,mincount,maxcount,reorder from items"
            Dim co As New OleDb.OleDbCommand(sq, conn)
            Dim ds As New DataSet
            Dim da As New OleDb.OleDbDataAdapter
            da.SelectCommand = co
            ds.Clear()
            da.Fill(ds, "items")
            conn.Close()
            Dim c As Integer
            For c = 0 To ds.Tables("items").Rows.Count - 1
                ' connect is called again on each pass because conn was closed after the fill and
                ' is closed again at the end of every pass.
                connect()
                ' Only quantities in inv_coming are summed, so the figure compared with the limits
                ' is the total received for the item.
                Dim sq2 As String = "select sum(quant) from inv_coming where item_id=?"
                Dim co1 As New OleDb.OleDbCommand(sq2, conn)
                ' OleDb binds "?" placeholders by position, not by name, so the parameter name
                ' here is only a label.
                co1.Parameters.AddWithValue("@item_id", ds.Tables("items").Rows(c).Item(0))
                Dim dr As OleDb.OleDbDataReader = co1.ExecuteReader
                ' An aggregate query with no GROUP BY returns one row even when no rows match, so
                ' this branch runs for every item.
                If dr.HasRows Then
                    dr.Read()
                    ' An item with no inv_coming rows sums to DBNull. It is then posted with a
                    ' quantity of 0 to the minimum and reorder targets, but not to the maximum
                    ' target.
                    If IsDBNull(dr.GetValue(0)) Then
                        scrolling(frm.الحد_الادنى, ds.Tables("items").Rows(c).Item(1) & " " & "(" & 0 & ")")
                        scrolling(frm.حد_الطلب, ds.Tables("items").Rows(c).Item(1) & " " & "(" & 0 & ")")
                    Else
                        Dim n As Double = dr.GetValue(0)
                        ' The three checks are independent, so one item can appear in several
                        ' targets. For example, with mincount 10, reorder 20 and maxcount 100, a
                        ' sum of 15 fails 15 <= 10, passes 15 <= 20 and fails 15 >= 100, so the
                        ' item appears only in حد_الطلب.
                        If n <= (ds.Tables("items").Rows(c).Item(2)) Then
                            scrolling(frm.الحد_الادنى, ds.Tables("items").Rows(c).Item(1) & " " & "(" & n & ")")
                        End If
                        If n <= (ds.Tables("items").Rows(c).Item(4)) Then
                            scrolling(frm.حد_الطلب, ds.Tables("items").Rows(c).Item(1) & " " & "(" & n & ")")
                        End If
                        If n >= (ds.Tables("items").Rows(c).Item(3)) Then
                            scrolling(frm.الحد_الاعلى, ds.Tables("items").Rows(c).Item(1) & " " & "(" & n & ")")
                        End If
                    End If
                End If
                conn.Close()
            Next
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Every block applies the same steps to one child form and stores the result in its own column
    ''' of allforms. Row 0 holds the handle and row 1 holds the title. Columns 1 to 23 are filled
    ''' here, and column 0 is filled for this window in frmmain_Load.
    ''' </summary>
    Public Sub loadforms()
        With Me.returnesreport
            .TopLevel = False
            .Parent = Me
            ' Integer division centres the child inside this window. For example, a main width of
            ' 1000 and a child width of 400 give x = 500 - 200 = 300.
            .Location = New Point((Me.Width \ 2) - (returnesreport.Width \ 2), (Me.Height \ 2) - (returnesreport.Height \ 2))
            .Text = "تقرير المرتجعات"
            ' Reading Handle creates the child's window handle at this point if it doesn't exist
            ' yet, so the stored value is a live handle.
            allforms(0, 1) = .Handle
            allforms(1, 1) = .Text
        End With
        With Me.Statistics
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.Statistics.Width \ 2), (Me.Height \ 2) - (Me.Statistics.Height \ 2))
            .Text = "تقرير حدود الاصناف"
            allforms(0, 2) = .Handle
            allforms(1, 2) = .Text
        End With
        With Me.recevreport
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (recevreport.Width \ 2), (Me.Height \ 2) - (recevreport.Height \ 2))
            .Text = "تقرير المستلمين"
            allforms(0, 3) = .Handle
            allforms(1, 3) = .Text
        End With
        With Me.suppreport
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (suppreport.Width \ 2), (Me.Height \ 2) - (suppreport.Height \ 2))
            .Text = "تقرير الموردين"
            allforms(0, 4) = .Handle
            allforms(1, 4) = .Text
        End With
        With Me.invreport
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.invreport.Width \ 2), (Me.Height \ 2) - (Me.invreport.Height \ 2))
            .Text = "تقرير المخزن"
            allforms(0, 5) = .Handle
            allforms(1, 5) = .Text
        End With
        With Me.frmreturns
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmreturns.Width \ 2), (Me.Height \ 2) - (Me.frmreturns.Height \ 2))
            .Text = "نافذة المرتجعات"
            allforms(0, 6) = .Handle
            allforms(1, 6) = .Text
        End With
        With Me.badreport
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (badreport.Width \ 2), (Me.Height \ 2) - (badreport.Height \ 2))
            .Text = "تقرير التالف"
            allforms(0, 7) = .Handle
            allforms(1, 7) = .Text
        End With
        With Me.rtnreport
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.rtnreport.Width \ 2), (Me.Height \ 2) - (Me.rtnreport.Height \ 2))
            .Text = "تقرير المرتجعات"
            allforms(0, 8) = .Handle
            allforms(1, 8) = .Text
        End With
        With Me.frmbad
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmbad.Width \ 2), (Me.Height \ 2) - (Me.frmbad.Height \ 2))
            .Text = "نافذة  تسجيل التالف"
            allforms(0, 9) = .Handle
            allforms(1, 9) = .Text
        End With
        With Me.frmoutrepo
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmoutrepo.Width \ 2), (Me.Height \ 2) - (Me.frmoutrepo.Height \ 2))
            .Text = "نافذة سند الخروج"
            allforms(0, 10) = .Handle
            allforms(1, 10) = .Text
        End With
        With Me.frminrepo
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frminrepo.Width \ 2), (Me.Height \ 2) - (Me.frminrepo.Height \ 2))
            .Text = "تقرير المدخلات"
            allforms(0, 11) = .Handle
            allforms(1, 11) = .Text
        End With
        With Me.frmgoodrepo
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmgoodrepo.Width \ 2), (Me.Height \ 2) - (Me.frmgoodrepo.Height \ 2))
            .Text = "تقرير الاصناف"
            allforms(0, 12) = .Handle
            allforms(1, 12) = .Text
        End With
        With Me.frmsupp
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmsupp.Width \ 2), (Me.Height \ 2) - (Me.frmsupp.Height \ 2))
            .Text = "نافذة المستلمين"
            allforms(0, 13) = .Handle
            allforms(1, 13) = .Text
        End With
        With Me.frmcustom
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmcustom.Width \ 2), (Me.Height \ 2) - (Me.frmcustom.Height \ 2))
            .Text = "نافذة الموردين"
            allforms(0, 14) = .Handle
            allforms(1, 14) = .Text
        End With
        With Me.frmgoods
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmgoods.Width \ 2), (Me.Height \ 2) - (Me.frmgoods.Height \ 2))
            .Text = "نافذة الاصناف"
            allforms(0, 15) = .Handle
            allforms(1, 15) = .Text
        End With

        With Me.frminventory
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frminventory.Width \ 2), (Me.Height \ 2) - (Me.frminventory.Height \ 2))
            .Text = "نافذة المخازن"
            allforms(0, 16) = .Handle
            allforms(1, 16) = .Text
        End With
        With Me.frmpro
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmpro.Width \ 2), (Me.Height \ 2) - (Me.frmpro.Height \ 2))
            .Text = "نافذة الخصائص"
            allforms(0, 17) = .Handle
            allforms(1, 17) = .Text
        End With
        With Me.frmincoming
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmincoming.Width \ 2), (Me.Height \ 2) - (Me.frmincoming.Height \ 2))
            .Text = "نافذة سند الادخال"
            allforms(0, 18) = .Handle
            allforms(1, 18) = .Text
        End With
        With Me.frmout
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmout.Width \ 2), (Me.Height \ 2) - (Me.frmout.Height \ 2))
            .Text = "نافذة سند الخروج"
            allforms(0, 19) = .Handle
            allforms(1, 19) = .Text
        End With
        With Me.frmunits
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (Me.frmunits.Width \ 2), (Me.Height \ 2) - (Me.frmunits.Height \ 2))
            .Text = "نافذة الوحدات"
            allforms(0, 20) = .Handle
            allforms(1, 20) = .Text
        End With
        With Me.frmchild
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (frmchild.Width \ 2), (Me.Height \ 2) - (Me.frmchild.Height \ 2))
            .Text = "نافذة المجموعات"
            allforms(0, 21) = .Handle
            allforms(1, 21) = .Text
        End With
        With Me.reactive
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (reactive.Width \ 2), (Me.Height \ 2) - (reactive.Height \ 2))
            .Text = "تقرير نشاط المستلمين"
            allforms(0, 22) = .Handle
            allforms(1, 22) = .Text
        End With

        With Me.suppactive
            .TopLevel = False
            .Parent = Me
            .Location = New Point((Me.Width \ 2) - (suppactive.Width \ 2), (Me.Height \ 2) - (Me.suppactive.Height \ 2))
            .Text = "تقرير نشاط الموردين"
            allforms(0, 23) = .Handle
            allforms(1, 23) = .Text
        End With

    End Sub

    ''' <summary>
    ''' Copies every title in row 1 of allforms into ComboBox6. The combobox isn't cleared first, so
    ''' a second call appends the titles again.
    ''' </summary>
    Sub getformsname()

        ' GetLength(1) is the size of the second dimension, the form-slot index used by loadforms.
        Dim y As Integer = allforms.GetLength(1) - 1
        ' Adding Nothing to a ComboBox throws, so this lets any slot that holds no title be
        ' skipped silently.
        On Error Resume Next
        Dim c As Integer
        For c = 0 To y
            Me.frmpro.ComboBox6.Items.Add(allforms(1, c))
        Next
    End Sub

    ''' <summary>
    ''' The order of calls matters: allforms must be filled by loadforms before getformsname reads
    ''' its titles.
    ''' </summary>
    Private Sub frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With On Error Resume Next, any step below that fails is skipped without a message, and
        ' loading continues with the next statement.
        On Error Resume Next
        ' The en-GB culture sets day/month date order and the number format for all conversions
        ' and displays on this thread.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-GB")
        ' The main window takes slot 0, ahead of the child slots 1 to 23 filled by loadforms.
        allforms(0, 0) = Me.Handle
        allforms(1, 0) = Me.Text
        Me.Bounds = Screen.GetWorkingArea(New Point(0, 0)) 'Show form full screen
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' The three drop-down panels start collapsed at height 0. Their click handlers test for 0
        ' to decide whether to open or close.
        Me.FlowLayoutPanel1.Height = 0
        Me.pnlstorage.Height = 0
        Me.floreports.Height = 0
        Me.floreports.Left = Me.pnlstorage.Left
        ' The main window stays disabled while log is shown.
        Me.Enabled = False
        log.Show()

        loaddatabase()    'Load database
        loadforms()     ' load forms in array
        Me.addhandle()   ' add handle of forms to array
        Me.getformsname()   ' add forms name to combobox

    End Sub

    ''' <summary>
    ''' Deletes every row from the four transaction tables and leaves the other tables as they are.
    ''' One command object is reused by changing CommandText. The deletes aren't wrapped in a
    ''' transaction, so if a later delete fails, the earlier ones stay done.
    ''' </summary>
    Sub demo()
        Try
            connect()
            Dim sq As String = "delete * from Inv_Coming"
            Dim co As New OleDb.OleDbCommand(sq, conn)
            co.ExecuteNonQuery()
            sq = "delete * from Inv_Going"
            co.CommandText = sq
            co.ExecuteNonQuery()
            sq = "delete * from Inv_Return"
            co.CommandText = sq
            co.ExecuteNonQuery()
            sq = "delete * from inv_bad"
            co.CommandText = sq
            co.ExecuteNonQuery()
            conn.Close()
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Panel2 toggles between collapsed, where only Button6 shows, and expanded by 140 pixels.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If Panel2.Height = Button6.Height Then
            Panel2.BringToFront()
            Panel2.Height = 140 + Button6.Height
            ' The list fills the expanded area under the button with a 2-pixel margin, which gives
            ' 138 pixels.
            ListView1.Height = Panel2.Height - Button6.Height - 2
        Else
            Panel2.Height = Button6.Height
            ' On collapse, the button caption is rebuilt with the current allmsg value.
            Button6.Text = "   " & "تحذير...." & " " & "يوجد لديك عدد     " & allmsg & ":  رساله  "
        End If
    End Sub

    ''' <summary>
    ''' Docking Button6 to the top again and bringing it forward each time a control is added keeps
    ''' it as the visible header above the new control.
    ''' </summary>
    Private Sub Panel2_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Panel2.ControlAdded
        Button6.Dock = DockStyle.Top
        Button6.BringToFront()
    End Sub

    Private Sub Button1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnpro.MouseDown, btnreports.MouseDown, btnsupp.MouseDown, btncust.MouseDown, btnstorag.MouseDown
        ' WaitToComplete blocks the UI thread until the sound finishes, so the press isn't
        ' processed until then.
        My.Computer.Audio.Play(My.Resources.mouse_down, AudioPlayMode.WaitToComplete)
    End Sub
    Private Sub Button1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnpro.MouseHover, btnreports.MouseHover, btnsupp.MouseHover, btncust.MouseHover, btnstorag.MouseHover
        My.Computer.Audio.Play(My.Resources.mouse_move, AudioPlayMode.WaitToComplete)
    End Sub
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Toggles between the full working area and a window sized to 80% of the primary screen at
    ''' (20, 20). The fractional results are converted to Integer, so a width of 1920 gives 1536.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmaxmize.Click
        If Me.max = False Then
            Me.max = True
            Me.Bounds = Screen.GetWorkingArea(New Point(0, 0))
        Else
            Me.max = False
            Me.Bounds = New Rectangle(20, 20, 0.8 * Screen.PrimaryScreen.Bounds.Width, 0.8 * Screen.PrimaryScreen.Bounds.Height)  'Restore old size
            Me.StartPosition = FormStartPosition.CenterScreen

        End If
    End Sub
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnminimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Collapses the reports list and lines the storage panel up with it before toggling. This way
    ''' the two drop-downs share one position and don't show together.
    ''' </summary>
    Private Sub btnstorag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnstorag.Click
        If Me.floreports.Height >= 0 Then
            Me.floreports.Height = 0
            Me.pnlstorage.Left = Me.floreports.Left
        End If
        ' Opening only starts Timer2, which grows the panel step by step. Closing snaps the panel
        ' shut at once.
        If Me.pnlstorage.Height = 0 Then
            Me.pnlstorage.BringToFront()
            Me.Timer2.Enabled = True
        Else
            Me.pnlstorage.Height = 0
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Growth runs in 40-pixel steps: 0, 40, ..., 280, then 320. On the next tick the height is
        ' at least 312, so it is clamped to 312 and the timer stops.
        If Me.pnlstorage.Height >= 312 Then
            Me.pnlstorage.Height = 312
            Me.Timer2.Enabled = False
        Else
            Me.pnlstorage.Height += 40
            My.Computer.Audio.Play(My.Resources.mouse_move, AudioPlayMode.Background)
        End If
    End Sub

    ''' <summary>
    ''' Clears the placeholder only when it is still shown, so text the user typed survives a click.
    ''' </summary>
    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        If TextBox1.Text = "اسم المستخدم" Then
            TextBox1.Text = ""
        End If
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        Me.TextBox1.BackColor = Color.Bisque
        Me.TextBox1.SelectAll()
    End Sub

    ''' <summary>
    ''' Puts the placeholder back when the box is left empty. TextBox2 has no matching restore.
    ''' </summary>
    Private Sub TextBox1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        If TextBox1.Text = "" Then
            TextBox1.Text = "اسم المستخدم"
        End If
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Me.TextBox1.BackColor = Color.White
    End Sub

    Private Sub TextBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Click
        If TextBox2.Text = "كلمة المرور" Then
            TextBox2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' txtchange also runs when the placeholder text is set or cleared in code, not only when the
    ''' user types.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged, TextBox1.TextChanged
        txtchange()
    End Sub
    Private Sub TextBox2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        Me.TextBox2.BackColor = Color.Bisque
        Me.TextBox2.SelectAll()
    End Sub

    Private Sub TextBox2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        Me.TextBox2.BackColor = Color.White
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The steps are 0, 40, 80, 120 and 160. Once the height reaches 160 or more, it is set to
        ' 190 and the timer stops.
        If Me.FlowLayoutPanel1.Height >= 160 Then
            Me.FlowLayoutPanel1.Height = 190
            Me.Timer1.Enabled = False
        Else
            Me.FlowLayoutPanel1.Height += 40
            My.Computer.Audio.Play(My.Resources.mouse_move, AudioPlayMode.Background)
        End If
    End Sub

    ''' <summary>
    ''' An opening starts at height 0 and is animated by Timer1. A closing collapses the panel at
    ''' once and leaves Visible set to True.
    ''' </summary>
    Private Sub btnusername_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnusername.Click
        If Me.FlowLayoutPanel1.Height = 0 Then
            Me.FlowLayoutPanel1.Visible = True
            Me.FlowLayoutPanel1.BringToFront()
            Me.Timer1.Enabled = True
        Else
            Me.FlowLayoutPanel1.Height = 0
        End If
    End Sub

    ''' <summary>
    ''' While g is not 1, each tick starts Timer1 and adds 1 to g. Once g equals 1, the tick starts
    ''' Timer2 and stops this timer. Starting from 0, this opens the user panel on the first tick
    ''' and the storage panel on the second.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        If g = 1 Then
            Me.Timer2.Enabled = True
            Me.Timer3.Enabled = False
        Else
            Me.Timer1.Enabled = True
            g += 1
        End If
    End Sub

    ''' <summary>
    ''' Each of the buttons below flips one embedded child form between hidden and shown. Showing it
    ''' also brings it to the front of the other children.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.frminventory.Visible = False Then
            Me.frminventory.Visible = True
            Me.frminventory.BringToFront()
        Else
            Me.frminventory.Visible = False
        End If
    End Sub

    Private Sub btnpro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnpro.Click
        If Me.frmpro.Visible = False Then
            Me.frmpro.Visible = True
            Me.frmpro.BringToFront()
        Else
            Me.frmpro.Visible = False
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Me.frmgoods.Visible = False Then
            Me.frmgoods.Visible = True
            Me.frmgoods.BringToFront()
        Else
            Me.frmgoods.Visible = False
        End If
    End Sub

    Private Sub btnsupp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsupp.Click
        If Me.frmcustom.Visible = False Then
            Me.frmcustom.Visible = True
            Me.frmcustom.BringToFront()
        Else
            Me.frmcustom.Visible = False
        End If
    End Sub

    Private Sub btncust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncust.Click
        If Me.frmsupp.Visible = False Then
            Me.frmsupp.Visible = True
            Me.frmsupp.BringToFront()
        Else
            Me.frmsupp.Visible = False
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If Me.frmincoming.Visible = False Then
            Me.frmincoming.Visible = True
            Me.frmincoming.BringToFront()
        Else
            Me.frmincoming.Visible = False
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Me.frmout.Visible = False Then
            Me.frmout.Visible = True
            Me.frmout.BringToFront()
        Else
            Me.frmout.Visible = False
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Me.frmunits.Visible = False Then
            Me.frmunits.Visible = True
            Me.frmunits.BringToFront()
        Else
            Me.frmunits.Visible = False
        End If
    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If Me.frmchild.Visible = False Then
            Me.frmchild.Visible = True
            Me.frmchild.BringToFront()
        Else
            Me.frmchild.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors btnstorag_Click with the two panels swapped, so here the storage panel collapses and
    ''' the reports list opens through Timer7.
    ''' </summary>
    Private Sub btnreports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnreports.Click
        If Me.pnlstorage.Height >= 0 Then
            Me.pnlstorage.Height = 0
            Me.floreports.Left = Me.pnlstorage.Left
        End If
        If Me.floreports.Height = 0 Then
            Me.floreports.BringToFront()
            Me.Timer7.Enabled = True
        Else
            Me.floreports.Height = 0
        End If
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        If Me.frminrepo.Visible = False Then
            ' The form is centred again on every show, 20 pixels lower than centre, so it follows
            ' any resize of the main window since loadforms ran.
            Me.frminrepo.Location = New Point((Me.Width \ 2) - (Me.frminrepo.Width \ 2), (Me.Height \ 2) - (Me.frminrepo.Height \ 2) + 20)
            Me.frminrepo.Visible = True
            Me.frminrepo.BringToFront()
        Else
            Me.frminrepo.Visible = False
        End If
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        If Me.frmoutrepo.Visible = False Then
            Me.frmoutrepo.Location = New Point((Me.Width \ 2) - (Me.frmoutrepo.Width \ 2), (Me.Height \ 2) - (Me.frmoutrepo.Height \ 2) + 20)
            Me.frmoutrepo.Visible = True
            Me.frmoutrepo.BringToFront()
        Else
            Me.frmoutrepo.Visible = False
        End If
    End Sub

    Private Sub Button13_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        If Me.frmgoodrepo.Visible = False Then
            Me.frmgoodrepo.Location = New Point((Me.Width \ 2) - (Me.frmgoodrepo.Width \ 2), (Me.Height \ 2) - (Me.frmgoodrepo.Height \ 2) + 20)
            Me.frmgoodrepo.Visible = True
            Me.frmgoodrepo.BringToFront()
        Else
            Me.frmgoodrepo.Visible = False
        End If
    End Sub

End Class
End Namespace
