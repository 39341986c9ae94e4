Imports Inventory

''' <summary>The voucher windows' jobs, each through the windows' own handlers.</summary>
<Collection("program")>
Public Class VoucherTests

    ''' <summary>Signs in as admin, applies the permissions and seeds the master data the lists show.</summary>
    Private Shared Sub Prepare()
        ' Other tests sign in with different users and leave different rows behind in the one
        ' shared database, so each voucher test starts by signing admin in again and reseeding.
        ' The timer's tick is driven directly so its handler runs now, without waiting for the
        ' timer's interval.
        SignIn("admin", "admin")
        Tick(Main.Timer5)
        ' Each Sql call opens its own connection to the program's data file, so these deletes are
        ' visible to the windows at once. The rows inserted below are then the only rows the combo
        ' boxes can list.
        Sql("delete from items") : Sql("delete from Supp_mast") : Sql("delete from Recivers") : Sql("delete from Inventory")
        Sql("delete from units") : Sql("delete from item_groups")
        ' Item 1 has mincount 10 and maxcount 30. The incoming test relies on both limits: 4+3=7
        ' is expected under "nails (7)" in the flomin panel, and 4+30=34 under "nails (34)" in
        ' flomax.
        Sql("insert into items (item_id,name,mincount,maxcount,reorder,unitt,i_type) values ('1','nails',10,30,12,'box','metal'),('2','glue',0,20,0,'tube','chemicals')")
        Sql("insert into Supp_mast (Supp_id,name) values ('S1','acme')")
        Sql("insert into Recivers (Rec_id,name) values ('R1','omar'),('R2','sara')")
        Sql("insert into Inventory (Inv_id,name) values ('W1','north')")
        Sql("insert into units (unt_name) values ('box'),('tube')")
        Sql("insert into item_groups (grp_name) values ('metal'),('chemicals')")
    End Sub

    ''' <summary>Shows a voucher window through its frmmain button (a toggle).</summary>
    Private Shared Sub Open(ByVal f As Form, ByVal toggle As Button)
        ' The frmmain button shows or hides the window. A window left visible by an earlier test
        ' is hidden first, so the click always ends with it shown.
        If f.Visible Then f.Visible = False
        toggle.PerformClick()
        Assert.True(f.Visible)
    End Sub

    ''' <summary>Chooses a list entry by its value, as a user's pick does.</summary>
    Private Shared Sub Pick(ByVal box As ComboBox, ByVal value As String)
        ' Setting SelectedValue from code does not raise SelectionChangeCommitted, which WinForms
        ' raises only for a user's pick. The protected OnSelectionChangeCommitted is therefore
        ' invoked by reflection after the assert confirms the value is in the list.
        box.SelectedValue = value
        Assert.Equal(value, box.SelectedValue)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks a line of a grid.</summary>
    Private Shared Sub ClickRow(ByVal grid As DataGridView, ByVal row As Integer)
        ' Invoking the protected OnCellClick raises the grid's CellClick handlers for column 0 of
        ' that row without any real mouse input.
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(0, row)})
    End Sub

    ''' <summary>Clicks b; any message box it opens is answered with reply. Returns the boxes' captions.</summary>
    Private Shared Function Click(ByVal b As Button, Optional ByVal reply As DialogResult = DialogResult.OK) As String
        ' A message box is modal and runs its own message loop on this same thread. A WinForms
        ' timer started before the click still ticks during PerformClick, and every 100 ms it
        ' records the caption of each open form whose type name contains "MessageBox". Setting
        ' DialogResult then closes that form. When no box opens, the result is "".
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name.Contains("MessageBox") Then
                                       seen.Add(f.Text)
                                       f.DialogResult = reply
                                   End If
                               Next
                           End Sub
        t.Start()
        b.PerformClick()
        t.Stop()
        Return String.Join(";", seen)
    End Function

    ''' <summary>
    ''' The flomin entries carry a "   **   " separator, which is stripped so an entry compares as
    ''' plain text such as "nails (7)".
    ''' </summary>
    Private Shared Function Ticker() As String
        Return String.Join(";", Main.flomin.Controls.Cast(Of Control).Select(Function(c) c.Text.Replace("   **   ", "")))
    End Function

    ''' <summary>
    ''' Column 1 is joined with column 4 for each row; the tests expect these to read as item name
    ''' and quantity, for example "nails=4;nails=3".
    ''' </summary>
    Private Shared Function Lines(ByVal grid As DataGridView) As String
        Return String.Join(";", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & "=" & r.Cells(4).Value))
    End Function

    <Fact>
    Public Sub IncomingVoucherOfTwoLinesFeedsTheTickerAndTheStockReport()
        Run(Sub()
                Prepare()
                Sql("delete from Inv_Coming")
                Dim f = Main.frmincoming
                Open(f, Main.Button3)
                f.TextBox1.Text = "IN-1"
                Pick(f.ComboBox1, "S1")
                Pick(f.ComboBox3, "1")
                Assert.Equal("box", f.ComboBox5.Text)
                Assert.Equal("metal", f.ComboBox4.Text)
                f.TextBox2.Text = "4"
                ' The empty result shows that a valid line is added without opening any message
                ' box.
                Assert.Equal("", Click(f.Button3))
                ' The same item is picked again so the voucher holds two lines for item 1, and the
                ' ticker expects their sum of 7.
                Pick(f.ComboBox3, "1")
                f.TextBox2.Text = "3"
                Click(f.Button3)
                Assert.Equal("nails=4;nails=3", Lines(f.DataGridView1))
                Assert.Contains("nails (7)", Ticker())
                ' No warehouse is picked in this window, yet "north", the only warehouse seeded,
                ' is expected to be copied into the saved line together with the supplier, group
                ' and unit names.
                Assert.Equal("S1acmenorth1nailsmetalbox", Sql("select Sup_id||Sup_name||Inv_name||item_id||item_name||i_type||unitt from Inv_Coming where quant=3"))

                ' Clicking row 1 loads that line's quantity (3) into TextBox2; Button4 then saves
                ' 30 in its place.
                ClickRow(f.DataGridView1, 1)
                Assert.Equal("3", f.TextBox2.Text)
                f.TextBox2.Text = "30"
                Click(f.Button4)
                Assert.Contains("nails (34)", String.Join(";", Main.flomax.Controls.Cast(Of Control).Select(Function(c) c.Text)))

                ' These shared values are cleared before Stock is shown. Its first row, column 5,
                ' must hold 34, that is 4 plus the edited 30.
                inv = "" : itm = "" : recr = False
                Dim report As New Stock
                report.Show()
                Assert.Equal(34, CInt(report.CrystalReportViewer1.Grid.Rows(0).Cells(5).Value))
                report.Close()

                ClickRow(f.DataGridView1, 0)
                ' Row 0 (quantity 4) is picked and the confirmation is answered Yes. Exactly one
                ' box, with this caption, must appear.
                Assert.Equal("حذف", Click(f.Button5, DialogResult.Yes))
                Assert.Equal("nails=30", Lines(f.DataGridView1))
                ' LastLog reads the newest flo row. Code 6 by admin is expected for a line deleted
                ' from IN-1.
                Assert.Equal("6|admin|تم حذف سطر من سند الادخال رقم IN-1", LastLog())
            End Sub)
    End Sub

    <Fact>
    Public Sub OutgoingVoucherIsEnteredEditedDeletedAndPrinted()
        Run(Sub()
                Prepare()
                Sql("delete from Inv_Going")
                Dim f = Main.frmout
                Open(f, Main.Button4)
                f.TextBox1.Text = "OUT-1"
                Pick(f.ComboBox1, "R2")
                Pick(f.ComboBox2, "W1")
                Pick(f.ComboBox3, "2")
                f.TextBox2.Text = "5"
                Click(f.Button1)
                Pick(f.ComboBox3, "1")
                f.TextBox2.Text = "6"
                Click(f.Button1)
                Assert.Equal("glue=5;nails=6", Lines(f.DataGridView1))
                Assert.Equal("R2sara1nailsW1northbox", Sql("select Rec_id||Rec_name||item_id||Item_name||Inv_id||Inv_name||unitt from Inv_Going where quant=6"))

                ' Row 0 (glue 5) becomes 8 through Button6. Row 1 (nails 6) is then removed
                ' through Button9, leaving a single line.
                ClickRow(f.DataGridView1, 0)
                f.TextBox2.Text = "8"
                Click(f.Button6)
                ClickRow(f.DataGridView1, 1)
                Click(f.Button9, DialogResult.Yes)
                Assert.Equal("glue=8", Lines(f.DataGridView1))

                ' Printing is expected to set the shared outsand and pr_name from the voucher and
                ' receiver, and to leave badsand empty.
                Click(f.Button5)
                Assert.Equal("OUT-1|sara|", outsand & "|" & pr_name & "|" & badsand)
                ' Last takes the most recently opened outputsand window, the one this print just
                ' opened.
                Dim sand = Application.OpenForms.OfType(Of outputsand)().Last()
                Dim grid = sand.CrystalReportViewer1.Grid
                Assert.Equal(1, grid.Rows.Count)
                Assert.Equal("glue", grid.Rows(0).Cells("Item_name").Value)
                Assert.Equal(8, CInt(grid.Rows(0).Cells("quant").Value))
                ' Its corner button sizes it to the cursor, also while the main window stands away from the screen's corner.
                Dim whole = Main.Bounds
                ' Main is moved away from the screen's origin. The cursor is placed 300 right and
                ' 200 below the report window's top-left, converted through Main.PointToScreen, so
                ' a size computed in Main's coordinates comes out as 300x200. The mouse events
                ' carry zero coordinates, so only the cursor position can give that size.
                Main.Bounds = New Rectangle(20, 20, 900, 700)
                Cursor.Position = Main.PointToScreen(New Point(sand.Left + 300, sand.Top + 200))
                For Each name In {"OnMouseDown", "OnMouseMove", "OnMouseUp"}
                    GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(sand.Button2, {New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0)})
                Next
                ' Main's bounds are restored before the assert so a failure does not leave other
                ' tests with a moved window.
                Main.Bounds = whole
                Assert.Equal(New Size(300, 200), sand.Size)
                sand.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub DamagedGoodsVoucherIsEnteredEditedDeletedAndPrinted()
        Run(Sub()
                Prepare()
                Sql("delete from inv_bad")
                Dim f = Main.frmbad
                Open(f, Main.Button14)
                f.TextBox1.Text = "BAD-1"
                Pick(f.ComboBox3, "1")
                f.TextBox2.Text = "2"
                Click(f.Button1)
                Pick(f.ComboBox3, "2")
                f.TextBox2.Text = "1"
                Click(f.Button1)
                ' Row 1 (glue 1) becomes 9. Row 0 (nails 2) is then deleted, so only glue 9
                ' reaches the printed report.
                ClickRow(f.DataGridView1, 1)
                f.TextBox2.Text = "9"
                Click(f.Button6)
                Assert.Equal("nails=2;glue=9", Lines(f.DataGridView1))
                ClickRow(f.DataGridView1, 0)
                Click(f.Button9, DialogResult.Yes)

                Click(f.Button5)
                ' Printing from the damaged-goods window is expected to set only badsand, leaving
                ' outsand empty.
                Assert.Equal("|BAD-1", outsand & "|" & badsand)
                Dim sand = Application.OpenForms.OfType(Of outputsand)().Last()
                Dim grid = sand.CrystalReportViewer1.Grid
                Assert.Equal(1, grid.Rows.Count)
                Assert.Equal("glue", grid.Rows(0).Cells("Item_name").Value)
                Assert.Equal(9, CInt(grid.Rows(0).Cells("quant").Value))
                sand.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ReturnVoucherIsEnteredEditedAndDeleted()
        Run(Sub()
                Prepare()
                Sql("delete from Inv_Return")
                Dim f = Main.frmreturns
                Open(f, Main.Button15)
                f.TextBox1.Text = "RT-1"
                ' TextBox4's text is expected to be stored as lbo_num, read back below together
                ' with the supplier's name.
                f.TextBox4.Text = "INV-77"
                Pick(f.ComboBox1, "S1")
                Pick(f.ComboBox3, "2")
                f.TextBox2.Text = "1"
                Click(f.Button3)
                Pick(f.ComboBox3, "1")
                f.TextBox2.Text = "2"
                Click(f.Button3)
                ' Row 0 (glue 1) becomes 4 and row 1 (nails 2) is deleted, so a single Inv_Return
                ' row remains for the concatenated query.
                ClickRow(f.DataGridView1, 0)
                f.TextBox2.Text = "4"
                Click(f.Button4)
                ClickRow(f.DataGridView1, 1)
                Click(f.Button5, DialogResult.Yes)
                Assert.Equal("glue=4", Lines(f.DataGridView1))
                Assert.Equal("INV-77acme", Sql("select lbo_num||Sup_name from Inv_Return"))
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyQuantityOrNoPickedLineIsRefusedWithAMessage()
        Run(Sub()
                Prepare()
                Sql("delete from Inv_Going")
                Dim f = Main.frmout
                Open(f, Main.Button4)
                f.TextBox1.Text = "OUT-2"
                Pick(f.ComboBox3, "1")
                f.TextBox2.Text = ""
                ' Both an empty quantity and non-numeric text must raise the same caption, and
                ' neither may write a row. SQLite's count comes back as a Long, hence 0L.
                Assert.Equal("ملئ الحقول", Click(f.Button1))
                f.TextBox2.Text = "abc"
                Assert.Equal("ملئ الحقول", Click(f.Button1))
                Assert.Equal(0L, Sql("select count(*) from Inv_Going"))
                f.TextBox2.Text = "1"
                Click(f.Button1)
                ' No row has been clicked since the valid add, so editing and deleting must both
                ' be refused with a message. The one saved row stays.
                Assert.Equal("اختيار", Click(f.Button6))
                Assert.Equal("اختيار", Click(f.Button9))
                Assert.Equal(1L, Sql("select count(*) from Inv_Going"))
            End Sub)
    End Sub

    <Fact>
    Public Sub IncomingWindowAppliesTheInPermissionsItself()
        Run(Sub()
                ' This leaves "receiver" signed in; the other tests sign admin back in through
                ' Prepare.
                AddUser("receiver", "add_in")
                SignIn("receiver", "pw")
                ' The window is hidden and shown again, and no timer tick is driven. Enabled
                ' states that match add_in alone therefore have to be set by the incoming window
                ' itself.
                Main.frmincoming.Visible = False
                Main.frmincoming.Visible = True
                Assert.True(Main.frmincoming.Button3.Enabled)
                Assert.False(Main.frmincoming.Button4.Enabled)
                Assert.False(Main.frmincoming.Button5.Enabled)
                Main.frmincoming.Visible = False
            End Sub)
    End Sub
End Class
