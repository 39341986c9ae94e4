Imports Inventory
Imports CrystalDecisions.Windows.Forms

''' <summary>The report windows' jobs, each opened through frmmain's reports menu.</summary>
<Collection("program")>
Public Class ReportTests

    ''' <summary>Signs in as admin and seeds master data and vouchers of two warehouses.</summary>
    Private Shared Sub Prepare()
        SignIn("admin", "admin")
        ' Every table the reports read is emptied before seeding, so each test sees exactly the
        ' rows below, whatever an earlier test in the shared "program" collection wrote.
        For Each t In {"items", "Inv_Coming", "Inv_Going", "inv_bad", "Inv_Return", "Supp_mast", "Recivers"}
            Sql("delete from " & t)
        Next
        ' Tape has no incoming line. That is why the items report shows an empty quantity for it
        ' ("40;12;6;") and the stock report leaves it out. Its small limits (min 2, reorder 4, max
        ' 9) let the limits test move it with one extra line.
        Sql("insert into items (item_id,name,Supp_id,Inv_id,Price,mincount,maxcount,reorder) values ('1','nails','acme','north',2.5,10,50,12),('2','glue','best','south',7,12,40,15),('3','bolts','acme','south',1,5,30,8),('4','tape','best','north',3,2,9,4)")
        ' IN1 has lines in both warehouses. The quantities (nails 6, bolts 40, glue 12) are the
        ' incoming totals the items and limits reports show.
        Sql("insert into Inv_Coming (In_id,In_date,Sup_name,Inv_name,item_id,item_name,quant) values ('IN1','2026-03-01','acme','north','1','nails',6),('IN1','2026-03-01','acme','south','3','bolts',40),('IN2','2026-04-10','best','south','2','glue',12)")
        ' O1 holds two lines, so printing that one voucher must show both nails and bolts. O1 on 5
        ' March and O2 on 12 April are the end days the date filter test moves around.
        Sql("insert into Inv_Going (Out_id,Out_date,Rec_name,Inv_name,item_id,Item_name,quant) values ('O1','2026-03-05','omar','north','1','nails',2),('O1','2026-03-05','omar','south','3','bolts',5),('O2','2026-04-12','sara','south','2','glue',3)")
        ' B1 is a north nails line and B2 a south glue line, so filtering by item or printing one
        ' voucher each leaves a single line.
        Sql("insert into inv_bad (Out_id,Out_date,Inv_name,item_id,Item_name,quant) values ('B1','2026-03-20','north','1','nails',1),('B2','2026-04-20','south','2','glue',2)")
        ' R1 came from acme and R2 from best, giving the returns reports one line per supplier and
        ' per voucher.
        Sql("insert into Inv_Return (In_id,In_date,Sup_name,Inv_name,item_id,item_name,quant) values ('R1','2026-03-15','acme','north','1','nails',1),('R2','2026-04-15','best','south','2','glue',2)")
        ' The nationalities EG and SA give the suppliers report exactly one row to keep when
        ' filtered by SA.
        Sql("insert into Supp_mast (Supp_id,name,Nationality) values ('S1','acme','EG'),('S2','best','SA')")
        Sql("insert into Recivers (Rec_id,name) values ('C1','omar'),('C2','sara')")
    End Sub

    ''' <summary>Shows a report window through its frmmain button (a toggle).</summary>
    Private Shared Sub Open(ByVal f As Form, ByVal toggle As Button)
        ' Hiding first makes the toggle's click always end with the window shown. Clicking an
        ' already visible window would hide it, and the assertion below would fail.
        If f.Visible Then f.Visible = False
        toggle.PerformClick()
        Assert.True(f.Visible)
    End Sub

    ''' <summary>One column of the rows a viewer shows, in their order.</summary>
    Private Shared Function Shown(ByVal v As CrystalReportViewer, ByVal column As String) As String
        ' Convert.ToString turns a DBNull or Nothing cell into "", so a missing value still takes
        ' its place in the joined string, as tape's empty quantity does in "40;12;6;".
        Return String.Join(";", v.Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(column).Value)))
    End Function

    ''' <summary>The viewer window that a report window opened last (it brings itself to the front).</summary>
    Private Shared Function Front(Of T As Form)() As T
        ' BringToFront moves a control to index 0 of its parent's Controls, so First returns the
        ' frontmost window of type T among Main's child controls. It throws when none is open.
        Return Main.Controls.OfType(Of T)().First()
    End Function

    <Fact>
    Public Sub IncomingReportShowsTheLinesWithTheirPriceAndFiltersBySupplier()
        Run(Sub()
                Prepare()
                Dim f = Main.frminrepo
                Open(f, Main.Button11)
                ' Rows keep voucher order, and each line's Price comes from its item: nails 2.5,
                ' bolts 1, glue 7.
                Assert.Equal("nails;bolts;glue", Shown(f.CrystalReportViewer1, "SubName"))
                Assert.Equal("2.5;1;7", Shown(f.CrystalReportViewer1, "Price"))
                ' Button3 applies the supplier filter; of the three incoming lines only IN2's glue
                ' came from best.
                f.ComboBox2.Text = "best"
                f.Button3.PerformClick()
                Assert.Equal("glue", Shown(f.CrystalReportViewer1, "SubName"))
            End Sub)
    End Sub

    <Fact>
    Public Sub OutgoingReportFiltersByReceiverAndPrintsOneVoucher()
        Run(Sub()
                Prepare()
                Dim f = Main.frmoutrepo
                ' Both boxes are cleared so that text left in this window by an earlier test does
                ' not filter the first listing.
                f.ComboBox1.Text = "" : f.ComboBox2.Text = ""
                Open(f, Main.Button12)
                Assert.Equal("nails;bolts;glue", Shown(f.CrystalReportViewer1, "SubName"))
                f.ComboBox2.Text = "sara"
                f.Button3.PerformClick()
                Assert.Equal("glue", Shown(f.CrystalReportViewer1, "SubName"))
                f.ComboBox1.Text = "O1"
                f.ComboBox2.Text = "omar"
                ' Button4 prints the voucher in ComboBox1 for the receiver in ComboBox2. It
                ' records the voucher in outsand and the receiver in pr_name, and clears badsand.
                f.Button4.PerformClick()
                Assert.Equal("O1|omar|", outsand & "|" & pr_name & "|" & badsand)
                ' The printed voucher opens in an outputsand viewer that holds both of O1's lines.
                Dim sand = Front(Of outputsand)()
                Assert.Equal("nails;bolts", Shown(sand.CrystalReportViewer1, "Item_name"))
                ' Closed so that a later Front(Of outputsand) cannot find this viewer instead of a
                ' new one.
                sand.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ItemsReportListsEveryItemWithItsIncomingAndFiltersByWarehouse()
        Run(Sub()
                Prepare()
                Dim f = Main.frmgoodrepo
                Open(f, Main.Button13)
                ' Every item is listed, sorted by name, with tape included and an empty incoming
                ' total.
                Assert.Equal("bolts;glue;nails;tape", Shown(f.CrystalReportViewer1, "اسم الصنف"))
                Assert.Equal("40;12;6;", Shown(f.CrystalReportViewer1, "الكمية"))
                ' The warehouse box is filled from the item data, so "south" is offered.
                Assert.Contains("south", f.ComboBox1.Items.Cast(Of String))
                f.ComboBox1.Text = "south"
                ' Only bolts and glue are kept in south.
                f.Button3.PerformClick()
                Assert.Equal("bolts;glue", Shown(f.CrystalReportViewer1, "اسم الصنف"))
            End Sub)
    End Sub

    <Fact>
    Public Sub DamagedReportFiltersByItemAndPrintsOneVoucher()
        Run(Sub()
                Prepare()
                Dim f = Main.badreport
                Open(f, Main.Button16)
                Assert.Equal("nails;glue", Shown(f.CrystalReportViewer1, "Item_name"))
                ' Filtering damaged lines by item glue keeps its voucher B2 only.
                f.ComboBox3.Text = "glue"
                f.Button3.PerformClick()
                Assert.Equal("B2", Shown(f.CrystalReportViewer1, "Out_id"))
                f.ComboBox1.Text = "B1"
                ' Printing a damaged voucher records it in badsand and empties outsand, the
                ' reverse of the outgoing report.
                f.Button4.PerformClick()
                Assert.Equal("|B1", outsand & "|" & badsand)
                Dim sand = Front(Of outputsand)()
                Assert.Equal("nails", Shown(sand.CrystalReportViewer1, "Item_name"))
                sand.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ReturnsVoucherReportFiltersByVoucher()
        Run(Sub()
                Prepare()
                Dim f = Main.rtnreport
                Open(f, Main.Button17)
                Assert.Equal("nails;glue", Shown(f.CrystalReportViewer1, "SubName"))
                f.ComboBox1.Text = "R2"
                ' Filtering by voucher R2 keeps its single glue line.
                f.Button3.PerformClick()
                Assert.Equal("glue", Shown(f.CrystalReportViewer1, "SubName"))
            End Sub)
    End Sub

    <Fact>
    Public Sub StockReportOpensTheStockViewerForTheChosenWarehouse()
        Run(Sub()
                Prepare()
                Dim f = Main.invreport
                Open(f, Main.Button18)
                ' Empty boxes apply no filter, so the stock viewer lists the three items with
                ' incoming lines, sorted by name; tape has none and is missing.
                f.ComboBox1.Text = ""
                f.ComboBox2.Text = ""
                f.Button3.PerformClick()
                Dim s = Front(Of Stock)()
                Assert.Equal("تقرير المخزن", s.Text)
                Assert.Equal("bolts;glue;nails", Shown(s.CrystalReportViewer1, "اسم الصنف"))
                s.Button1.PerformClick()
                ' Filtering by south leaves bolts and glue.
                f.ComboBox1.Text = "south"
                f.Button3.PerformClick()
                s = Front(Of Stock)()
                Assert.Equal("bolts;glue", Shown(s.CrystalReportViewer1, "اسم الصنف"))
                s.Button1.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub SuppliersReportFiltersByNationality()
        Run(Sub()
                Prepare()
                Dim f = Main.suppreport
                Open(f, Main.Button20)
                Assert.Equal("acme;best", Shown(f.CrystalReportViewer1, "الاسم"))
                ' Only best has nationality SA.
                f.ComboBox2.Text = "SA"
                f.Button3.PerformClick()
                Assert.Equal("best", Shown(f.CrystalReportViewer1, "الاسم"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ReceiversReportOpensTheViewerForTheChosenReceiver()
        Run(Sub()
                Prepare()
                Dim f = Main.recevreport
                Open(f, Main.Button21)
                ' An empty receiver box lists every receiver, and this report opens the same Stock
                ' viewer type as the stock report.
                f.ComboBox1.Text = ""
                f.Button3.PerformClick()
                Dim s = Front(Of Stock)()
                Assert.Equal("omar;sara", Shown(s.CrystalReportViewer1, "الاسم"))
                s.Button1.PerformClick()
                f.ComboBox1.Text = "sara"
                f.Button3.PerformClick()
                s = Front(Of Stock)()
                Assert.Equal("sara", Shown(s.CrystalReportViewer1, "الاسم"))
                s.Button1.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub LimitsReportOpensOnTheMinimumAndFiltersByWarehouse()
        Run(Sub()
                Prepare()
                Dim f = Main.Statistics
                Open(f, Main.Button22)
                ' Opened on the minimum, the report lists items whose incoming total (coun) is at
                ' or below their mincount (nativ): glue 12 against 12, nails 6 against 10, tape 0
                ' against 2. Bolts at 40 is above its 5.
                Assert.Equal("glue;nails;tape", Shown(f.CrystalReportViewer1, "name"))
                Assert.Equal("12;6;0", Shown(f.CrystalReportViewer1, "coun"))
                Assert.Equal("12;10;2", Shown(f.CrystalReportViewer1, "nativ"))
                f.ComboBox2.Text = "north"
                ' Index 2 is the maximum. North's nails (6 of 50) and tape (0 of 9) are both below
                ' it, so nothing is listed.
                f.ComboBox1.SelectedIndex = 2
                f.Button3.PerformClick()
                Assert.Equal("", Shown(f.CrystalReportViewer1, "name"))
                ' Reset so that later tests open the report on the minimum.
                f.ComboBox2.Text = ""
                f.ComboBox1.SelectedIndex = 0
            End Sub)
    End Sub

    <Fact>
    Public Sub TickerViewReportItemsOpenTheLimitsReportWithItsRows()
        Run(Sub()
                Prepare()
                Main.Statistics.Visible = False
                ' vmax opens the limits report on the maximum, where only bolts is listed (40
                ' against its maxcount 30).
                Main.vmax.PerformClick()
                Assert.True(Main.Statistics.Visible)
                Assert.Equal("bolts", Shown(Main.Statistics.CrystalReportViewer1, "name"))
                ' vorder switches to the reorder limit, index 1. Glue (12 of 15), nails (6 of 12)
                ' and tape (0 of 4) are at or below it; bolts (40 of 8) is not.
                Main.vorder.PerformClick()
                Assert.Equal(1, Main.Statistics.ComboBox1.SelectedIndex)
                Assert.Equal("glue;nails;tape", Shown(Main.Statistics.CrystalReportViewer1, "name"))
                ' vmin puts the report back on the minimum for later tests.
                Main.vmin.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub LimitsReportListsWhatTheTickerListsForEachLimit()
        Run(Sub()
                Prepare()
                ' An incoming line with only item and quantity gives tape 9, equal to its
                ' maxcount. refreshbar is then called so the ticker lists are compared on this
                ' data.
                Sql("insert into Inv_Coming (item_id,quant) values ('4',9)")
                Main.refreshbar()
                Dim f = Main.Statistics
                Open(f, Main.Button22)
                ' The ticker panels are listed in the order of ComboBox1's limits: minimum,
                ' reorder, maximum.
                Dim lists() As FlowLayoutPanel = {Main.flomin, Main.floorder, Main.flomax}
                For k As Integer = 0 To 2
                    f.ComboBox1.SelectedIndex = k
                    f.Button3.PerformClick()
                    ' Each ticker entry's text loses its "   **   " marker and is cut at the first
                    ' space to keep the item name. The names are then sorted to match the report's
                    ' order.
                    Dim ticker = lists(k).Controls.Cast(Of Control).Select(Function(c) c.Text.Replace("   **   ", "").Split(" "c)(0)).OrderBy(Function(n) n)
                    Assert.Equal(String.Join(";", ticker), Shown(f.CrystalReportViewer1, "name"))
                Next
                ' Reset so that later tests open the report on the minimum.
                f.ComboBox1.SelectedIndex = 0
            End Sub)
    End Sub

    <Fact>
    Public Sub ReturnsReportFiltersBySupplier()
        Run(Sub()
                Prepare()
                Dim f = Main.returnesreport
                Open(f, Main.Button23)
                Assert.Equal("nails;glue", Shown(f.CrystalReportViewer1, "item_name"))
                ' Of the two returns, only R1 came from acme.
                f.ComboBox3.Text = "acme"
                f.Button3.PerformClick()
                Assert.Equal("R1", Shown(f.CrystalReportViewer1, "In_id"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ReceiversActivityFiltersByReceiver()
        Run(Sub()
                Prepare()
                Dim f = Main.reactive
                Open(f, Main.Button25)
                Assert.Equal("nails;bolts;glue", Shown(f.CrystalReportViewer1, "Item_name"))
                ' sara received only glue, on O2.
                f.ComboBox1.Text = "sara"
                f.Button3.PerformClick()
                Assert.Equal("glue", Shown(f.CrystalReportViewer1, "Item_name"))
            End Sub)
    End Sub

    <Fact>
    Public Sub SuppliersActivityFiltersByWarehouse()
        Run(Sub()
                Prepare()
                Dim f = Main.suppactive
                Open(f, Main.Button26)
                Assert.Equal("nails;bolts;glue", Shown(f.CrystalReportViewer1, "item_name"))
                ' Of the incoming lines, south holds bolts and glue.
                f.ComboBox2.Text = "south"
                f.Button3.PerformClick()
                Assert.Equal("bolts;glue", Shown(f.CrystalReportViewer1, "item_name"))
            End Sub)
    End Sub

    <Fact>
    Public Sub DateFilterTakesBothEndDaysAndOnlyWhenTicked()
        Run(Sub()
                Prepare()
                Dim f = Main.reactive
                Open(f, Main.Button25)
                f.DateTimePicker1.Value = New Date(2026, 3, 5)
                f.DateTimePicker2.Value = New Date(2026, 4, 11)
                ' With CheckBox1 unticked, the dates are ignored and all three outgoing lines are
                ' listed.
                f.Button3.PerformClick()
                Assert.Equal("nails;bolts;glue", Shown(f.CrystalReportViewer1, "Item_name"))
                f.CheckBox1.Checked = True
                ' Ticked, 5 March to 11 April keeps O1's two lines dated 5 March, so the start day
                ' is included. O2 on 12 April is dropped.
                f.Button3.PerformClick()
                Assert.Equal("nails;bolts", Shown(f.CrystalReportViewer1, "Item_name"))
                f.DateTimePicker1.Value = New Date(2026, 3, 6)
                f.DateTimePicker2.Value = New Date(2026, 4, 12)
                ' Moved to 6 March to 12 April, O1 drops out and O2 on the end day 12 April is
                ' kept, so the end day is included too.
                f.Button3.PerformClick()
                Assert.Equal("glue", Shown(f.CrystalReportViewer1, "Item_name"))
                ' Unticked again so that later tests on this window list every date.
                f.CheckBox1.Checked = False
            End Sub)
    End Sub

    <Fact>
    Public Sub PrintingAnOutgoingVoucherNeedsItsReceiver()
        Run(Sub()
                Prepare()
                Dim f = Main.frmoutrepo
                Open(f, Main.Button12)
                ' Both globals are emptied first, so an empty outsand afterwards shows the print
                ' did not run rather than leaving an earlier value in place.
                outsand = "" : pr_name = ""
                f.ComboBox1.Text = "O1"
                f.ComboBox2.Text = ""
                Dim boxes As Integer = 0
                ' A WinForms timer ticks through the message loop a modal box runs. So while
                ' PerformClick waits on a box, this handler counts the box and closes it by
                ' setting its DialogResult.
                Dim t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       For Each m As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If m.GetType().Name.Contains("MessageBox") Then boxes += 1 : m.DialogResult = DialogResult.OK
                                       Next
                                   End Sub
                t.Start()
                f.Button4.PerformClick()
                t.Stop()
                Assert.Equal("", outsand)
                ' Exactly one box is shown for the voucher with no receiver.
                Assert.Equal(1, boxes)
            End Sub)
    End Sub
End Class
