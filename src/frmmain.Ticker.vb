Imports System.Data.OleDb
Namespace Inventory
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

#Region "Forms"

#End Region


#Region "Timer for changing mode"
    ''' <summary>
    ''' Runs only while ok is True: ok is set by a successful login in Button8_Click, and Timer6
    ''' then turns this timer on. The handler clears ok and stops itself at the end, so each login
    ''' loads permissions once and applies them to the child forms' buttons.
    ''' </summary>
    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        If ok = True Then
            Try
                ' connect opens the shared conn, and every path below closes it again. The user
                ' name comes from usern, which the login handler read from the Users table.
                Call connect()
                Dim str As String = "select * from priv where UserName=?"
                Dim comd As New OleDbCommand(str, conn)
                comd.Parameters.AddWithValue("UserName", usern)
                Dim dr As OleDbDataReader
                dr = comd.ExecuteReader
                ' If the user has no priv row, every flag keeps whatever value it held before, and
                ' those values are still applied to the buttons below.
                If dr.HasRows Then
                    dr.Read()
                    ' Columns 1 to 30 are read by position in groups of three, always in add,
                    ' edit, delete order. Reordering the priv table's columns would silently shift
                    ' every permission.
                    supp_add = CBool(dr.GetValue(1))
                    supp_edt = CBool(dr.GetValue(2))
                    supp_del = CBool(dr.GetValue(3))

                    inv_add = CBool(dr.GetValue(4))
                    inv_edt = CBool(dr.GetValue(5))
                    inv_del = CBool(dr.GetValue(6))

                    rec_add = CBool(dr.GetValue(7))
                    rec_edt = CBool(dr.GetValue(8))
                    rec_del = CBool(dr.GetValue(9))

                    item_add = CBool(dr.GetValue(10))
                    item_edt = CBool(dr.GetValue(11))
                    item_del = CBool(dr.GetValue(12))

                    in_add = CBool(dr.GetValue(13))
                    in_edt = CBool(dr.GetValue(14))
                    in_del = CBool(dr.GetValue(15))

                    unt_add = CBool(dr.GetValue(16))
                    unt_edt = CBool(dr.GetValue(17))
                    unt_del = CBool(dr.GetValue(18))


                    grp_add = CBool(dr.GetValue(19))
                    grp_edt = CBool(dr.GetValue(20))
                    grp_del = CBool(dr.GetValue(21))


                    out_add = CBool(dr.GetValue(22))
                    out_edt = CBool(dr.GetValue(23))
                    out_del = CBool(dr.GetValue(24))


                    bad_add = CBool(dr.GetValue(25))
                    bad_edt = CBool(dr.GetValue(26))
                    bad_del = CBool(dr.GetValue(27))

                    rtn_add = CBool(dr.GetValue(28))
                    rtn_edt = CBool(dr.GetValue(29))
                    rtn_del = CBool(dr.GetValue(30))
                End If
                ' Closing before the label update keeps the connection from staying open. The
                ' Catch block closes it as well, for a failure part way through the reads.
                conn.Close()
                btnusername.Text = usern
            Catch ex As OleDbException
                conn.Close()
                MessageBox.Show(ex.Message)

            End Try


            ' The button updates run even after a database error, so the buttons reflect the flags
            ' as they stood when the error happened.
            With frmreturns
                .Button4.Enabled = rtn_edt
                .Button5.Enabled = rtn_del
                .Button3.Enabled = rtn_add
            End With

            With frmbad
                .Button1.Enabled = bad_add
                .Button6.Enabled = bad_edt
                .Button9.Enabled = bad_del
            End With

            ' frmsupp takes the rec_* flags and frmcustom takes the supp_* flags. Keep this
            ' pairing in step with the priv column order above.
            With frmsupp
                .Button1.Enabled = rec_add
                .Button2.Enabled = rec_edt
                .Button5.Enabled = rec_del
            End With


            With frmcustom
                .Button1.Enabled = supp_add
                .Button2.Enabled = supp_edt
                .Button5.Enabled = supp_del
            End With

            With frmgoods
                .btnaddinventory.Enabled = item_add
                .btneditinventory.Enabled = item_edt
                .Button7.Enabled = item_del

            End With

            With frmunits
                .Button1.Enabled = unt_add
                .Button2.Enabled = unt_edt
                .Button5.Enabled = unt_del
            End With

            With frmchild
                .Button1.Enabled = grp_add
                .Button2.Enabled = grp_edt
                .Button5.Enabled = grp_del
            End With

            With frmout
                .Button1.Enabled = out_add
                .Button6.Enabled = out_edt
                .Button9.Enabled = out_del
            End With
            ' Clearing ok also stops Timer6 from turning this timer back on until the next login.
            ok = False
            Timer5.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Polls ok and starts Timer5 when a login has just succeeded. Timer5 does the actual work and
    ''' then switches itself off.
    ''' </summary>
    Private Sub Timer6_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer6.Tick
        If ok = True Then
            Timer5.Enabled = True
        End If
    End Sub
#End Region

#Region "  scrollig forms "

    ''' <summary>
    ''' The three values pick one of the flomin, flomax and floorder panels in scrolling and
    ''' cleanscroll. The numbers 1 to 3 only need to stay distinct.
    ''' </summary>
    Enum frm
        الحد_الادنى = 1
        الحد_الاعلى = 2
        حد_الطلب = 3
    End Enum
    ''' <summary>
    ''' Moves the floscroll strip right by frmpro.NumericUpDown2.Value each tick. Once its left edge
    ''' reaches Panel5's width, it jumps to minus its own width and re-enters from the left. For
    ''' example, with a width of 300 and Panel5 at 800, Left goes from 800 to -300.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        If floscroll.Left >= Panel5.Width Then
            floscroll.Left = -1 * floscroll.Width
        Else
            floscroll.Left += frmpro.NumericUpDown2.Value
        End If

    End Sub

    Private Sub خروجمؤقتToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles خروجمؤقتToolStripMenuItem.Click
        ' frlog guards against opening a second login form. The FormClosed lambda resets it, so a
        ' new one can open after the current one closes.
        If frlog = True Then
            Exit Sub
        Else
            frlog = True
            Dim newfrm As New frmlogin
            AddHandler newfrm.FormClosed, Sub() frlog = False
            newfrm.TopMost = True
            newfrm.Show()
        End If
    End Sub

    Private Sub اغلاقToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles اغلاقToolStripMenuItem.Click
        ' warning records the logout before End. End stops the program at once, so nothing after
        ' it runs and no closing events of the forms are raised.
        warning("تسجيل خروج", msgtype.warning_, "", False, 3, "الرئيسي")
        End
    End Sub
#End Region
#Region "important variables"

#End Region


#Region "shortcut keys"

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Shows or hides frmreturns. Unlike the other toggles, it does not bring the form to the
        ' front.
        If frmreturns.Visible = False Then
            frmreturns.Visible = True

        Else
            frmreturns.Visible = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Grows floreports by 50 pixels per tick, with a sound each step, until the height reaches at
    ''' least 400. Then it snaps to 470 and stops. Starting from 0, the heights go 50, 100 … 400,
    ''' and the next tick sets 470.
    ''' </summary>
    Private Sub Timer7_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer7.Tick
        If floreports.Height >= 400 Then
            floreports.Height = 470
            Timer7.Enabled = False
        Else
            floreports.Height += 50
            My.Computer.Audio.Play(My.Resources.mouse_move, AudioPlayMode.Background)

        End If
    End Sub
    Private Sub Button14_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        If frmbad.Visible = False Then
            frmbad.Visible = True
            frmbad.BringToFront()
        Else
            frmbad.Visible = False

        End If
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Each report toggle centres the panel horizontally and places it 20 pixels below vertical
        ' centre, using integer division. For example, a form width of 1000 and a panel width of
        ' 400 give X = 300.
        If badreport.Visible = False Then

            badreport.Location = New Point(Me.Width \ 2 - badreport.Width \ 2, (Me.Height \ 2 - badreport.Height \ 2) + 20)
            badreport.Visible = True
            badreport.BringToFront()
        Else
            badreport.Visible = False

        End If
    End Sub
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        If rtnreport.Visible = False Then
            rtnreport.Location = New Point(Me.Width \ 2 - rtnreport.Width \ 2, (Me.Height \ 2 - rtnreport.Height \ 2) + 20)
            rtnreport.Visible = True
            rtnreport.BringToFront()
        Else
            rtnreport.Visible = False

        End If
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Button7 closes only this form, while Button9 logs and ends the whole program.
        Me.Close()
    End Sub

    Private Sub Button9_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        warning("تسجيل خروج", msgtype.warning_, "", False, 3, "الرئيسي")
        End

    End Sub
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        If invreport.Visible = False Then
            invreport.Location = New Point(Me.Width \ 2 - invreport.Width \ 2, (Me.Height \ 2 - invreport.Height \ 2) + 20)
            invreport.Visible = True
            invreport.BringToFront()
        Else
            invreport.Visible = False

        End If
    End Sub
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        If suppreport.Visible = False Then
            suppreport.Location = New Point(Me.Width \ 2 - suppreport.Width \ 2, (Me.Height \ 2 - suppreport.Height \ 2) + 20)
            suppreport.Visible = True
            suppreport.BringToFront()
        Else
            suppreport.Visible = False

        End If
    End Sub
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        If recevreport.Visible = False Then

            recevreport.Location = New Point(Me.Width \ 2 - recevreport.Width \ 2, (Me.Height \ 2 - recevreport.Height \ 2) + 20)
            recevreport.Visible = True
            recevreport.BringToFront()
        Else
            recevreport.Visible = False
        End If
    End Sub
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        If Statistics.Visible = False Then
            Statistics.Location = New Point(Me.Width \ 2 - Statistics.Width \ 2, (Me.Height \ 2 - Statistics.Height \ 2) + 20)
            Statistics.Visible = True
            Statistics.BringToFront()
        Else
            Statistics.Visible = False
        End If
    End Sub
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        If returnesreport.Visible = False Then

            returnesreport.Location = New Point(Me.Width \ 2 - returnesreport.Width \ 2, (Me.Height \ 2 - returnesreport.Height \ 2) + 20)
            returnesreport.Visible = True
            returnesreport.BringToFront()
        Else
            returnesreport.Visible = False

        End If

    End Sub
