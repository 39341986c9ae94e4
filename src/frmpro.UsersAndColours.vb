Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Convert
Namespace Inventory
Partial Public Class frmpro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TextBox3 holds the user name, TextBox4 the password and TextBox5 its repeat. Button17
    ''' updates and Button16 deletes the user loaded by double-clicking DataGridView2.
    ''' </summary>
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    ''' <summary>
    ''' Holds the BarRef value in minutes. frmmain.refresht fills it from the users table, and
    ''' leaving it writes it back in NumericUpDown1_Leave.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown

#Region "new user"
    ''' <summary>
    ''' check, check2 and check3 keep the results of the checks run by Button8 and Button17. a1 to
    ''' a4 are the per-field results that checkempty sets and combines.
    ''' </summary>
    Dim check, check2, check3 As Boolean
    Dim a1, a2, a3, a4 As Boolean
    ''' <summary>
    ''' Adds a user only when three checks pass in order: fields filled, passwords equal, name not
    ''' yet in users. Each later check runs only when the earlier one passed, so a failure shows one
    ''' message and stops.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        check = checkempty()
        If check Then
            check2 = checkpass()
            If check2 Then
                check3 = checkthere()
                If check3 Then
                    Try
                        connect()
                        Dim comm As OleDbCommand
                        Dim strsql As String
                        ' OleDb placeholders are positional, so the three AddWithValue calls must
                        ' follow the order User_name, p_password, U_type. Dateenterd, sback, sfore
                        ' and BarRef are written as literals. BarRef starts at 5, which refresht
                        ' turns into 5 * 1000 * 60 = 300000 ms.
                        strsql = "insert into Users (User_name,p_password,U_type,Dateenterd,sback,sfore,BarRef) values(?,?,?,'" & Now.Date & "','MediumBlue$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$','Yellow$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$',5)"
                        comm = New OleDbCommand(strsql, conn)
                        comm.Parameters.AddWithValue("?", TextBox3.Text)
                        comm.Parameters.AddWithValue("?", TextBox4.Text)
                        comm.Parameters.AddWithValue("?", ComboBox1.Text)
                        comm.ExecuteNonQuery()

                        ' A Priv row is created with only UserName given, so loaddatabase finds a
                        ' row for the new user. The command is reused, so its old three parameters
                        ' are cleared before the single new placeholder is bound.
                        strsql = "insert into Priv (UserName) values(?)"
                        comm.CommandText = strsql
                        comm.Parameters.Clear()
                        comm.Parameters.AddWithValue("?", TextBox3.Text)
                        comm.ExecuteNonQuery()
                        warning("تم اضافة المستخدم بنجاح باسم " & TextBox3.Text, msgtype.iformation_, "", False, 4, "فورم الخصائص")

                        conn.Close()
                        ' The fields are cleared and both user lists refilled only after both
                        ' inserts succeed. An OleDbException skips them and leaves the typed
                        ' values in place.
                        clearall2()
                        fillgrid()
                        fillusers()
                    Catch ex As OleDbException
                        conn.Close()
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when no users row has the name in TextBox3. On a match it clears the name
    ''' and returns False. If an OleDbException is caught, the function value is never assigned, so
    ''' the Boolean default False is returned.
    ''' </summary>
    Function checkthere() As Boolean
        Try
            connect()
            Dim comm As OleDbCommand
            Dim strsql As String
            Dim drr As OleDbDataReader
            strsql = "select * from users where user_name=?"
            comm = New OleDbCommand(strsql, conn)
            comm.Parameters.AddWithValue("?", TextBox3.Text)
            drr = comm.ExecuteReader
            If drr.HasRows Then
                conn.Close()
                MessageBox.Show("هذا المستخدم موجود فعليا", "مستخدم موجود", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TextBox3.Text = ""
                checkthere = False
                Exit Function
            End If
            conn.Close()
            checkthere = True
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Empties the four user fields. Because ComboBox1 is cleared too, checkempty fails on the type
    ''' until one is picked again.
    ''' </summary>
    Sub clearall2()
        TextBox3.Text = ""
        TextBox4.Text = ""

        ComboBox1.Text = ""
        TextBox5.Text = ""

    End Sub
    ''' <summary>
    ''' Declared without a return type, so it returns an Object holding the Boolean, which the
    ''' callers store in check2. On a mismatch both boxes are cleared, so both must be typed again.
    ''' </summary>
    Function checkpass()
        If TextBox4.Text = TextBox5.Text Then
            checkpass = True
        Else
            MessageBox.Show("الرجاء التاكد من تطابق كلمة السر", "غير متطابق", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox4.Text = ""
            TextBox5.Text = ""
            checkpass = False
        End If
    End Function

    ''' <summary>
    ''' Checks TextBox3, TextBox4, TextBox5 and ComboBox1 in that order, each only if the one before
    ''' passed, so only the first empty field gets a message and the focus. a2 to a4 are reset first
    ''' and a1 is always set. Example: name filled, password empty gives a1 True, a2 False, a3 and
    ''' a4 left False, result False.
    ''' </summary>
    Function checkempty()
        'الكود
        a2 = False
        a3 = False
        a4 = False
        If TextBox3.Text = "" Then
            MessageBox.Show("الرجاء ادخال اسم المستخدم", "اسم المستخدم", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox3.Focus()
            a1 = False
        Else
            a1 = True
        End If
        If a1 Then
            If TextBox4.Text = "" Then
                MessageBox.Show("الرجاء ادخال كلمة السر", "كلمة السر", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TextBox4.Focus()
                a2 = False
            Else
                a2 = True
            End If
        End If
        If a2 Then
            If TextBox5.Text = "" Then
                MessageBox.Show("الرجاء ادخال اعادة كلمة السر", "اعادة كلمة السر", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TextBox5.Focus()
                a3 = False
            Else
                a3 = True
            End If
        End If
        If a3 Then
            If ComboBox1.Text = "" Then
                MessageBox.Show("الرجاء اختيار صلاحية المستخدم", "الصلاحية", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ComboBox1.Focus()
                a4 = False
            Else
                a4 = True
            End If
        End If
        ' الشرط
        If a1 And a2 And a3 And a4 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies cell 0 (name) and cell 2 (type) of the current row into the fields; the password is
    ''' not loaded, so an update needs it typed twice. TextBox3 is disabled because update and
    ''' delete find the user by that name. On Error GoTo jumps to the end on any error, such as no
    ''' current row, and nothing happens.
    ''' </summary>
    Private Sub DataGridView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.DoubleClick
        On Error GoTo err
        If dsetu.Tables("users").Rows.Count > 0 Then
            If Not IsDBNull(DataGridView2.CurrentRow.Cells(0).Value) Then
                TextBox3.Text = DataGridView2.CurrentRow.Cells(0).Value
            End If
            If Not IsDBNull(DataGridView2.CurrentRow.Cells(2).Value) Then
                ComboBox1.Text = DataGridView2.CurrentRow.Cells(2).Value
            End If
            Button17.Enabled = True
            Button16.Enabled = True
            TextBox3.Enabled = False
        End If
err:
    End Sub

    ''' <summary>
    ''' Updates the password and type of the user named in TextBox3. A failed check and a successful
    ''' update both return the form to add mode: Button16 and Button17 disabled, TextBox3 enabled.
    ''' After an OleDbException the buttons stay as they were.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        check = checkempty()
        If check Then
            check2 = checkpass()
            If check2 Then
                Try
                    connect()
                    Dim comm As OleDbCommand
                    Dim strsql As String
                    ' Placeholder order is password, type, name, matching the three AddWithValue
                    ' calls below.
                    strsql = "update users set p_password=?,u_type=? where user_name=?"
                    comm = New OleDbCommand(strsql, conn)
                    comm.Parameters.AddWithValue("?", TextBox4.Text)
                    comm.Parameters.AddWithValue("?", ComboBox1.Text)
                    comm.Parameters.AddWithValue("?", TextBox3.Text)
                    comm.ExecuteNonQuery()
                    warning("تم تعديل المستخدم بنجاح باسم " & TextBox3.Text, msgtype.iformation_, "", False, 5, "فورم الخصائص")

                    conn.Close()
                    clearall2()
                    fillgrid()
                    fillusers()
                    Button16.Enabled = False
                    Button17.Enabled = False
                    TextBox3.Enabled = True
                Catch ex As OleDbException
                    conn.Close()
                    MessageBox.Show(ex.Message)
                End Try
            Else
                Button16.Enabled = False
                Button17.Enabled = False
                TextBox3.Enabled = True
            End If
        Else
            Button16.Enabled = False
            Button17.Enabled = False
            TextBox3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes the user named in TextBox3 after a Yes. Answering No only returns the form to add
    ''' mode.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim yes As DialogResult
        yes = New DialogResult
        yes = MessageBox.Show("هل انت متاكد من حذف هذا المستخدم", "حذف", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If yes = Windows.Forms.DialogResult.Yes Then
            Try
                connect()
                Dim comm As OleDbCommand
                Dim strsql As String
                strsql = "delete * from users where user_name=?"
                comm = New OleDbCommand(strsql, conn)
                comm.Parameters.AddWithValue("?", TextBox3.Text)
                comm.ExecuteNonQuery()
                ' The command keeps its one bound parameter, the same name, so this removes the
                ' user's Priv row as well.
                comm.CommandText = "delete from Priv where UserName=?"
                comm.ExecuteNonQuery()
                warning("تم حذف المستخدم بنجاح باسم " & TextBox3.Text, msgtype.warning_, "", False, 6, "فورم الخصائص")

                conn.Close()
                clearall2()
                fillgrid()
                fillusers()
                Button16.Enabled = False
                Button17.Enabled = False
                TextBox3.Enabled = True
            Catch ex As OleDbException
                conn.Close()
                MessageBox.Show(ex.Message)
            End Try
        Else
            Button16.Enabled = False
            Button17.Enabled = False
            TextBox3.Enabled = True
        End If
    End Sub
#End Region

    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage3.Click

    End Sub
    ''' <summary>
    ''' Shows the flo log entries for one date, joined to err on the message code to give the action
    ''' text. The user is the one picked in ComboBox8, or the signed-in user when ComboBox8 is
    ''' empty. The two statements differ only in spacing; only uname changes between the branches.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        Try
            If ComboBox7.Text <> "" Then
                Dim comm As OleDbCommand
                Dim strsql As String
                Dim uname As String


                If ComboBox8.Text = "" Then
                    strsql = "select a.user_name as [اسم المستخدم],meseg as [الاجراء],ttime as [الوقت],fname as [اسم الفورم] from flo a,err b where a.msg_tpe=b.Er_code and a.user_name=? and  a.ddate=? order by a.ddate,a.user_name"
                    uname = usern
                Else
                    strsql = "select a.user_name as [اسم المستخدم],meseg as [الاجراء],ttime as [الوقت],fname as [اسم الفورم] from flo a,err b where a.msg_tpe=b.Er_code and a.user_name=? and  a.ddate=?  order by a.ddate,a.user_name"
                    uname = Trim(ComboBox8.Text)
                End If
                ' connect() is not called here. OleDbDataAdapter.Fill opens a closed connection
                ' itself and closes it again afterwards.
                comm = New OleDbCommand(strsql, conn)
                comm.Parameters.AddWithValue("?", uname)
                ' CDate parses the text of ComboBox7. Text that is not a date throws, and the
                ' general Exception catch shows its message.
                comm.Parameters.AddWithValue("?", CDate(ComboBox7.Text))
                Dim dtad As OleDbDataAdapter
                Dim dset As DataSet
                dset = New DataSet
                dset.Clear()
                dtad = New OleDbDataAdapter
                dtad.SelectCommand = comm
                dtad.Fill(dset, "flo")
                DataGridView3.DataSource = dset
                DataGridView3.DataMember = "flo"
                conn.Close()
            End If
        Catch ex As Exception
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same query as ComboBox7's handler, so changing either the date or the user
    ''' refreshes DataGridView3. Nothing is shown until a date has been chosen.
    ''' </summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        Try
            If ComboBox7.Text <> "" Then
                Dim comm As OleDbCommand
                Dim strsql As String
                Dim uname As String


                If ComboBox8.Text = "" Then
                    strsql = "select a.user_name as [اسم المستخدم],meseg as [الاجراء],ttime as [الوقت],fname as [اسم الفورم] from flo a,err b where a.msg_tpe=b.Er_code and a.user_name=? and  a.ddate=? order by a.ddate,a.user_name"
                    uname = usern
                Else
                    strsql = "select a.user_name as [اسم المستخدم],meseg as [الاجراء],ttime as [الوقت],fname as [اسم الفورم] from flo a,err b where a.msg_tpe=b.Er_code and a.user_name=? and  a.ddate=?  order by a.ddate,a.user_name"
                    uname = Trim(ComboBox8.Text)
                End If
                comm = New OleDbCommand(strsql, conn)
                comm.Parameters.AddWithValue("?", uname)
                comm.Parameters.AddWithValue("?", CDate(ComboBox7.Text))
                Dim dtad As OleDbDataAdapter
                Dim dset As DataSet
                dset = New DataSet
                dset.Clear()
                dtad = New OleDbDataAdapter
                dtad.SelectCommand = comm
                dtad.Fill(dset, "flo")
                DataGridView3.DataSource = dset
                DataGridView3.DataMember = "flo"
                conn.Close()
            End If
        Catch ex As Exception
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Shows today's log for the chosen user, or for the signed-in user when ComboBox8 is empty.
    ''' Now.Date is midnight, so only rows whose ddate has no time part match.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        Try
            Dim dtead As String
            dtead = Format(Now.Date, "dd/MMMM/yyyy")
            Dim dddate As Date
            dddate = CDate(dtead)

            Dim comm As OleDbCommand
            Dim strsql As String
            Dim uname As String
            If ComboBox8.Text = "" Then
                strsql = "select a.user_name as [اسم المستخدم],meseg as [الاجراء],ttime as [الوقت],fname as [اسم الفورم] from flo a,err b where a.msg_tpe=b.Er_code and a.user_name=? and ddate=?  order by a.ddate,a.user_name"
                uname = usern
            Else
                strsql = "select a.user_name as [اسم المستخدم],meseg as [الاجراء],ttime as [الوقت],fname as [اسم الفورم] from flo a,err b where a.msg_tpe=b.Er_code and a.user_name=? and ddate=?  order by a.ddate,a.user_name"
                uname = Trim(ComboBox8.Text)
            End If
            comm = New OleDbCommand(strsql, conn)
            comm.Parameters.AddWithValue("?", uname)
            comm.Parameters.AddWithValue("?", Now.Date)
            Dim dtad As OleDbDataAdapter
            Dim dset As DataSet
            dset = New DataSet
            dset.Clear()
            dtad = New OleDbDataAdapter
            dtad.SelectCommand = comm
            dtad.Fill(dset, "flo")
            DataGridView3.DataSource = dset
            DataGridView3.DataMember = "flo"
            conn.Close()
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' After a Yes, removes today's flo rows for every user, since the statement has no user
    ''' condition.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Try
            Dim yes As DialogResult
            yes = New DialogResult
            yes = MessageBox.Show("هل انت متاكد من حذف عمليات اليوم", "حذف", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If yes = Windows.Forms.DialogResult.Yes Then
                connect()
                Dim comm As OleDbCommand
                Dim strsql As String
                strsql = "delete * from flo where ddate=?"
                comm = New OleDbCommand(strsql, conn)
                comm.Parameters.AddWithValue("?", Now.Date)
                comm.ExecuteNonQuery()

                warning("تم حذف  عمليات اليوم بنجاح بتاريخ " & Now.Date, msgtype.warning_, "", False, 6, "فورم المخازن")

                conn.Close()

            End If
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes, removes every row of flo for all dates and users.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Try
            Dim yes As DialogResult
            yes = New DialogResult
            yes = MessageBox.Show("هل انت متاكد من حذف جميع العمليات", "حذف", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If yes = Windows.Forms.DialogResult.Yes Then
                connect()
                Dim comm As OleDbCommand
                Dim strsql As String
                strsql = "delete * from flo"
                comm = New OleDbCommand(strsql, conn)
                comm.ExecuteNonQuery()

                warning("تم حذف  جميع العمليات بنجاح بتاريخ " & Now.Date, msgtype.warning_, "", False, 6, "فورم المخازن")

                conn.Close()

            End If
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the minutes to BarRef for the signed-in user, then applies them to frmmain's Refresh
    ''' timer, so the change takes effect without signing in again. The value is joined into the SQL
    ''' text; only the user name is a parameter.
    ''' </summary>
    Private Sub NumericUpDown1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.Leave
        Try
            connect()
            Dim comm As OleDbCommand
            Dim strsql As String
            strsql = "update users set BarRef=" & NumericUpDown1.Value & " where user_name=?"
            comm = New OleDbCommand(strsql, conn)
            comm.Parameters.AddWithValue("?", usern)
            comm.ExecuteNonQuery()
            conn.Close()
            ' Convert.ToInt32 rounds a Decimal to the nearest even integer, so 2.5 becomes 2 and
            ' 3.5 becomes 4.
            refi = Convert.ToInt32(NumericUpDown1.Value)

            ' Minutes to milliseconds: 10 gives 10 * 1000 * 60 = 600000.
            frmmain.Refresh.Interval = refi * 1000 * 60
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub DataGridView3_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellContentClick

    End Sub
End Class
End Namespace
