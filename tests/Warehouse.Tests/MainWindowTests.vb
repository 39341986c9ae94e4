Imports Inventory

''' <summary>The main window's own jobs, each through the program's code from its start.</summary>
<Collection("program")>
Public Class MainWindowTests

    ''' <summary>
    ''' Permission column names of Users, in the same order as the flags that Flags returns: add_sup
    ''' pairs with supp_add and del_rtn with rtn_del, thirty entries each, so index k of one names
    ''' index k of the other.
    ''' </summary>
    Private Shared ReadOnly PrivColumns() As String = {"add_sup", "edt_sup", "del_sup", "add_inv", "edt_inv", "del_inv",
        "add_rec", "edt_rec", "del_rec", "add_item", "edt_item", "del_item", "add_in", "edt_in", "del_in",
        "add_unt", "edt_unt", "del_unt", "add_grp", "edt_grp", "del_grp", "add_out", "edt_out", "del_out",
        "add_bad", "edt_bad", "del_bad", "add_rtn", "edt_rtn", "del_rtn"}

    Private Shared Function Flags() As Boolean()
        Return {supp_add, supp_edt, supp_del, inv_add, inv_edt, inv_del, rec_add, rec_edt, rec_del,
            item_add, item_edt, item_del, in_add, in_edt, in_del, unt_add, unt_edt, unt_del,
            grp_add, grp_edt, grp_del, out_add, out_edt, out_del, bad_add, bad_edt, bad_del, rtn_add, rtn_edt, rtn_del}
    End Function

    ''' <summary>
    ''' Joins the texts of the panel's controls with ";" after stripping the "   **   " marker, so
    ''' two labels give "nails (8);bolts (0)" and an empty panel gives an empty string.
    ''' </summary>
    Private Shared Function Shown(ByVal list As FlowLayoutPanel) As String
        Return String.Join(";", list.Controls.Cast(Of Control).Select(Function(c) c.Text.Replace("   **   ", "")))
    End Function

    <Fact>
    Public Sub StartUpShowsLoginWithMainWindowDisabledAndRegistersTheWindows()
        Run(Sub()
                Assert.False(StartEnabled)
                Assert.True(StartLoginShown)
                Assert.True(Main.log.IsDisposed)
                ' Column 17 of allforms pairs frmpro's window handle in row 0 with its caption in
                ' row 1.
                Assert.Equal("نافذة الخصائص", CStr(Main.allforms(1, 17)))
                Assert.True(Main.frmpro.Handle.Equals(Main.allforms(0, 17)))
                Assert.Same(Main, Main.frmgoods.Parent)
                Assert.True(Main.frmpro.ComboBox6.Items.Contains("نافذة المخازن"))
            End Sub)
    End Sub

    <Fact>
    Public Sub LoginWindowEnablesTheMainWindowOnlyForTheRightPassword()
        Run(Sub()
                Main.Enabled = False
                Dim bad = SignIn("admin", "wrong")
                Assert.False(Main.Enabled)
                Assert.False(bad.IsDisposed)
                ' A failed sign-in is logged with code 8, and a successful one with code 1
                ' followed by the user name.
                Assert.StartsWith("8|", LastLog())
                Dim good = SignIn("admin", "admin")
                Assert.True(Main.Enabled)
                Assert.True(Main.Visible)
                Assert.True(good.IsDisposed)
                Assert.Equal("admin", usern)
                Assert.StartsWith("1|admin|", LastLog())
                ' The failed attempt left its login form open, so it is closed here.
                bad.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub UserPanelSwitchesTheSignedInUser()
        Run(Sub()
                SignIn("admin", "admin")
                AddUser("clerk")
                Main.TextBox1.Text = "clerk"
                Main.TextBox2.Text = "nope"
                Main.Button8.PerformClick()
                Assert.StartsWith("8|", LastLog())
                Main.TextBox1.Text = "clerk"
                Main.TextBox2.Text = "pw"
                Main.Button8.PerformClick()
                Assert.Equal("clerk", usern)
                Assert.Equal("clerk", Main.btnusername.Text)
                Assert.StartsWith("1|clerk|", LastLog())
                ' After the switch the user-name box is reset to its prompt text.
                Assert.Equal("اسم المستخدم", Main.TextBox1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub PermissionsEnableOnlyTheGrantedButtons()
        Run(Sub()
                ' keeper holds exactly three rights, so each window below must show one enabled
                ' and one disabled button: frmcustom (suppliers) can add, frmsupp (receivers) can
                ' edit and frmreturns can delete.
                AddUser("keeper", "add_sup", "edt_rec", "del_rtn")
                SignIn("keeper", "pw")
                ' Timer6's tick has to start Timer5, and Timer5's tick applies the rights, so both
                ' are ticked by hand in that order.
                Tick(Main.Timer6)
                Assert.True(Main.Timer5.Enabled)
                Tick(Main.Timer5)
                Assert.True(Main.frmcustom.Button1.Enabled)
                Assert.False(Main.frmcustom.Button2.Enabled)
                Assert.True(Main.frmsupp.Button2.Enabled)
                Assert.False(Main.frmsupp.Button1.Enabled)
                Assert.True(Main.frmreturns.Button5.Enabled)
                Assert.False(Main.frmreturns.Button3.Enabled)
                Assert.False(Main.frmgoods.btnaddinventory.Enabled)
                Assert.False(ok)
            End Sub)
    End Sub

    <Fact>
    Public Sub PermissionFlagsAreReadInPrivColumnOrder()
        Run(Sub()
                ' For each of the 30 columns, a user with only that right signs in, and after
                ' Timer5 exactly flag k must be true; for example k=3 (add_inv) sets inv_add
                ' alone.
                For k As Integer = 0 To PrivColumns.Length - 1
                    AddUser("one", PrivColumns(k))
                    SignIn("one", "pw")
                    Tick(Main.Timer5)
                    Dim f = Flags()
                    For i As Integer = 0 To f.Length - 1
                        Assert.True(f(i) = (i = k), PrivColumns(k) & " set flag " & i)
                    Next
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub SignInLoadsTheUsersColours()
        Run(Sub()
                AddUser("painter")
                ' Only the MediumBlue and Cyan entries of the stored colour lists change, so the
                ' main window's back colour turns Red and frmgoods' fore colour White while frmpro
                ' keeps Black.
                Sql("update Users set sback=replace(sback,'MediumBlue','Red'), sfore=replace(sfore,'Cyan','White') where User_name='painter'")
                SignIn("painter", "pw")
                Assert.Equal("Red", Main.BackColor.Name)
                Assert.Equal("Black", Main.frmpro.BackColor.Name)
                Assert.Equal("White", Main.frmgoods.ForeColor.Name)
            End Sub)
    End Sub

    <Fact>
    Public Sub SignInLoadsTheAlertRefreshPeriodInMinutes()
        Run(Sub()
                AddUser("slow")
                Sql("update Users set BarRef=7 where User_name='slow'")
                SignIn("slow", "pw")
                ' BarRef is in minutes: 7 sets refi and the settings box to 7 and the Refresh
                ' timer to 7 × 60000 = 420000 ms.
                Assert.Equal(7, refi)
                Assert.Equal(7D, Main.frmpro.NumericUpDown1.Value)
                Assert.Equal(7 * 60000, Main.Refresh.Interval)
            End Sub)
    End Sub

    <Fact>
    Public Sub TickerListsItemsAgainstTheirSummedIncoming()
        Run(Sub()
                Sql("delete from items") : Sql("delete from Inv_Coming")
                ' Each item has min 10, max 50 and reorder 12. nails sums 5+3=8, which is under
                ' both 10 and 12, so it goes in the min and reorder lists; bolts has no incoming
                ' rows and counts as 0; glue's 60 passes 50 and goes only to the max list.
                Sql("insert into items (item_id,name,mincount,maxcount,reorder) values ('1','nails',10,50,12),('2','bolts',10,50,12),('3','glue',10,50,12)")
                Sql("insert into Inv_Coming (item_id,quant) values ('1',5),('1',3),('3',60)")
                Tick(Main.Refresh)
                Assert.Equal("nails (8);bolts (0)", Shown(Main.flomin))
                Assert.Equal("nails (8);bolts (0)", Shown(Main.floorder))
                Assert.Equal("glue (60)", Shown(Main.flomax))
            End Sub)
    End Sub

    <Fact>
    Public Sub TickerThresholdsIncludeTheLimitsThemselves()
        Run(Sub()
                Sql("delete from items") : Sql("delete from Inv_Coming")
                ' Limits are inclusive: atmin's 10 equals its minimum and atmax's 50 equals its
                ' maximum, so both are listed. No item reaches its reorder level (10 > 9, 50 > 12,
                ' 13 > 12), so the reorder list is empty.
                Sql("insert into items (item_id,name,mincount,maxcount,reorder) values ('1','atmin',10,50,9),('2','atmax',10,50,12),('3','between',10,50,12)")
                Sql("insert into Inv_Coming (item_id,quant) values ('1',10),('2',50),('3',13)")
                Main.refreshbar()
                Assert.Equal("atmin (10)", Shown(Main.flomin))
                Assert.Equal("", Shown(Main.floorder))
                Assert.Equal("atmax (50)", Shown(Main.flomax))
            End Sub)
    End Sub

    <Fact>
    Public Sub TickerMenuJumpsAndOpensTheLimitsReport()
        Run(Sub()
                SignIn("admin", "admin")
                Main.Statistics.Visible = False
                ' vmin brings up the Statistics panel; lstmax then scrolls floscroll so its left
                ' edge lines up with PictureBox2's.
                Main.vmin.PerformClick()
                Assert.True(Main.Statistics.Visible)
                Main.floscroll.Left = 0
                Main.lstmax.PerformClick()
                Assert.Equal(Main.PictureBox2.Left, Main.floscroll.Left)
                Main.Statistics.Visible = False
            End Sub)
    End Sub

    <Fact>
    Public Sub MessagesPanelListsLoggedOperations()
        Run(Sub()
                SignIn("admin", "admin")
                Dim before As Integer = allmsg
                ' One warning raises allmsg by one, puts its text first in ListView1 and writes a
                ' log line ending in that text.
                warning("checked", msgtype.warning_, "", False, 6, "test")
                Assert.Equal(before + 1, allmsg)
                Assert.Equal("checked", Main.ListView1.Items(0).Text)
                Assert.EndsWith("|checked", LastLog())
                ' Button6 toggles Panel2 between the button's own height and 140 pixels more, and
                ' the button's caption carries the message count.
                Main.Panel2.Height = Main.Button6.Height
                Main.Button6.PerformClick()
                Assert.Equal(140 + Main.Button6.Height, Main.Panel2.Height)
                Main.Button6.PerformClick()
                Assert.Equal(Main.Button6.Height, Main.Panel2.Height)
                Assert.Contains(CStr(allmsg), Main.Button6.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub TemporaryLogoutHidesTheWindowUntilTheTrayLogin()
        Run(Sub()
                SignIn("admin", "admin")
                ' Button7 logs the user out for a while: the window is hidden and disabled, and
                ' the log records code 2 with the user name.
                Main.Button7.PerformClick()
                Assert.False(Main.Visible)
                Assert.False(Main.Enabled)
                Assert.StartsWith("2|admin|", LastLog())
                Main.خروجمؤقتToolStripMenuItem.PerformClick()
                ' The tray item opens a topmost login form, and the right password there brings
                ' the window back.
                Dim f = Application.OpenForms.OfType(Of frmlogin)().Single(Function(x) x.TopMost AndAlso x.Visible)
                f.TextBox1.Text = "admin"
                f.TextBox2.Text = "admin"
                f.Button1.PerformClick()
                Assert.True(Main.Visible)
                Assert.True(Main.Enabled)
                Main.Button7.PerformClick()
                Main.خروجمؤقتToolStripMenuItem.PerformClick()
                ' A second logout and tray click must not add a second visible login form.
                Assert.Single(Application.OpenForms.OfType(Of frmlogin)(), Function(x) x.Visible)
                SignIn("admin", "admin")
                Application.OpenForms.OfType(Of frmlogin)().Single().Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub MaximiseRestoreAndFullScreen()
        Run(Sub()
                SignIn("admin", "admin")
                Main.btnmaxmize.PerformClick()
                Dim a = Main.Bounds
                Main.btnmaxmize.PerformClick()
                Dim b = Main.Bounds
                ' The first click maximises or restores depending on the start state, so both
                ' bounds are accepted in either order. Restored is (20, 20) with 80% of the
                ' screen, e.g. 1536 × 864 on 1920 × 1080; maximised is the working area.
                Assert.Contains(New Rectangle(20, 20, CInt(0.8 * Screen.PrimaryScreen.Bounds.Width), CInt(0.8 * Screen.PrimaryScreen.Bounds.Height)), {a, b})
                Assert.Contains(Screen.GetWorkingArea(New Point(0, 0)), {a, b})
                Main.Button19.PerformClick()
                ' Button19 toggles full screen, so it is clicked again when the first click turned
                ' full screen off.
                If Main.Bounds <> Screen.PrimaryScreen.Bounds Then Main.Button19.PerformClick()
                Assert.Equal(Screen.PrimaryScreen.Bounds, Main.Bounds)
            End Sub)
    End Sub

    <Fact>
    Public Sub MenusDropDownAndToggleTheirWindows()
        Run(Sub()
                SignIn("admin", "admin")
                Main.pnlstorage.Height = 0
                ' btnstorag starts Timer2, which grows pnlstorage step by step to 312 pixels and
                ' then stops itself, ending the loop.
                Main.btnstorag.PerformClick()
                While Main.Timer2.Enabled
                    Tick(Main.Timer2)
                End While
                Assert.Equal(312, Main.pnlstorage.Height)
                Main.frminventory.Visible = False
                Main.Button1.PerformClick()
                Assert.True(Main.frminventory.Visible)
                Main.Button1.PerformClick()
                Assert.False(Main.frminventory.Visible)
                ' btnreports collapses the storage menu at once, and Timer7 then grows floreports
                ' to 470.
                Main.btnreports.PerformClick()
                Assert.Equal(0, Main.pnlstorage.Height)
                While Main.Timer7.Enabled
                    Tick(Main.Timer7)
                End While
                Assert.Equal(470, Main.floreports.Height)
                Main.invreport.Visible = False
                Main.Button18.PerformClick()
                Assert.True(Main.invreport.Visible)
                Main.invreport.Visible = False
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheSplashWithItsCloseButton()
        Run(Sub()
                SignIn("admin", "admin")
                ' Button24 shows the splash screen with its close button visible, and that button
                ' hides the splash again.
                Main.Button24.PerformClick()
                Dim s = Application.OpenForms.OfType(Of splash_screen)().Single()
                Assert.True(s.Visible)
                Assert.True(s.Button1.Visible)
                s.Button1.PerformClick()
                Assert.False(s.Visible)
            End Sub)
    End Sub
End Class