#Region "Scroll options"

    ''' <summary>
    ''' Opening the lines context menu stops the Timer7 animation, and leaving the menu restarts it.
    ''' Growth resumes from whatever height floreports had reached.
    ''' </summary>
    Private Sub lines_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lines.Leave
        Timer7.Enabled = True
    End Sub

    Private Sub lines_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles lines.Opening
        Timer7.Enabled = False
    End Sub

    Private Sub lstmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstmin.Click
        ' Jumps the strip so its Left equals PictureBox3's Left plus its parent's Left. lstmax and
        ' lstorder do the same with PictureBox2 and PictureBox1.
        floscroll.Left = PictureBox3.Left + PictureBox3.Parent.Left
    End Sub

    Private Sub lstmax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstmax.Click
        floscroll.Left = PictureBox2.Left + PictureBox2.Parent.Left
    End Sub

    Private Sub lstorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstorder.Click
        floscroll.Left = PictureBox1.Left + PictureBox1.Parent.Left
    End Sub

    Private Sub الحدالادنىللاصنافToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vmin.Click
        ' All three menu items just show Statistics. Unlike Button22, they do not reposition it or
        ' bring it to the front.
        Statistics.Visible = True
    End Sub


    Private Sub الحدالاعلىللاصنافToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vmax.Click
        Statistics.Visible = True
    End Sub


    Private Sub حدطلبالاصنافToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vorder.Click
        Statistics.Visible = True

    End Sub

