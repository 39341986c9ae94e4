Imports Inventory

''' <summary>The master-data windows' jobs, each through the window's own handlers.</summary>
<Collection("program")>
Public Class MasterDataTests

    ''' <summary>Signs in as admin, applies the permissions and empties the master-data tables.</summary>
    Private Shared Sub Prepare()
        ' Signs in first so that the Timer5 tick applies admin's rights to the windows' buttons
        ' before the tables are emptied.
        SignIn("admin", "admin")
        Tick(Main.Timer5)
        ' Every test starts from empty items, Supp_mast, Recivers, Inventory, units and
        ' item_groups; other tables such as Inv_Coming keep their rows.
        For Each t In {"items", "Supp_mast", "Recivers", "Inventory", "units", "item_groups"}
            Sql("delete from " & t)
        Next
    End Sub

    ''' <summary>Shows a window through its frmmain button (a toggle).</summary>
    Private Shared Sub Open(ByVal f As Form, ByVal toggle As Button)
        ' The frmmain button toggles, so a window already visible is hidden first, or the click
        ' would close it.
        If f.Visible Then f.Visible = False
        toggle.PerformClick()
        Assert.True(f.Visible)
    End Sub

    ''' <summary>Clicks b; any message box it opens is answered with reply. Returns the boxes' captions.</summary>
    Private Shared Function Click(ByVal b As Button, Optional ByVal reply As DialogResult = DialogResult.OK) As String
        Dim seen As New List(Of String)
        ' A 100 ms timer polls the open forms while PerformClick runs; a modal message box runs
        ' its own message loop, so the timer still ticks inside it.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Each message-box form is recorded by its caption and closed
                                   ' by setting its DialogResult to reply. An empty return means
                                   ' no box appeared, and several boxes are joined with ";".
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

    ''' <summary>Double-clicks the grid line whose second column (the name) is name.</summary>
    Private Shared Sub PickRow(ByVal grid As DataGridView, ByVal name As String)
        ' Makes the first row whose name matches the current row, then raises the grid's protected
        ' OnDoubleClick by reflection, as a user's double-click would. First throws when no row
        ' has that name.
        grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = name).Cells(0)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
    End Sub

    ''' <summary>The grid's names (second column) in its order.</summary>
    Private Shared Function Names(ByVal grid As DataGridView) As String
        Return String.Join(";", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
    End Function

    <Fact>
    Public Sub WarehousesAddEditDeleteAndList()
        Run(Sub()
                Prepare()
                ' The seeded row appears on opening, so the window loads its list from the table.
                ' The table is then emptied directly, and after the adds only the new rows show.
                Sql("insert into Inventory (Inv_id,name) values ('W9','yard')")
                Dim f = Main.frminventory
                Open(f, Main.Button1)
                Assert.Equal("yard", Names(f.DataGridView1))
                Sql("delete from Inventory")
                f.TextBox1.Text = "W1" : f.TextBox2.Text = "north" : f.TextBox3.Text = "port road"
                Assert.Equal("", Click(f.Button1))
                f.TextBox1.Text = "W2" : f.TextBox2.Text = "south"
                Click(f.Button1)
                Assert.Equal("north;south", Names(f.DataGridView1))
                ' Adding a warehouse writes a log line with code 9 and the user name.
                Assert.StartsWith("9|admin|", LastLog())
                PickRow(f.DataGridView1, "north")
                ' Double-clicking a row loads its fields back into the text boxes, the address
                ' included.
                Assert.Equal("port road", f.TextBox3.Text)
                f.TextBox2.Text = "east" : f.TextBox4.Text = "555"
                Click(f.Button2)
                PickRow(f.DataGridView1, "south")
                ' Delete asks for confirmation under that caption, and answering Yes removes the
                ' row.
                Assert.Equal("حذف", Click(f.Button5, DialogResult.Yes))
                Assert.Equal("east", Names(f.DataGridView1))
                ' The edit kept the code and address and changed the name and phone, giving
                ' W1|east|port road|555.
                Assert.Equal("W1|east|port road|555", Sql("select Inv_id||'|'||name||'|'||Address||'|'||Tel from Inventory"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ItemsAddEditDeleteListAndReachTheTicker()
        Run(Sub()
                Prepare()
                Sql("delete from Inv_Coming")
                Sql("insert into Supp_mast (Supp_id,name) values ('S1','acme')")
                Sql("insert into Inventory (Inv_id,name) values ('W1','north')")
                Sql("insert into units (unt_name) values ('box')")
                Sql("insert into item_groups (grp_name) values ('metal')")
                Sql("insert into items (item_id,name) values ('9','tape')")
                Dim f = Main.frmgoods
                Open(f, Main.Button5)
                Assert.Equal("tape", Names(f.DataGridView1))
                Sql("delete from items")
                f.TextBox1.Text = "1" : f.TextBox2.Text = "nails"
                f.ComboBox1.Text = "acme" : f.ComboBox2.Text = "north" : f.ComboBox3.Text = "box" : f.ComboBox4.Text = "metal"
                f.NumericUpDown2.Value = 10 : f.NumericUpDown3.Value = 50 : f.NumericUpDown4.Value = 12
                Assert.Equal("", Click(f.btnaddinventory))
                f.TextBox1.Text = "2" : f.TextBox2.Text = "glue"
                f.ComboBox1.Text = "acme" : f.ComboBox2.Text = "north"
                Click(f.btnaddinventory)
                ' Rows are listed by name, not in the order added: nails went in before glue.
                Assert.Equal("glue;nails", Names(f.DataGridView1))
                PickRow(f.DataGridView1, "nails")
                Assert.Equal("box", f.ComboBox3.Text)
                f.NumericUpDown2.Value = 3
                Click(f.btneditinventory)
                PickRow(f.DataGridView1, "glue")
                ' glue was added with only a code, name, supplier and warehouse, so unit, group
                ' and limits are optional.
                Click(f.Button7, DialogResult.Yes)
                Assert.Equal("nails", Names(f.DataGridView1))
                ' The stock report and the ticker read these columns.
                Assert.Equal("acme|north|box|metal|3.0|50.0|12.0", Sql("select Supp_id||'|'||Inv_id||'|'||unitt||'|'||i_type||'|'||mincount||'|'||maxcount||'|'||reorder from items"))
                ' 3 incoming against a minimum of 3 and a reorder level of 12 puts nails in both
                ' the min and the reorder lists.
                Sql("insert into Inv_Coming (item_id,quant) values ('1',3)")
                Tick(Main.Refresh)
                Assert.Equal("nails (3)", String.Join(";", Main.flomin.Controls.Cast(Of Control).Select(Function(c) c.Text.Replace("   **   ", ""))))
                Assert.Equal("nails (3)", String.Join(";", Main.floorder.Controls.Cast(Of Control).Select(Function(c) c.Text.Replace("   **   ", ""))))
            End Sub)
    End Sub

    <Fact>
    Public Sub SuppliersAddEditDeleteAndList()
        Run(Sub()
                Prepare()
                Sql("insert into Supp_mast (Supp_id,name) values ('S9','zeta')")
                Dim f = Main.frmcustom
                ' The supplier window is frmcustom, opened by btnsupp; as the final query reads,
                ' TextBox6 is the fax and TextBox7 the nationality.
                Open(f, Main.btnsupp)
                Assert.Equal("zeta", Names(f.DataGridView1))
                Sql("delete from Supp_mast")
                f.TextBox1.Text = "S1" : f.TextBox2.Text = "acme" : f.TextBox6.Text = "123"
                Click(f.Button1)
                f.TextBox1.Text = "S2" : f.TextBox2.Text = "bolt"
                Click(f.Button1)
                Assert.Equal("acme;bolt", Names(f.DataGridView1))
                PickRow(f.DataGridView1, "acme")
                f.TextBox7.Text = "Egyptian"
                Click(f.Button2)
                PickRow(f.DataGridView1, "bolt")
                Click(f.Button5, DialogResult.Yes)
                Assert.Equal("acme", Names(f.DataGridView1))
                Assert.Equal("S1|acme|123|Egyptian", Sql("select Supp_id||'|'||name||'|'||Fax||'|'||Nationality from Supp_mast"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ReceiversAddEditDeleteAndList()
        Run(Sub()
                Prepare()
                Sql("insert into Recivers (Rec_id,name) values ('R9','zaid')")
                Dim f = Main.frmsupp
                ' The receiver window is frmsupp, opened by btncust.
                Open(f, Main.btncust)
                Assert.Equal("zaid", Names(f.DataGridView1))
                Sql("delete from Recivers")
                f.TextBox1.Text = "R1" : f.TextBox2.Text = "omar" : f.TextBox5.Text = "900"
                Click(f.Button1)
                f.TextBox1.Text = "R2" : f.TextBox2.Text = "sara"
                Click(f.Button1)
                Assert.Equal("omar;sara", Names(f.DataGridView1))
                PickRow(f.DataGridView1, "sara")
                ' An edit may change the row's code as well: sara moves from R2 to R3.
                f.TextBox1.Text = "R3" : f.TextBox4.Text = "0100"
                Click(f.Button2)
                PickRow(f.DataGridView1, "omar")
                Click(f.Button5, DialogResult.Yes)
                Assert.Equal("sara", Names(f.DataGridView1))
                Assert.Equal("R3|sara|0100", Sql("select Rec_id||'|'||name||'|'||Mobile from Recivers"))
            End Sub)
    End Sub

    <Fact>
    Public Sub UnitsAddEditDeleteAndList()
        Run(Sub()
                Prepare()
                Sql("insert into units (unt_name) values ('tin')")
                Dim f = Main.frmunits
                Open(f, Main.Button2)
                Assert.Equal("tin", Names(f.DataGridView1))
                Sql("delete from units")
                f.TextBox1.Text = "box" : Click(f.Button1)
                f.TextBox1.Text = "bag" : Click(f.Button1)
                ' Units are listed by name, though box was added before bag.
                Assert.Equal("bag;box", Names(f.DataGridView1))
                PickRow(f.DataGridView1, "box")
                f.TextBox1.Text = "carton" : Click(f.Button2)
                PickRow(f.DataGridView1, "bag")
                Click(f.Button5, DialogResult.Yes)
                Assert.Equal("carton", Names(f.DataGridView1))
                Assert.Equal("carton", Sql("select group_concat(unt_name) from units"))
            End Sub)
    End Sub

    <Fact>
    Public Sub GroupsAddEditDeleteAndList()
        Run(Sub()
                Prepare()
                Sql("insert into item_groups (grp_name) values ('wood')")
                Dim f = Main.frmchild
                ' Groups live in frmchild, opened by Button10.
                Open(f, Main.Button10)
                Assert.Equal("wood", Names(f.DataGridView1))
                Sql("delete from item_groups")
                f.TextBox1.Text = "metal" : Click(f.Button1)
                f.TextBox1.Text = "paper" : Click(f.Button1)
                Assert.Equal("metal;paper", Names(f.DataGridView1))
                PickRow(f.DataGridView1, "paper")
                f.TextBox1.Text = "glass" : Click(f.Button2)
                PickRow(f.DataGridView1, "metal")
                Click(f.Button5, DialogResult.Yes)
                Assert.Equal("glass", Names(f.DataGridView1))
                Assert.Equal("glass", Sql("select group_concat(grp_name) from item_groups"))
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyRequiredFieldsAreRefusedWithAMessage()
        Run(Sub()
                Prepare()
                Sql("insert into Supp_mast (Supp_id,name) values ('S1','acme')")
                Dim g = Main.frmgoods
                Open(g, Main.Button5)
                g.TextBox1.Text = "1" : g.TextBox2.Text = "nails"
                ' Required fields are checked one at a time, supplier before warehouse, and each
                ' refusal shows its own caption.
                Assert.Equal("المورد", Click(g.btnaddinventory))
                g.ComboBox1.Text = "acme"
                Assert.Equal("المخزن", Click(g.btnaddinventory))
                Dim c = Main.frmcustom
                Open(c, Main.btnsupp)
                ' A name of one space counts as empty.
                c.TextBox1.Text = "S2" : c.TextBox2.Text = " "
                Assert.Equal("اسم المورد", Click(c.Button1))
                Dim u = Main.frmunits
                Open(u, Main.Button2)
                u.TextBox1.Text = ""
                Assert.Equal("اسم الوحدة", Click(u.Button1))
                ' Counts come back as Int64. The one supplier is the seeded row, so no refused add
                ' wrote anything.
                Assert.Equal(0L, Sql("select count(*) from items"))
                Assert.Equal(1L, Sql("select count(*) from Supp_mast"))
                Assert.Equal(0L, Sql("select count(*) from units"))
            End Sub)
    End Sub

    <Fact>
    Public Sub TakenCodesAndUnpickedRowsAreRefused()
        Run(Sub()
                Prepare()
                Dim r = Main.frmsupp
                Open(r, Main.btncust)
                r.TextBox1.Text = "R1" : r.TextBox2.Text = "omar" : Click(r.Button1)
                r.TextBox1.Text = "R1" : r.TextBox2.Text = "sara"
                ' A taken code is refused on add, and edit and delete with no row picked are both
                ' refused under the same caption.
                Assert.Equal("كود موجود", Click(r.Button1))
                Assert.Equal("المستلمين", Click(r.Button2))
                Assert.Equal("المستلمين", Click(r.Button5, DialogResult.Yes))
                r.TextBox1.Text = "R2" : r.TextBox2.Text = "sara" : Click(r.Button1)
                PickRow(r.DataGridView1, "sara")
                r.TextBox1.Text = "R1"
                ' Editing sara's code to the taken R1 is refused too.
                Assert.Equal("كود موجود", Click(r.Button2))
                PickRow(r.DataGridView1, "sara")
                ' Answering No to the delete prompt leaves both rows.
                Assert.Equal("حذف", Click(r.Button5, DialogResult.No))
                Assert.Equal("omar;sara", Names(r.DataGridView1))
                Dim u = Main.frmunits
                Open(u, Main.Button2)
                u.TextBox1.Text = "box" : Click(u.Button1)
                u.TextBox1.Text = "box"
                ' A unit name already present is refused, leaving one row.
                Assert.Equal("وحدة موجودة", Click(u.Button1))
                Assert.Equal(1L, Sql("select count(*) from units"))
            End Sub)
    End Sub

    <Fact>
    Public Sub WarehouseButtonsFollowTheUsersInvPermissions()
        Run(Sub()
                AddUser("storeman", "add_inv", "del_unt")
                SignIn("storeman", "pw")
                Tick(Main.Timer5)
                Dim f = Main.frminventory
                Open(f, Main.Button1)
                ' storeman holds only add_inv and del_unt, so the warehouse window enables just
                ' add and the units window just delete.
                Assert.True(f.Button1.Enabled)
                Assert.False(f.Button2.Enabled)
                Assert.False(f.Button5.Enabled)
                Assert.False(Main.frmunits.Button1.Enabled)
                Assert.True(Main.frmunits.Button5.Enabled)
                ' After admin signs in, the next Timer5 tick enables the buttons again, so the
                ' rights are reapplied at each sign-in rather than kept from the last user.
                SignIn("admin", "admin")
                Tick(Main.Timer5)
                Open(f, Main.Button1)
                Assert.True(f.Button2.Enabled)
                Assert.True(f.Button5.Enabled)
            End Sub)
    End Sub
End Class
