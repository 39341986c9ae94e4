' Manages per-user permissions and per-form colour schemes over an OleDb database, using a shared
' connection that connect() opens and each method closes after its query. When the form becomes
' visible, it reloads the user lists, the users grid and the distinct flo dates. Choosing a user
' in ComboBox3 reads that user's Priv row into lstsome as labels. Button14 writes lstsome back:
' saveto sets each listed flag true, and every lstall entry missing from lstsome goes to unsaveto.
' Colour schemes apply to the forms whose handles sit in row 0 of frmmain.allforms, matched by
' position, and are stored per user as "$"-separated colour names that save_style writes and
' loaduse_stye reads back.
Imports System.Data.OleDb
Imports Microsoft.Win32

Namespace Inventory
Partial Public Class frmpro
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstsome As System.Windows.Forms.ListBox
    Friend WithEvents lstall As System.Windows.Forms.ListBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Combocolor2 As Inventory.combocolor
    Friend WithEvents Combocolor1 As Inventory.combocolor
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Handle of the form picked in ComboBox6, copied from row 0 of frmmain.allforms; only
    ''' ComboBox6's handler assigns it.
    ''' </summary>
    Dim hand As IntPtr
    ''' <summary>
    ''' Dataset reused by every fillgrid call; it is cleared before each fill, so its users table
    ''' holds only the latest query result.
    ''' </summary>
    Dim dsetu As DataSet

    ''' <summary>
    ''' Grants one permission to the user named in ComboBox3. The label must match one of the texts
    ''' below exactly, and it selects which Priv column is set true. An unrecognised label leaves
    ''' the database untouched, and the Exit Sub still runs the Finally block, so the connection
    ''' opened by connect() gets closed. Only the Priv row whose UserName equals ComboBox3.Text is
    ''' changed; if no row matches, the update changes nothing and raises no error.
    ''' </summary>
    Sub saveto(ByVal name As String)
        Try
            connect()
            Dim ccc As String
            If name = "اضافة مورد" Then
                ccc = "update Priv set add_sup=true where UserName=?"
            ElseIf name = "تعديل مورد" Then
                ccc = "update Priv set edt_sup=true where UserName=?"
            ElseIf name = "حذف مورد" Then
                ccc = "update Priv set del_sup=true where UserName=?"
            ElseIf name = "اضافة مخزن" Then
                ccc = "update Priv set add_inv=true where UserName=?"
            ElseIf name = "تعديل مخزن" Then
                ccc = "update Priv set edt_inv=true where UserName=?"
            ElseIf name = "حذف مخزن" Then
                ccc = "update Priv set del_inv=true where UserName=?"
            ElseIf name = "اضافة مستلم" Then
                ccc = "update Priv set add_rec=true where UserName=?"
            ElseIf name = "تعديل مستلم" Then
                ccc = "update Priv set edt_rec=true where UserName=?"
            ElseIf name = "حذف مستلم" Then
                ccc = "update Priv set del_rec=true where UserName=?"
            ElseIf name = "اضافة صنف" Then
                ccc = "update Priv set add_item=true where UserName=?"
            ElseIf name = "تعديل صنف" Then
                ccc = "update Priv set edt_item=true where UserName=?"
            ElseIf name = "حذف صنف" Then
                ccc = "update Priv set del_item=true where UserName=?"
            ElseIf name = "تسجيل سندات دخول" Then
                ccc = "update Priv set add_in=true where UserName=?"
            ElseIf name = "تعديل سند دخول" Then
                ccc = "update Priv set edt_in=true where UserName=?"
            ElseIf name = "حذف سند دخول" Then
                ccc = "update Priv set del_in=true where UserName=?"
            ElseIf name = "اضافة وحدة" Then
                ccc = "update Priv set add_unt=true where UserName=?"
            ElseIf name = "تعديل وحدة" Then
                ccc = "update Priv set edt_unt=true where UserName=?"
            ElseIf name = "حذف وحدة" Then
                ccc = "update Priv set del_unt=true where UserName=?"
            ElseIf name = "اضافة مجموعة" Then
                ccc = "update Priv set add_grp=true where UserName=?"
            ElseIf name = "تعديل مجموعة" Then
                ccc = "update Priv set edt_grp=true where UserName=?"
            ElseIf name = "حذف مجموعة" Then
                ccc = "update Priv set del_grp=true where UserName=?"
            ElseIf name = "تسجيل سند خروج" Then
                ccc = "update Priv set add_out=true where UserName=?"
            ElseIf name = "تعديل سند خروج" Then
                ccc = "update Priv set edt_out=true where UserName=?"
            ElseIf name = "حذف سند خروج" Then
                ccc = "update Priv set del_out=true where UserName=?"
            ElseIf name = "تسجيل سند تالف" Then
                ccc = "update Priv set add_bad=true where UserName=?"
            ElseIf name = "تعديل سند تالف" Then
                ccc = "update Priv set edt_bad=true where UserName=?"
            ElseIf name = "حذف سند تالف" Then
                ccc = "update Priv set del_bad=true where UserName=?"
            ElseIf name = "تسجيل سند مرتجع" Then
                ccc = "update Priv set add_rtn=true where UserName=?"
            ElseIf name = "تعديل سند مرتجع" Then
                ccc = "update Priv set edt_rtn=true where UserName=?"
            ElseIf name = "حذف سند مرتجع" Then
                ccc = "update Priv set del_rtn=true where UserName=?"
            Else
                Exit Sub
            End If

            ' OleDb parameters are positional, so the single ? placeholder receives the user name
            ' added next.
            Dim cmnd1 As New OleDbCommand(ccc, conn)
            cmnd1.Parameters.AddWithValue("?", ComboBox3.Text)
            cmnd1.ExecuteNonQuery()
            conn.Close()
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        Finally
            conn.Close()
        End Try
    End Sub


    ''' <summary>
    ''' The selected index is used directly as the column of frmmain.allforms, so the combo's item
    ''' order must match that array's column order.
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        hand = frmmain.allforms(0, ComboBox6.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Lets the user replace the picture by double-clicking it; cancelling the dialog keeps the
    ''' current image.
    ''' </summary>
    Private Sub PictureBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Filter = _
      "JPEG Files|*.jpg|Bitmap Files|*.bmp|Gif Files|*.gif"

        If openFileDialog1.ShowDialog() = _
           System.Windows.Forms.DialogResult.OK Then
            ' The old image is held and disposed only after the new one is assigned, so the
            ' PictureBox never points at a disposed image; Image.FromFile keeps the chosen file
            ' open while the new image lives.
            Dim oldImage As System.Drawing.Image = PictureBox1.Image
            PictureBox1.Image = _
           System.Drawing.Image.FromFile(openFileDialog1.FileName)
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Six text boxes share this handler, so editing any of them runs txtchange.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged, TextBox5.TextChanged, TextBox4.TextChanged, TextBox3.TextChanged, TextBox2.TextChanged, TextBox6.TextChanged
        txtchange()

    End Sub

    ''' <summary>
    ''' Keeps the shared play flag in step with the checkbox on every toggle.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        play = CheckBox1.Checked

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Tab indexes start at zero, so SelectTab(2) opens the third tab.
        TabControl1.SelectTab(2)
    End Sub

    ''' <summary>
    ''' VisibleChanged fires both when the form is shown and when it is hidden. Each time, the
    ''' pickers and both style strings are emptied, and the user lists, grid and date list are
    ''' reloaded from the database.
    ''' </summary>
    Private Sub frmpro_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ComboBox8.Text = ""
        ComboBox7.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        fillusers()
        fillgrid()
        fillflow()
    End Sub

    Sub premition()
        Try
            connect()
            Dim ccc As String = "select U_type from users where user_name=?"
            Dim cmd As New OleDbCommand(ccc, conn)
            cmd.Parameters.AddWithValue("?", usern)
            Dim reader As OleDbDataReader
            reader = cmd.ExecuteReader
            Dim yu As String
            If reader.HasRows Then
                reader.Read()
                yu = reader.GetValue(0)
            End If

            conn.Close()
            If yu = "مدير" Then
            Else
            End If

        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills ComboBox7 with each distinct ddate from flo, oldest first. The list is cleared first,
    ''' so repeated calls give no duplicates. Any exception, not just a database one, closes the
    ''' connection and reports through the shared warning routine.
    ''' </summary>
    Sub fillflow()
        ComboBox7.Items.Clear()
        Try
            connect()
            Dim ccc As String = "select distinct ddate from flo order by ddate"
            Dim cmnd As New OleDbCommand(ccc, conn)
            Dim reader As OleDbDataReader
            reader = cmnd.ExecuteReader
            If reader.HasRows = True Then
                While reader.Read
                    ComboBox7.Items.Add(reader.GetValue(0))

                End While
            End If
            conn.Close()
        Catch ex As Exception
            conn.Close()
            warning("خطأ فى الاتصال بقاعدة البيانات", msgtype.iformation_, "", False, 7, "فورم المخازن")

        End Try
    End Sub
    ''' <summary>
    ''' One query loads every user name, sorted, into both user pickers, so ComboBox3 and ComboBox8
    ''' hold the same list.
    ''' </summary>
    Sub fillusers()
        ComboBox3.Items.Clear()
        ComboBox8.Items.Clear()
        Try
            connect()
            Dim ccc As String = "select User_name from Users order by user_name"
            Dim cmnd As New OleDbCommand(ccc, conn)
            Dim reader As OleDbDataReader
            reader = cmnd.ExecuteReader
            If reader.HasRows = True Then
                While reader.Read
                    ComboBox3.Items.Add(reader.GetValue(0))
                    ComboBox8.Items.Add(reader.GetValue(0))
                End While
            End If
            conn.Close()
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Binds DataGridView2 to the users table ordered by Dateenterd; the column aliases in the
    ''' query become the grid headers.
    ''' </summary>
    Sub fillgrid()
        Try
            connect()
            Dim ccc As String = "select User_name as [المستخدم],Dateenterd as [التسجيل],u_type as [الصلاحية] from users order by Dateenterd"
            Dim CMD As New OleDbCommand(ccc, conn)
            Dim da As New OleDbDataAdapter
            da.SelectCommand = CMD

            ' Fill adds rows to an existing table, so without this Clear each reload would list
            ' every user again.
            dsetu.Clear()

            da.Fill(dsetu, "users")

            DataGridView2.DataSource = dsetu
            DataGridView2.DataMember = "users"
            conn.Close()
            DataGridView2.ForeColor = Drawing.Color.Black
        Catch ex As Exception
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loop counters and the match flag used by Button14_Click, which resets them before its loops.
    ''' </summary>
    Dim i, j, k As Integer
    Dim flag As Boolean
    ''' <summary>
    ''' Shows the selected user's current permissions as labels in lstsome, one label per true flag.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Try


            connect()
            Dim ccc As String = "select * from Priv where UserName=?"
            Dim CMD As New OleDbCommand(ccc, conn)
            ' The name is trimmed here, so a picker text with surrounding spaces still finds its
            ' Priv row.
            CMD.Parameters.AddWithValue("?", Trim(ComboBox3.Text))
            Dim reader As OleDbDataReader = CMD.ExecuteReader
            ' Cleared for every selection, so a user with no Priv row shows an empty list.
            lstsome.Items.Clear()
            If reader.HasRows = True Then
                reader.Read()

                ' Columns are read by position from select *, so Priv columns 1 to 30 must stay in
                ' this order: add, edit and delete for each of ten areas, in the sequence below.
                Dim add_sup As Boolean = reader.GetValue(1)
                Dim edt_sup As Boolean = reader.GetValue(2)
                Dim del_sup As Boolean = reader.GetValue(3)

                Dim add_inv As Boolean = reader.GetValue(4)
                Dim edt_inv As Boolean = reader.GetValue(5)
                Dim del_inv As Boolean = reader.GetValue(6)

                Dim add_rec As Boolean = reader.GetValue(7)
                Dim edt_rec As Boolean = reader.GetValue(8)
                Dim del_rec As Boolean = reader.GetValue(9)

                Dim add_item As Boolean = reader.GetValue(10)
                Dim edt_item As Boolean = reader.GetValue(11)
                Dim del_item As Boolean = reader.GetValue(12)

                Dim add_in As Boolean = reader.GetValue(13)
                Dim edt_in As Boolean = reader.GetValue(14)
                Dim del_in As Boolean = reader.GetValue(15)

                Dim add_unt As Boolean = reader.GetValue(16)
                Dim edt_unt As Boolean = reader.GetValue(17)
                Dim del_unt As Boolean = reader.GetValue(18)

                Dim add_grp As Boolean = reader.GetValue(19)
                Dim edt_grp As Boolean = reader.GetValue(20)
                Dim del_grp As Boolean = reader.GetValue(21)

                Dim add_out As Boolean = reader.GetValue(22)
                Dim edt_out As Boolean = reader.GetValue(23)
                Dim del_out As Boolean = reader.GetValue(24)

                Dim add_bad As Boolean = reader.GetValue(25)
                Dim edt_bad As Boolean = reader.GetValue(26)
                Dim del_bad As Boolean = reader.GetValue(27)

                Dim add_rtn As Boolean = reader.GetValue(28)
                Dim edt_rtn As Boolean = reader.GetValue(29)
                Dim del_rtn As Boolean = reader.GetValue(30)
                ' Each label added here must be identical to the text saveto matches, because
                ' Button14 sends these same strings back to saveto.
                If add_sup = True Then

                    lstsome.Items.Add("اضافة مورد")
                End If
                If edt_sup = True Then
                    lstsome.Items.Add("تعديل مورد")
                End If
                If del_sup = True Then
                    lstsome.Items.Add("حذف مورد")
                End If

                If add_inv = True Then
                    lstsome.Items.Add("اضافة مخزن")
                End If
                If edt_inv = True Then
                    lstsome.Items.Add("تعديل مخزن")
                End If
                If del_inv = True Then
                    lstsome.Items.Add("حذف مخزن")
                End If

                If add_rec = True Then
                    lstsome.Items.Add("اضافة مستلم")
                End If
                If edt_rec = True Then
                    lstsome.Items.Add("تعديل مستلم")
                End If
                If del_rec = True Then
                    lstsome.Items.Add("حذف مستلم")
                End If

                If add_item = True Then
                    lstsome.Items.Add("اضافة صنف")
                End If
                If edt_item = True Then
                    lstsome.Items.Add("تعديل صنف")
                End If
                If del_item = True Then
                    lstsome.Items.Add("حذف صنف")
                End If

                If add_in = True Then
                    lstsome.Items.Add("تسجيل سندات دخول")
                End If
                If edt_in = True Then
                    lstsome.Items.Add("تعديل سند دخول")
                End If
                If del_in = True Then
                    lstsome.Items.Add("حذف سند دخول")
                End If

                If add_unt = True Then
                    lstsome.Items.Add("اضافة وحدة")
                End If
                If edt_unt = True Then
                    lstsome.Items.Add("تعديل وحدة")
                End If
                If del_unt = True Then
                    lstsome.Items.Add("حذف وحدة")
                End If

                If add_grp = True Then
                    lstsome.Items.Add("اضافة مجموعة")
                End If
                If edt_grp = True Then
                    lstsome.Items.Add("تعديل مجموعة")
                End If
                If del_grp = True Then
                    lstsome.Items.Add("حذف مجموعة")
                End If

                If add_out = True Then
                    lstsome.Items.Add("تسجيل سند خروج")
                End If
                If edt_out = True Then
                    lstsome.Items.Add("تعديل سند خروج")
                End If
                If del_out = True Then
                    lstsome.Items.Add("حذف سند خروج")
                End If

                If add_bad = True Then
                    lstsome.Items.Add("تسجيل سند تالف")
                End If
                If edt_bad = True Then
                    lstsome.Items.Add("تعديل سند تالف")
                End If
                If del_bad = True Then
                    lstsome.Items.Add("حذف سند تالف")
                End If

                If add_rtn = True Then
                    lstsome.Items.Add("تسجيل سند مرتجع")
                End If
                If edt_rtn = True Then
                    lstsome.Items.Add("تعديل سند مرتجع")
                End If
                If del_rtn = True Then
                    lstsome.Items.Add("حذف سند مرتجع")
                End If

            End If

            conn.Close()
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Saves lstsome as the user's full permission set in two passes. Example: lstall holds A, B
    ''' and C, and lstsome holds A. A is granted through saveto; B and C find no equal item in
    ''' lstsome, so both go to unsaveto. If lstsome is empty, the inner loop never runs, flag stays
    ''' False, and every lstall entry goes to unsaveto.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        i = 0
        j = 0
        k = 0
        flag = False
        For i = 0 To lstsome.Items.Count - 1
            saveto(lstsome.Items.Item(i).ToString)

        Next
        For j = 0 To lstall.Items.Count - 1
            For k = 0 To lstsome.Items.Count - 1
                ' flag is reset for each lstall entry, so a match found for an earlier entry
                ' cannot carry over.
                flag = False
                If lstall.Items.Item(j) = lstsome.Items.Item(k) Then
                    flag = True
                    Exit For
                End If
            Next
            If flag = False Then
                unsaveto(lstall.Items.Item(j).ToString)
            End If
        Next
        ' Sets the shared ok flag after both passes; saveto reports its own database errors, so
        ' one failed grant does not stop the loop.
        ok = True
    End Sub

    ''' <summary>
    ''' Applies a fixed scheme to every form in row 0 of frmmain.allforms: the first form gets a
    ''' MediumBlue background with Yellow text, and all others get Black with Cyan. Nothing is
    ''' stored until save_style runs.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim frm As System.Windows.Forms.Form
        Dim i As Integer
        For i = 0 To frmmain.allforms.GetLength(1) - 1
            frm = Control.FromHandle(frmmain.allforms(0, i))
            If i = 0 Then
                With frm
                    .BackColor = Color.MediumBlue
                    .ForeColor = Color.Yellow
                End With
            Else
                With frm
                    .BackColor = Color.Black
                    .ForeColor = Color.Cyan
                End With
            End If
        Next

    End Sub

    ''' <summary>
    ''' Restores the logged-in user's saved colours. It reads sback and sfore for usern into
    ''' TextBox9 and TextBox10, then applies entry i of each string to form i of frmmain.allforms. A
    ''' NULL column leaves its text box unchanged, so whatever text it already held is split
    ''' instead.
    ''' </summary>
    Sub loaduse_stye()
        Try


            connect()
            Dim cmd As OleDbCommand
            Dim ccc As String = "select sback,sfore from users where user_name=?"
            cmd = New OleDbCommand(ccc, conn)
            cmd.Parameters.AddWithValue("?", usern)
            Dim rdr As OleDbDataReader = cmd.ExecuteReader
            If rdr.HasRows = True Then
                rdr.Read()

                If Not IsDBNull(rdr.GetValue(0)) Then
                    TextBox9.Text = rdr.GetValue(0)
                End If

                If Not IsDBNull(rdr.GetValue(1)) Then
                    TextBox10.Text = rdr.GetValue(1)
                End If

            End If

            conn.Close()
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
        Dim i, k As Integer
        Dim skin() As Object
        Dim skin2() As Object
        ' k is the number of forms, the length of the second dimension of allforms.
        k = frmmain.allforms.GetLength(1)
        ' Splitting on "$" gives one entry per saved form plus an empty last entry from the
        ' trailing separator. For example, "Black$Cyan$" gives "Black", "Cyan" and "". A form
        ' with no saved entry in either array keeps its current colours.
        skin = TextBox9.Text.Split("$")
        skin2 = TextBox10.Text.Split("$")
        For i = 0 To k - 1
            If i < skin.Length AndAlso i < skin2.Length AndAlso CStr(skin(i)) <> "" AndAlso CStr(skin2(i)) <> "" Then
                Control.FromHandle(frmmain.allforms(0, i)).BackColor = Color.FromName(skin(i))

                Control.FromHandle(frmmain.allforms(0, i)).ForeColor = Color.FromName(skin2(i))
            End If


        Next
    End Sub

    ''' <summary>
    ''' Captures every form's current colours in allforms order and stores them for usern. Each
    ''' colour adds its Name plus "$". With two forms coloured MediumBlue/Yellow and Black/Cyan,
    ''' TextBox9 becomes "MediumBlue$Black$" and TextBox10 becomes "Yellow$Cyan$", which
    ''' loaduse_stye splits back by position.
    ''' </summary>
    Sub save_style()
        Dim frm As System.Windows.Forms.Form
        Dim i As Integer
        TextBox9.Text = ""
        TextBox10.Text = ""
        For i = 0 To frmmain.allforms.GetLength(1) - 1
            frm = Control.FromHandle(frmmain.allforms(0, i))

            TextBox9.Text &= frm.BackColor.Name & "$"
            TextBox10.Text &= frm.ForeColor.Name & "$"

        Next
        Try

            connect()
            Dim cmd As OleDbCommand
            ' Parameters are bound by position: background string, then foreground string, then
            ' the user name for the where clause.
            Dim cc As String = "update users set sback=?,Sfore=? where User_Name=?"


            cmd = New OleDbCommand(cc, conn)
            cmd.Parameters.AddWithValue("?", TextBox9.Text)
            cmd.Parameters.AddWithValue("?", TextBox10.Text)
            cmd.Parameters.AddWithValue("?", usern)
            cmd.ExecuteNonQuery()
            conn.Close()
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reapplies the saved scheme for the current user, replacing any unsaved colour changes.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        loaduse_stye()
    End Sub

    ''' <summary>
    ''' Stores the colours the forms show right now as the current user's scheme.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        save_style()
    End Sub

    ''' <summary>
    ''' After confirmation, copies every lstall entry into lstsome. The database changes only when
    ''' Button14 saves the list.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        Dim r As MsgBoxResult
        r = MsgBox("هل انت متاكد من اضافة جميع الصلاحيات لهذا المستخدم ", MsgBoxStyle.YesNo, "رساله تحذيريه")
        Select Case r
            Case MsgBoxResult.Yes
                lstsome.Items.Clear()
                lstsome.Items.AddRange(lstall.Items)

            Case MsgBoxResult.No
        End Select
    End Sub

    ''' <summary>
    ''' After confirmation, empties lstsome. Saving afterwards with Button14 passes every lstall
    ''' entry to unsaveto.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Dim r As MsgBoxResult
        r = MsgBox("هل انت متاكد من الغاء جميع الصلاحيات لهذا المستخدم ", MsgBoxStyle.YesNo, "رساله تحذيريه")
        Select Case r
            Case MsgBoxResult.Yes
                lstsome.Items.Clear()

            Case MsgBoxResult.No
        End Select
    End Sub

    ''' <summary>
    ''' On Error Resume Next skips any failing line, such as when ComboBox6 has no selection and the
    ''' index is -1, so the click then has no effect.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        On Error Resume Next
        Control.FromHandle(frmmain.allforms(0, ComboBox6.SelectedIndex)).Show()
        Control.FromHandle(frmmain.allforms(0, ComboBox6.SelectedIndex)).BringToFront()
    End Sub

    ''' <summary>
    ''' Both colour combos share this handler, so changing either one reapplies both colours to the
    ''' form picked in ComboBox6; errors such as having no form selected are ignored.
    ''' </summary>
    Private Sub Combocolor1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combocolor2.SelectedIndexChanged, Combocolor1.SelectedIndexChanged
        On Error Resume Next
        Control.FromHandle(frmmain.allforms(0, ComboBox6.SelectedIndex)).BackColor = Color.FromName(Combocolor1.Text)
        Control.FromHandle(frmmain.allforms(0, ComboBox6.SelectedIndex)).ForeColor = Color.FromName(Combocolor2.Text)
    End Sub

End Class
End Namespace
