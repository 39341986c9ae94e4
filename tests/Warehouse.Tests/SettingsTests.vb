Imports Inventory

''' <summary>The settings window's jobs, each through frmpro's own handlers.</summary>
<Collection("program")>
Public Class SettingsTests

    ''' <summary>
    ''' The thirty Priv columns in the order of lstall's labels: add, edit and delete for each of
    ''' ten kinds of record. The save test below checks label i against column i.
    ''' </summary>
    Private Shared ReadOnly PrivColumns() As String = {"add_sup", "edt_sup", "del_sup", "add_inv", "edt_inv", "del_inv",
        "add_rec", "edt_rec", "del_rec", "add_item", "edt_item", "del_item", "add_in", "edt_in", "del_in",
        "add_unt", "edt_unt", "del_unt", "add_grp", "edt_grp", "del_grp", "add_out", "edt_out", "del_out",
        "add_bad", "edt_bad", "del_bad", "add_rtn", "edt_rtn", "del_rtn"}

    ''' <summary>
    ''' Signs in as admin, shows the settings window through its frmmain button and picks a tab:
    ''' 0 users, 1 general, 2 permissions, 3 colours, 4 operations log.
    ''' </summary>
    Private Shared Function Open(ByVal tab As Integer) As frmpro
        SignIn("admin", "admin")
        Dim p = Main.frmpro
        ' Hidden first so that the toggle button's click always shows the window.
        If p.Visible Then p.Visible = False
        Main.btnpro.PerformClick()
        Assert.True(p.Visible)
        p.TabControl1.SelectedIndex = tab
        Pump(50)
        Return p
    End Function

    ''' <summary>Runs act; each message box or dialog it opens is answered with reply. Returns their captions.</summary>
    Private Shared Function Answer(ByVal act As Action, Optional ByVal reply As DialogResult = DialogResult.OK) As String
        ' Captions are kept in the order seen, so the result is an empty string when act opens
        ' nothing.
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        ' Every 100 ms, while a box or dialog runs its own modal loop inside act, each visible
        ' modal form is recorded and answered. Setting DialogResult on a modal form closes it and
        ' hands that result to the code that showed it.
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal AndAlso f.Visible Then
                                       seen.Add(f.Text)
                                       f.DialogResult = reply
                                   End If
                               Next
                           End Sub
        t.Start()
        act()
        t.Stop()
        Return String.Join(";", seen)
    End Function

    Private Shared Sub Raise(ByVal c As Control, ByVal name As String)
        ' OnDoubleClick and OnLeave are protected, so they are found by reflection on Control and
        ' invoked on c. The call reaches any override and raises the event to the form's handlers,
        ' as a real double-click or leave would.
        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Fills the new-user boxes and clicks Add; returns the captions of the boxes it showed.</summary>
    Private Shared Function AddThroughForm(ByVal p As frmpro, ByVal name As String, ByVal pw As String, ByVal again As String) As String
        ' Picking a user locks the name box, so it is unlocked here to let a new name be typed.
        p.TextBox3.Enabled = True
        ' TextBox4 is the password and TextBox5 its confirmation; the new user gets the type
        ' مستخدم.
        p.TextBox3.Text = name : p.TextBox4.Text = pw : p.TextBox5.Text = again : p.ComboBox1.Text = "مستخدم"
        Return Answer(Sub() p.Button8.PerformClick())
    End Function

    ''' <summary>Double-clicks the users grid on the line of name.</summary>
    Private Shared Sub Pick(ByVal p As frmpro, ByVal name As String)
        ' First throws if the name has no line. The double-click handler works on the line of the
        ' current cell, which is why the cell is set first.
        p.DataGridView2.CurrentCell = p.DataGridView2.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = name).Cells(0)
        Raise(p.DataGridView2, "OnDoubleClick")
    End Sub

    Private Shared Function Items(ByVal l As ListBox) As String
        Return String.Join(";", l.Items.Cast(Of Object))
    End Function

    Private Shared Function LogRows(ByVal p As frmpro) As Integer
        ' The log grid is bound to a DataSet, and its "flo" table holds the rows currently shown.
        Return CType(p.DataGridView3.DataSource, DataSet).Tables("flo").Rows.Count
    End Function

    <Fact>
    Public Sub ShowingTheWindowListsTheUsers()
        Run(Sub()
                AddUser("lister")
                ' Unbound, as the grid is when the window is first shown.
                Main.frmpro.DataGridView2.DataSource = Nothing
                Dim p = Open(0)
                ' The user boxes of the permissions and log tabs are filled when the window is
                ' shown, and so is the grid.
                Assert.Contains("lister", p.ComboBox3.Items.Cast(Of Object).Select(Function(o) CStr(o)))
                Assert.Contains("lister", p.ComboBox8.Items.Cast(Of Object).Select(Function(o) CStr(o)))
                Assert.Contains(p.DataGridView2.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(0).Value) = "lister")
            End Sub)
    End Sub

    <Fact>
    Public Sub AddUserWritesTheUserHisPrivRowAndTheLog()
        Run(Sub()
                ' Both tables are cleared of salma so the add is not refused as a taken name.
                Sql("delete from Users where User_name='salma'") : Sql("delete from Priv where UserName='salma'")
                Dim p = Open(0)
                ' No box means the add went through.
                Assert.Equal("", AddThroughForm(p, "salma", "s1", "s1"))
                ' The new user gets 5 in BarRef, the refresh period in minutes that the refresh
                ' test below stores.
                Assert.Equal("s1|مستخدم|5", Sql("select p_password||'|'||U_type||'|'||BarRef from Users where User_name='salma'"))
                ' add_sup and del_rtn are the first and last permission columns; neither is
                ' granted to a new user.
                Assert.Equal(0L, Sql("select count(*) from Priv where UserName='salma' and (add_sup or del_rtn)"))
                Assert.Equal(1L, Sql("select count(*) from Priv where UserName='salma'"))
                Assert.StartsWith("4|admin|", LastLog())
                Assert.Contains("salma", p.ComboBox3.Items.Cast(Of Object).Select(Function(o) CStr(o)))
                ' The name box is emptied after a successful add.
                Assert.Equal("", p.TextBox3.Text)
                ' SignIn returns the sign-in window, which is disposed when the sign-in succeeds;
                ' usern then holds the signed-in name.
                Dim f = SignIn("salma", "s1")
                Assert.True(f.IsDisposed)
                Assert.Equal("salma", usern)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddUserRefusesAnEmptyOrUnconfirmedPasswordAndATakenName()
        Run(Sub()
                Dim p = Open(0)
                Dim users = Sql("select count(*) from Users")
                ' Each refusal shows one box, whose caption is compared.
                Assert.Equal("كلمة السر", AddThroughForm(p, "nopass", "", ""))
                Assert.Equal("غير متطابق", AddThroughForm(p, "nopass", "a", "b"))
                ' A mismatch also empties the password box.
                Assert.Equal("", p.TextBox4.Text)
                Assert.Equal("مستخدم موجود", AddThroughForm(p, "admin", "x", "x"))
                ' None of the three refused adds wrote a user or a second Priv row for admin.
                Assert.Equal(users, Sql("select count(*) from Users"))
                Assert.Equal(1L, Sql("select count(*) from Priv where UserName='admin'"))
            End Sub)
    End Sub

    <Fact>
    Public Sub PickFromTheGridThenEditPasswordAndType()
        Run(Sub()
                AddUser("picked")
                Dim p = Open(0)
                ' Double-clicking the line loads the user into the form: name and type are filled,
                ' edit (Button17) and delete (Button16) are enabled, and the name is locked.
                Pick(p, "picked")
                Assert.Equal("picked", p.TextBox3.Text)
                Assert.Equal("مدير", p.ComboBox1.Text)
                Assert.True(p.Button17.Enabled And p.Button16.Enabled)
                Assert.False(p.TextBox3.Enabled)
                p.TextBox4.Text = "new" : p.TextBox5.Text = "new" : p.ComboBox1.Text = "مستخدم"
                ' An edit with matching passwords shows no box and writes both the password and
                ' the type.
                Assert.Equal("", Answer(Sub() p.Button17.PerformClick()))
                Assert.Equal("new|مستخدم", Sql("select p_password||'|'||U_type from Users where User_name='picked'"))
                Assert.StartsWith("5|admin|", LastLog())
                ' After saving, edit is disabled and the name box is unlocked again, ready for a
                ' new user.
                Assert.False(p.Button17.Enabled)
                Assert.True(p.TextBox3.Enabled)
                ' The old password pw, which other tests sign in with after AddUser, is refused.
                ' The sign-in window stays open and is closed by hand.
                Dim refused = SignIn("picked", "pw")
                Assert.False(refused.IsDisposed)
                refused.Close()
                Assert.True(SignIn("picked", "new").IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteUserTakesHisPermissionsWithHim()
        Run(Sub()
                AddUser("gone", "add_sup")
                Dim p = Open(0)
                ' Sorted by name, the line picked is still the user deleted.
                p.DataGridView2.Sort(p.DataGridView2.Columns(0), ComponentModel.ListSortDirection.Descending)
                Pick(p, "gone")
                ' Deleting asks in a box captioned حذف, and Yes removes the user.
                Assert.Equal("حذف", Answer(Sub() p.Button16.PerformClick(), DialogResult.Yes))
                Assert.Equal(0L, Sql("select count(*) from Users where User_name='gone'"))
                ' The Priv row goes with the user, so no permission survives under the name.
                Assert.Equal(0L, Sql("select count(*) from Priv where UserName='gone'"))
                Assert.StartsWith("6|admin|", LastLog())
                Assert.DoesNotContain("gone", p.ComboBox3.Items.Cast(Of Object).Select(Function(o) CStr(o)))
                ' The same name added again starts without permissions.
                AddThroughForm(p, "gone", "g", "g")
                ' Because the old Priv row was deleted, the new row has add_sup off.
                Assert.False(CBool(Sql("select add_sup from Priv where UserName='gone'")))
            End Sub)
    End Sub

    <Fact>
    Public Sub PermissionListShowsAndEdits()
        Run(Sub()
                AddUser("lists", "add_sup", "del_rtn")
                Dim p = Open(2)
                ' Selecting a user fills lstsome with the labels of his granted columns, in
                ' lstall's order.
                p.ComboBox3.SelectedItem = "lists"
                Assert.Equal("اضافة مورد;حذف سند مرتجع", Items(p.lstsome))
                p.lstall.ClearSelected()
                ' Labels 1 and 0 are selected. Button6 appends the selected ones not yet listed,
                ' so only label 1 (تعديل مورد) is added, at the end.
                p.lstall.SetSelected(1, True) : p.lstall.SetSelected(0, True)
                p.Button6.PerformClick()
                Assert.Equal("اضافة مورد;حذف سند مرتجع;تعديل مورد", Items(p.lstsome))
                p.lstsome.SelectedIndex = 0
                ' Button7 removes the selected label.
                p.Button7.PerformClick()
                Assert.Equal("حذف سند مرتجع;تعديل مورد", Items(p.lstsome))
                ' Button20 grants every label after a Yes.
                Answer(Sub() p.Button20.PerformClick(), DialogResult.Yes)
                Assert.Equal(Items(p.lstall), Items(p.lstsome))
                ' Button21 clears the list only after Yes; No leaves all 30.
                Answer(Sub() p.Button21.PerformClick(), DialogResult.No)
                Assert.Equal(30, p.lstsome.Items.Count)
                Answer(Sub() p.Button21.PerformClick(), DialogResult.Yes)
                Assert.Equal(0, p.lstsome.Items.Count)
                ' The list is not saved until Button14, so add_sup is still granted in the
                ' database.
                Assert.True(CBool(Sql("select add_sup from Priv where UserName='lists'")))
            End Sub)
    End Sub

    <Fact>
    Public Sub PermissionsAreSavedAndShownInPrivColumnOrder()
        Run(Sub()
                AddUser("order")
                Dim p = Open(2)
                ' Five saves; label i is granted in save b when bit b of i+1 is set, so a label written
                ' to or read from another column shows up in at least one save.
                For b As Integer = 0 To 4
                    p.ComboBox3.SelectedItem = "order"
                    p.lstsome.Items.Clear()
                    For i As Integer = 0 To 29
                        ' For example, label 0 (1 = 00001) is granted only in save 0, and label 29
                        ' (30 = 11110) in saves 1 to 4. The codes 1 to 30 are distinct and
                        ' nonzero, so each label has its own on/off pattern.
                        If ((i + 1) >> b And 1) = 1 Then p.lstsome.Items.Add(p.lstall.Items(i))
                    Next
                    Dim want = Items(p.lstsome)
                    ' Button14 writes the list to the user's Priv row.
                    p.Button14.PerformClick()
                    For i As Integer = 0 To 29
                        Assert.Equal(((i + 1) >> b And 1) = 1, CBool(Sql("select " & PrivColumns(i) & " from Priv where UserName='order'")))
                    Next
                    p.lstsome.Items.Clear()
                    ' Clearing the selection before reselecting makes the selection change again.
                    ' The list is then reloaded from the saved row and must match what was saved.
                    p.ComboBox3.SelectedIndex = -1
                    p.ComboBox3.SelectedItem = "order"
                    Assert.Equal(want, Items(p.lstsome))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub SavedPermissionsAreAppliedToTheButtonsAtSignIn()
        Run(Sub()
                AddUser("two", "del_bad")
                Dim p = Open(2)
                p.ComboBox3.SelectedItem = "two"
                ' The list is cleared with Yes, dropping del_bad. Labels 0 and 22 (add_sup and
                ' edt_out) are then added and saved.
                Answer(Sub() p.Button21.PerformClick(), DialogResult.Yes)
                p.lstall.ClearSelected()
                p.lstall.SetSelected(0, True) : p.lstall.SetSelected(22, True)
                p.Button6.PerformClick()
                p.Button14.PerformClick()
                Assert.True(ok)
                SignIn("two", "pw")
                Tick(Main.Timer6)
                Tick(Main.Timer5)
                Assert.False(ok)
                ' With only add_sup and edt_out saved, frmcustom keeps Button1 and loses Button2
                ' and Button5, and frmout keeps Button6 only. frmbad's Button9 is off because
                ' del_bad was dropped.
                Assert.True(Main.frmcustom.Button1.Enabled)
                Assert.False(Main.frmcustom.Button2.Enabled Or Main.frmcustom.Button5.Enabled)
                Assert.True(Main.frmout.Button6.Enabled)
                Assert.False(Main.frmout.Button1.Enabled Or Main.frmout.Button9.Enabled)
                Assert.False(Main.frmbad.Button9.Enabled)
                Assert.False(Main.frmgoods.btnaddinventory.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub RecolourOneWindowAndTheDefaultScheme()
        Run(Sub()
                Dim p = Open(3)
                ' Item 16 of ComboBox6 is frminventory, and each colour chosen is applied to it at
                ' once.
                p.ComboBox6.SelectedIndex = 16
                p.Combocolor1.SelectedItem = Color.Red
                p.Combocolor2.SelectedItem = Color.White
                Assert.Equal(Color.Red.ToArgb(), Main.frminventory.BackColor.ToArgb())
                Assert.Equal(Color.White.ToArgb(), Main.frminventory.ForeColor.ToArgb())
                Main.frminventory.Visible = False
                ' Button22 shows the window being coloured.
                p.Button22.PerformClick()
                Assert.True(Main.frminventory.Visible)
                ' Button15 restores the default scheme, whose colours are checked below.
                p.Button15.PerformClick()
                Assert.Equal("MediumBlue", Main.BackColor.Name)
                Assert.Equal("Yellow", Main.ForeColor.Name)
                Assert.Equal("Black", Main.frminventory.BackColor.Name)
                Assert.Equal("Cyan", Main.frmpro.ForeColor.Name)
                ' The highlighted colour's name is written in white, also while the list has the focus.
                Using b As New Bitmap(200, 20), g = Graphics.FromImage(b)
                    ' OnDrawItem is protected, so it is invoked by reflection to draw item 0,
                    ' selected and focused, into the bitmap.
                    GetType(ComboBox).GetMethod("OnDrawItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p.Combocolor1,
                        {New DrawItemEventArgs(g, p.Combocolor1.Font, New Rectangle(0, 0, 200, 20), 0, DrawItemState.Selected Or DrawItemState.Focus)})
                    ' The sum of R, G and B for each pixel in the text area, where white sums to
                    ' 765. One pixel above 700 is near-white text, and no pixel may sum to 300 or
                    ' less.
                    Dim text = From x In Enumerable.Range(25, 170) From y In Enumerable.Range(2, 16) Let c = b.GetPixel(x, y) Select CInt(c.R) + c.G + c.B
                    Assert.True(text.Max() > 700)
                    Assert.True(text.Min() > 300)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub SavedSchemeComesBackOnLoadAndAtSignIn()
        Run(Sub()
                AddUser("painter")
                SignIn("painter", "pw")
                Dim p = Main.frmpro
                Main.btnpro.PerformClick()
                ' btnpro toggles, so a second click is needed if the first one hid an already
                ' visible window.
                If Not p.Visible Then Main.btnpro.PerformClick()
                p.TabControl1.SelectedIndex = 3
                ' Window 16 gets a red back and a ControlText fore, and window 13 a ControlDark
                ' back. Button19 then saves the scheme to the user.
                p.ComboBox6.SelectedIndex = 16
                p.Combocolor1.SelectedItem = Color.Red
                p.Combocolor2.SelectedItem = Color.FromKnownColor(KnownColor.ControlText)
                p.ComboBox6.SelectedIndex = 13
                p.Combocolor1.SelectedItem = Color.FromKnownColor(KnownColor.ControlDark)
                p.Button19.PerformClick()
                ' sback holds one colour name per ComboBox6 index, joined by "$", so field 16 is
                ' frminventory's.
                Dim back = CStr(Sql("select sback from Users where User_name='painter'")).Split("$"c)
                Assert.Equal("Red", back(16))
                Assert.Equal("ControlDark", back(13))
                Assert.Equal("ControlText", CStr(Sql("select sfore from Users where User_name='painter'")).Split("$"c)(16))
                ' Button15 resets to the default. Button18 then loads the saved scheme back: red
                ' for window 16 and ControlDark for frmsupp, window 13.
                p.Button15.PerformClick()
                p.Button18.PerformClick()
                Assert.Equal(Color.Red.ToArgb(), Main.frminventory.BackColor.ToArgb())
                Assert.Equal(SystemColors.ControlDark.ToArgb(), Main.frmsupp.BackColor.ToArgb())
                ' Signing in applies the signing user's scheme: the default for admin, the saved
                ' one for painter.
                SignIn("admin", "admin")
                Assert.Equal("Black", Main.frminventory.BackColor.Name)
                SignIn("painter", "pw")
                Assert.Equal("Red", Main.frminventory.BackColor.Name)
                Assert.Equal("ControlText", Main.frminventory.ForeColor.Name)
            End Sub)
    End Sub

    <Fact>
    Public Sub SoundsOnAndOff()
        Run(Sub()
                Dim p = Open(1)
                ' CheckBox1 turns the global play flag on and off.
                p.CheckBox1.Checked = True
                Assert.True(play)
                p.TextBox3.Text = "typing"
                p.CheckBox1.Checked = False
                Assert.False(play)
            End Sub)
    End Sub

    <Fact>
    Public Sub RefreshPeriodIsStoredAndKeptInMinutes()
        Run(Sub()
                AddUser("timer")
                SignIn("timer", "pw")
                Dim p = Main.frmpro
                ' The period is saved when the box is left, so OnLeave is raised by hand.
                p.NumericUpDown1.Value = 3
                Raise(p.NumericUpDown1, "OnLeave")
                Assert.Equal(3L, Sql("select BarRef from Users where User_name='timer'"))
                Assert.Equal(3, refi)
                ' refi minutes times 60000 gives the interval in milliseconds: 3 minutes is 180000
                ' ms.
                Assert.Equal(3 * 60000, Main.Refresh.Interval)
                ' refresht keeps the same 3-minute interval.
                Main.refresht()
                Assert.Equal(3 * 60000, Main.Refresh.Interval)
            End Sub)
    End Sub

    <Fact>
    Public Sub TickerSpeedMovesTheTickerThatManyPixels()
        Run(Sub()
                Dim p = Open(1)
                ' With speed 9, one tick of Timer4 moves the ticker from 0 to 9.
                p.NumericUpDown2.Value = 9
                Main.floscroll.Left = 0
                Tick(Main.Timer4)
                Assert.Equal(9, Main.floscroll.Left)
            End Sub)
    End Sub

    <Fact>
    Public Sub LogByDateAndUserAndToday()
        Run(Sub()
                Sql("delete from flo")
                ' Four rows: ali twice on 2 March, huda once on 2 March, and ali once on 5 March.
                Sql("insert into flo (user_name,msg_tpe,ddate,ttime,fname,descr) values ('ali',4,'2026-03-02 00:00:00','10:00:00','f','x'),('ali',5,'2026-03-02 00:00:00','10:01:00','f','x'),('huda',1,'2026-03-02 00:00:00','11:00:00','f','x'),('ali',1,'2026-03-05 00:00:00','09:00:00','f','x')")
                Dim p = Open(4)
                ' Three dates are offered: the two seeded ones and today, when admin has rows as
                ' asserted below.
                Assert.Equal(3, p.ComboBox7.Items.Count)
                p.ComboBox8.SelectedItem = Nothing
                p.ComboBox8.Text = "ali"
                ' Choosing a date lists the typed user's rows on that date. Index 0 is 2 March,
                ' where ali has two.
                p.ComboBox7.SelectedIndex = 0
                Assert.Equal(2, LogRows(p))
                Assert.Equal("ali", CStr(CType(p.DataGridView3.DataSource, DataSet).Tables("flo").Rows(0)(0)))
                p.ComboBox8.Text = "huda"
                ' huda has no row on index 1, 5 March.
                p.ComboBox7.SelectedIndex = 1
                Assert.Equal(0, LogRows(p))
                p.ComboBox8.Text = ""
                ' With no user typed, Button23 lists today's rows, as many as admin has today.
                p.Button23.PerformClick()
                Assert.Equal(CLng(Sql("select count(*) from flo where user_name='admin' and ddate=@p0", Now.Date.ToString("yyyy-MM-dd 00:00:00"))), LogRows(p))
                Assert.True(LogRows(p) > 0)
                ' A date typed that cannot be read is reported in a box, not thrown.
                p.ComboBox7.Text = "x"
                Answer(Sub() p.ComboBox8.SelectedIndex = 0)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteTodaysThenAllOperations()
        Run(Sub()
                Sql("delete from flo")
                Sql("insert into flo (user_name,msg_tpe,ddate,ttime,fname,descr) values ('ali',4,'2026-03-02 00:00:00','10:00:00','f','x')")
                Dim p = Open(4)
                ' No keeps today's rows.
                Answer(Sub() p.Button13.PerformClick(), DialogResult.No)
                Assert.True(CLng(Sql("select count(*) from flo where ddate=@p0", Now.Date.ToString("yyyy-MM-dd 00:00:00"))) > 0)
                ' Yes deletes today's rows. The deletion is itself logged, which leaves exactly
                ' one row today, while the 2 March row stays.
                Assert.Equal("حذف", Answer(Sub() p.Button13.PerformClick(), DialogResult.Yes))
                Assert.StartsWith("6|admin|", LastLog())
                Assert.Equal(1L, Sql("select count(*) from flo where ddate=@p0", Now.Date.ToString("yyyy-MM-dd 00:00:00")))
                Assert.Equal(1L, Sql("select count(*) from flo where ddate='2026-03-02 00:00:00'"))
                ' Deleting all operations still leaves one row, the log of that deletion.
                Answer(Sub() p.Button12.PerformClick(), DialogResult.Yes)
                Assert.Equal(1L, Sql("select count(*) from flo"))
                Assert.StartsWith("6|admin|", LastLog())
            End Sub)
    End Sub

    <Fact>
    Public Sub DatabaseFolderAndPicturePickers()
        Run(Sub()
                Dim p = Open(1)
                p.TextBox1.Text = ""
                ' Answer dismisses whatever Button1 shows, and TextBox1 ends up holding a path to
                ' db1.mdb.
                Answer(Sub() p.Button1.PerformClick())
                Assert.EndsWith("\db1.mdb", p.TextBox1.Text)
                p.PictureBox1.Image = Nothing
                ' A real 6 by 4 JPEG gives the loaded picture a size to check.
                Dim pic As String = IO.Path.Combine(IO.Path.GetTempPath(), "w5-picture.jpg")
                Using b As New Bitmap(6, 4)
                    b.Save(pic, Imaging.ImageFormat.Jpeg)
                End Using
                ' The file dialog gets the file's path typed into its file name box, then Open (posted, so
                ' that this timer goes on ticking), until it closes; a warning of Mono's dialog about a
                ' missing start folder (a fresh machine has no ~/Desktop) gets OK.
                Dim t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       Dim open = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToList()
                                       Dim box = open.FirstOrDefault(Function(f) f.GetType().Name.Contains("MessageBox"))
                                       ' The file dialog is found as the modal form with an active
                                       ' control, its file name box.
                                       Dim dialog = open.FirstOrDefault(Function(f) f.ActiveControl IsNot Nothing)
                                       If box IsNot Nothing Then
                                           box.DialogResult = DialogResult.OK
                                       ElseIf dialog IsNot Nothing Then
                                           dialog.ActiveControl.Text = pic
                                           Dim ok = dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Open")
                                           dialog.BeginInvoke(New Action(AddressOf ok.PerformClick))
                                       End If
                                   End Sub
                t.Start()
                p.Button10.PerformClick()
                t.Stop()
                ' The picture box now holds the chosen 6 by 4 image.
                Assert.Equal(New Size(6, 4), p.PictureBox1.Image.Size)
            End Sub)
    End Sub
End Class