#End Region



    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        ' Toggles between the full bounds of the primary screen and a window at (20, 20) sized to
        ' 80 percent of that screen. On a 1920 × 1080 screen, that is 1536 × 864. The max field
        ' mirrors screenmax.
        If screenmax = False Then
            Me.Bounds = Screen.PrimaryScreen.Bounds
            screenmax = True
            max = True
        Else
            Me.Bounds = New Rectangle(20, 20, CInt(0.8 * Screen.PrimaryScreen.Bounds.Width), CInt(0.8 * Screen.PrimaryScreen.Bounds.Height))
            screenmax = False
            max = False
        End If
    End Sub

#Region "scrolling names"

    ''' <summary>
    ''' Appends one label with the given text to the panel chosen by scrolltype. Refresh_Tick calls
    ''' it once per item that passes a stock test.
    ''' </summary>
    Public Sub scrolling(ByVal scrolltype As frm, ByVal scroll As String)

        ' When floscroll holds exactly 60 child controls, it removes the one at index 1 before a
        ' new label is added.
        If floscroll.Controls.Count = 60 Then
            floscroll.Controls.RemoveAt(1)
        End If
        Dim whichflo As New FlowLayoutPanel
        Select Case scrolltype
            Case frm.الحد_الادنى
                whichflo = flomin
            Case frm.الحد_الاعلى
                whichflo = flomax
            Case frm.حد_الطلب
                whichflo = floorder
        End Select

        Dim temp As New Label

        With temp
            ' The font is 3 points smaller than txtscroll's, so txtscroll's size must be above 3
            ' for the Font constructor to accept it. The trailing separator keeps adjacent names
            ' apart in the flowing strip.
            .Font = New Font("new roman", txtscroll.Font.Size - 3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            .BackColor = Color.Transparent
            .Text = scroll & "   **   "
            .AutoSize = True
            .ContextMenuStrip = lines
            .ForeColor = Color.Beige
        End With
        ' The new label shares txtscroll's drag handlers, so dragging on any item name also drags
        ' the whole strip.
        AddHandler temp.MouseDown, AddressOf txtscroll_MouseDown
        AddHandler temp.MouseMove, AddressOf txtscroll_MouseMove
        AddHandler temp.MouseUp, AddressOf txtscroll_MouseUp

        whichflo.Controls.Add(temp)
    End Sub
#End Region
    Private Sub floscroll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles floscroll.MouseDown
        ' mov and xscrol are shared by every drag handler below. MouseDown sets them, MouseMove
        ' uses them, and MouseUp clears mov.
        mov = True
        xscrol = e.X
    End Sub

    Private Sub txtscroll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtscroll.MouseDown, Label1.MouseDown, Label2.MouseDown
        mov = True
        ' For labels, the offset is the screen cursor X minus the strip's Left. MouseMove then
        ' keeps the strip at that same distance behind the cursor.
        xscrol = System.Windows.Forms.Cursor.Position.X - floscroll.Left
    End Sub
    Private Sub floscroll_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles floscroll.MouseMove
        If mov = True Then
            ' Left follows the screen cursor X minus the stored offset. It changes only while a
            ' mouse button is held, that is, between MouseDown and MouseUp.
            floscroll.Left = System.Windows.Forms.Cursor.Position.X - xscrol
        End If
    End Sub

    Private Sub txtscroll_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtscroll.MouseMove, Label1.MouseMove, Label2.MouseMove
        If mov = True Then
            floscroll.Left = System.Windows.Forms.Cursor.Position.X - xscrol
        End If
    End Sub
    Private Sub floscroll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles floscroll.MouseUp
        mov = False
    End Sub
    Private Sub txtscroll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtscroll.MouseUp, Label1.MouseUp, Label2.MouseUp
        mov = False
    End Sub
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        splash.Visible = True
        splash.Button1.Visible = True

    End Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' checkempty returns an Object, since it has no As clause, and is True only when both
        ' boxes hold text.
        check = checkempty()
        If check = True Then
            Call connect()
            ' Both values are trimmed and passed as positional parameters. OleDb binds them by
            ' order, so the two AddWithValue calls must stay in the same order as the ? marks.
            Dim str As String = "select * from Users where User_name=? and p_password=?"
            Dim comd As OleDbCommand = New OleDbCommand(str, conn)
            comd.Parameters.AddWithValue("User_name", Trim(TextBox1.Text))
            comd.Parameters.AddWithValue("p_password", Trim(TextBox2.Text))
            Dim dr As OleDbDataReader = comd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' Column 0 of the matched Users row becomes usern, which Timer5 later uses to look
                ' up the priv row.
                usern = dr.GetValue(0)
                Call warning("تسجيل دخول " & TextBox1.Text, msgtype.iformation_, "", False, 1, "فورم التسجيل")
                conn.Close()
                ' Setting ok lets Timer6 start Timer5, which loads and applies the permissions.
                ' The following calls then load the user's style, the database and refresht, in
                ' that order.
                ok = True
                Call frmpro.loaduse_stye()
                Call loaddatabase()
                Call refresht()
                Me.BringToFront()
                ' Putting the prompt texts back in both boxes clears the typed credentials from
                ' the form.
                TextBox1.Text = "اسم المستخدم"
                TextBox2.Text = "كلمة المرور"

            Else
                ' A failed match is only recorded through warning. The fields keep what the user
                ' typed.
                warning(" محاولة فتح البرنامج بأسم  " & TextBox1.Text, msgtype.warning_, "", False, 8, "فورم التسجيل")
            End If
            conn.Close()
        Else
            MessageBox.Show("الرجاء ملئ اسم المستخدم و كلمة السر", "ملئ الحقول", MessageBoxButtons.OK, MessageBoxIcon.Hand)

        End If
    End Sub

#Region "check empty fuilds in login"
    Public Function checkempty()
        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            Return False
        Else
            Return True
        End If
    End Function
#End Region

    Private Sub TextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        ' When the password box is left empty, it gets its prompt text back.
        If TextBox2.Text = "" Then TextBox2.Text = "كلمة المرور"
    End Sub

#Region "doctcleaning "
    ''' <summary>
    ''' Clears the labels from one panel and shrinks floscroll back to width 100. Refresh_Tick calls
    ''' it for all three panels before rebuilding them.
    ''' </summary>
    Public Sub cleanscroll(ByVal scrollname As frm)
        Select Case scrollname
            Case frm.الحد_الادنى
                flomin.Controls.Clear()
            Case frm.الحد_الاعلى
                flomax.Controls.Clear()
            Case frm.حد_الطلب
                floorder.Controls.Clear()
        End Select
        floscroll.Width = 100
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the three item lists on every tick. It reads all items once, then runs one sum
    ''' query per item, opening and closing the connection each time.
    ''' </summary>
    Private Sub Refresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Refresh.Tick
        conn.Close()
        Try
            Call cleanscroll(frm.الحد_الادنى)
            Call cleanscroll(frm.الحد_الاعلى)
            Call cleanscroll(frm.حد_الطلب)
            frmpro.ComboBox8.Text = ""
            Call connect()
            Dim sql As String = "select item_id,name,mincount,maxcount,reorder from items"
            Dim comm As New OleDbCommand(sql, conn)
            Dim dataset As New DataSet
            Dim data As New OleDbDataAdapter
            data.SelectCommand = comm
            dataset.Clear()
            data.Fill(dataset, "items")
            conn.Close()
            ' For each item, columns 0 to 4 are item_id, name, mincount, maxcount and reorder, in
            ' the order of the select above.
            For i As Integer = 0 To dataset.Tables("items").Rows.Count - 1
                Call connect()
                Dim str As String = "select sum(quant) from inv_coming where item_id=?"
                Dim comd As OleDbCommand = New OleDbCommand(str, conn)
                comd.Parameters.AddWithValue("item_id", dataset.Tables("items").Rows(i).Item(0))
                Dim dr As OleDbDataReader = comd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    ' SUM over no matching inv_coming rows gives NULL. Such items are listed as 0
                    ' under flomin and floorder, but never under flomax.
                    If IsDBNull(dr.GetValue(0)) Then
                        Call scrolling(frm.الحد_الادنى, dataset.Tables("items").Rows(i).Item(1) & " " & "(" & 0 & ")")
                        Call scrolling(frm.حد_الطلب, dataset.Tables("items").Rows(i).Item(1) & " " & "(" & 0 & ")")
                    Else
                        Dim quantity As Double = CDbl(dr.GetValue(0))

                        ' The tests are independent, so an item can land in several panels. For
                        ' example, with mincount 10, reorder 15, maxcount 100 and a sum of 12, the
                        ' item appears only in floorder, since 12 ≤ 15, 12 > 10 and 12 < 100.
                        If quantity <= dataset.Tables("items").Rows(i).Item(2) Then
                            Call scrolling(frm.الحد_الادنى, dataset.Tables("items").Rows(i).Item(1) & " " & "(" & quantity & ")")
                        End If
                        If quantity <= dataset.Tables("items").Rows(i).Item(4) Then
                            Call scrolling(frm.حد_الطلب, dataset.Tables("items").Rows(i).Item(1) & " " & "(" & quantity & ")")
                        End If
                        If quantity >= dataset.Tables("items").Rows(i).Item(3) Then
                            Call scrolling(frm.الحد_الاعلى, dataset.Tables("items").Rows(i).Item(1) & " " & "(" & quantity & ")")
                        End If

                    End If
                End If
                conn.Close()
            Next
        Catch ex As OleDbException
            conn.Close()
            ' The timer is paused while the modal message is shown, so further ticks don't pile up
            ' more messages. It restarts once the user dismisses the box.
            Refresh.Enabled = False
            MessageBox.Show(ex.Message)
            Refresh.Enabled = True
        End Try


    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click

        ' Shows or hides reactive, using the same centring rule as the report panels. Button26
        ' does the same for suppactive.
        If reactive.Visible = False Then
            reactive.Location = New Point(Me.Width \ 2 - reactive.Width \ 2, (Me.Height \ 2 - reactive.Height \ 2) + 20)
            reactive.Visible = True
            reactive.BringToFront()
        Else
            reactive.Visible = False
        End If
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        If suppactive.Visible = False Then
            suppactive.Location = New Point(Me.Width \ 2 - suppactive.Width \ 2, (Me.Height \ 2 - suppactive.Height \ 2) + 20)
            suppactive.Visible = True
            suppactive.BringToFront()
        Else
            suppactive.Visible = False
        End If
    End Sub


End Class
End Namespace
