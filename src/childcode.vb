Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' What the child windows share: the title bar, a table shown in a grid, a row written with its
''' log entry, the checks before a write, and the voucher windows' lists and lines.
''' </summary>
Public Module childcode

    ''' <summary>
    ''' Makes bar, closer and sizer the title bar of f: dragging bar moves f, dragging sizer resizes
    ''' it, closer hides it, a double click on bar puts it back, and bar shows f's title. A voucher
    ''' window goes back to the top left at 640x480, the others to the middle; each sizes to the
    ''' cursor's position in the main window. A report window (first, its first size, given;
    ''' voucher True) fills the area below the toolbar instead, or goes back to first when it
    ''' already does.
    ''' </summary>
    Public Sub titlebar(ByVal f As Form, ByVal bar As Panel, ByVal closer As Button, ByVal sizer As Button, ByVal voucher As Boolean, Optional ByVal first As Size = Nothing)
        Dim mov As Boolean = False
        Dim x, y As Integer
        AddHandler closer.Click, Sub(s, e) f.Visible = False
        AddHandler sizer.MouseDown, Sub(s, e) mov = True
        AddHandler sizer.MouseMove, Sub(s, e)
                                        If mov = False Then Exit Sub
                                        f.Bounds = New Rectangle(f.Left, f.Top, Cursor.Position.X - frmmain.Left - f.Left, Cursor.Position.Y - frmmain.Top - f.Top)
                                        f.Refresh()
                                    End Sub
        AddHandler sizer.MouseUp, Sub(s, e) mov = False
        AddHandler bar.DoubleClick, Sub(s, e)
                                        If Not first.IsEmpty Then
                                            Dim full As New Rectangle(0, frmmain.Panel3.Height + frmmain.Panel3.Top + 2, frmmain.Width, frmmain.Height - (frmmain.Panel3.Height + frmmain.Panel3.Top + 2))
                                            f.Bounds = If(f.Bounds = full, New Rectangle(New Point(10, full.Top), first), full)
                                            f.BringToFront()
                                        ElseIf voucher Then
                                            f.Bounds = New Rectangle(0, frmmain.Panel3.Height + frmmain.Panel3.Top + 2, 640, 480)
                                            f.BringToFront()
                                        Else
                                            f.Location = New Point((frmmain.Width \ 2) - (f.Width \ 2), (frmmain.Height \ 2) - (f.Height \ 2))
                                        End If
                                    End Sub
        AddHandler bar.MouseDown, Sub(s, e)
                                      mov = True
                                      f.BringToFront()
                                      x = e.X
                                      y = e.Y
                                  End Sub
        AddHandler bar.MouseMove, Sub(s, e)
                                      If mov = True Then f.Location = New Point(Cursor.Position.X - x - frmmain.Left, Cursor.Position.Y - y - frmmain.Top)
                                  End Sub
        AddHandler bar.MouseUp, Sub(s, e) mov = False
        AddHandler bar.Paint, Sub(s, e) e.Graphics.DrawString(f.Text, f.Font, Brushes.White, 10, bar.Height \ 4)
    End Sub

    ''' <summary>Opens the connection and gives the command of sql with values as its parameters.</summary>
    Function opencommand(ByVal sql As String, ByVal values() As Object) As OleDbCommand
        connect()
        Dim comm As New OleDbCommand(sql, conn)
        For Each v As Object In values
            comm.Parameters.AddWithValue("?", v)
        Next
        Return comm
    End Function

    ''' <summary>Fills table of ds (emptied first) with what sql selects and shows it in grid.</summary>
    Public Sub showtable(ByVal ds As DataSet, ByVal table As String, ByVal grid As DataGridView, ByVal sql As String, ByVal ParamArray values() As Object)
        Try
            Dim da As New OleDbDataAdapter
            da.SelectCommand = opencommand(sql, values)
            ds.Clear()
            da.Fill(ds, table)
            conn.Close()
            grid.DataSource = ds.Tables(table)
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>Runs sql and logs text under code for form; False after a database error.</summary>
    Public Function writerow(ByVal text As String, ByVal kind As msgtype, ByVal code As Integer, ByVal form As String, ByVal sql As String, ByVal ParamArray values() As Object) As Boolean
        Try
            opencommand(sql, values).ExecuteNonQuery()
            warning(text, kind, "", False, code, form)
            conn.Close()
            Return True
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>After the user confirms question, deletes with sql the row of key and logs text for form.</summary>
    Public Function deleterow(ByVal question As String, ByVal text As String, ByVal form As String, ByVal sql As String, ByVal key As Object) As Boolean
        Return MessageBox.Show(question, "حذف", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes AndAlso writerow(text, msgtype.warning_, 6, form, sql, key)
    End Function

    ''' <summary>ok; or else False after showing text under title and putting the cursor in box, when given.</summary>
    Public Function need(ByVal ok As Boolean, ByVal box As Control, ByVal text As String, ByVal title As String) As Boolean
        If ok Then Return True
        MessageBox.Show(text, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        If box IsNot Nothing Then box.Focus()
        Return False
    End Function

    ''' <summary>False, after need's message, when sql finds a row other than the picked one (key) holding code.</summary>
    Public Function isfree(ByVal box As Control, ByVal text As String, ByVal title As String, ByVal sql As String, ByVal code As String, ByVal key As Object) As Boolean
        Try
            Dim drr As OleDbDataReader = opencommand(sql, New Object() {code, key}).ExecuteReader
            Dim there As Boolean = drr.HasRows
            conn.Close()
            Return need(Not there, box, text, title)
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

#Region "voucher windows"
    ''' <summary>
    ''' Fills the lists of a voucher window from their tables: party from partytable (valued by
    ''' partyid), store from Inventory (valued by storevalue), item from items, grp and unit from
    ''' item_groups and units. Each list is bound once to its table of ds, which later fills refresh.
    ''' </summary>
    Public Sub fillmaster(ByVal ds As DataSet, ByVal partytable As String, ByVal partyid As String, ByVal party As ComboBox, ByVal store As ComboBox, ByVal storevalue As String, ByVal item As ComboBox, ByVal grp As ComboBox, ByVal unit As ComboBox)
        Try
            connect()
            Dim da As New OleDbDataAdapter
            ds.Clear()
            da.SelectCommand = New OleDbCommand("select " & partyid & ",name from " & partytable & " order by name", conn)
            da.Fill(ds, "party")
            da.SelectCommand = New OleDbCommand("select Inv_id,name from Inventory order by name", conn)
            da.Fill(ds, "inv")
            da.SelectCommand = New OleDbCommand("select item_id,name,unitt,i_type from items order by name", conn)
            da.Fill(ds, "items")
            da.SelectCommand = New OleDbCommand("select grp_name from item_groups order by grp_name", conn)
            da.Fill(ds, "groups")
            da.SelectCommand = New OleDbCommand("select unt_name from units order by unt_name", conn)
            da.Fill(ds, "units")
            conn.Close()
            bindlist(party, ds.Tables("party"), "name", partyid)
            bindlist(store, ds.Tables("inv"), "name", storevalue)
            bindlist(item, ds.Tables("items"), "name", "item_id")
            bindlist(grp, ds.Tables("groups"), "grp_name", "grp_name")
            bindlist(unit, ds.Tables("units"), "unt_name", "unt_name")
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub bindlist(ByVal box As ComboBox, ByVal table As DataTable, ByVal shown As String, ByVal value As String)
        If box.DataSource IsNot Nothing Then Exit Sub
        box.DisplayMember = shown
        box.ValueMember = value
        box.DataSource = table
    End Sub

    ''' <summary>Choosing an item brings its group and unit from the items table.</summary>
    Public Sub pickitem(ByVal item As ComboBox, ByVal grp As ComboBox, ByVal unit As ComboBox)
        Dim row As DataRowView = item.SelectedItem
        If row Is Nothing Then Exit Sub
        grp.SelectedValue = row("i_type") & ""
        unit.SelectedValue = row("unitt") & ""
    End Sub

    ''' <summary>A line needs the voucher number, an item and a numeric quantity.</summary>
    Public Function lineok(ByVal no As TextBox, ByVal item As ComboBox, ByVal quant As TextBox) As Boolean
        Return Not (Trim(no.Text) = "" Or item.SelectedIndex < 0 Or Not IsNumeric(quant.Text))
    End Function

    ''' <summary>False, after a message, while no line is picked (trn 0).</summary>
    Function linepicked(ByVal trn As Integer) As Boolean
        Return need(trn <> 0, Nothing, "الرجاء اختيار سطر من السند", "اختيار")
    End Function

    ''' <summary>
    ''' Inserts a line (trn -1) or updates line trn with the values fill adds, once it is picked and
    ''' filled (else a message says what is missing). True when written.
    ''' </summary>
    Public Function saveline(ByVal filled As Boolean, ByVal trn As Integer, ByVal sql As String, ByVal fill As Action(Of OleDbCommand)) As Boolean
        If Not linepicked(trn) Then Return False
        If Not filled Then
            MessageBox.Show("الرجاء ملئ رقم السند و الصنف و الكمية", "ملئ الحقول", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If
        Try
            connect()
            Dim comm As New OleDbCommand(sql, conn)
            fill(comm)
            If trn > 0 Then comm.Parameters.AddWithValue("?", trn)
            comm.ExecuteNonQuery()
            conn.Close()
            Return True
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>After the user confirms, deletes the picked line trn of table and logs text for form.</summary>
    Public Function deleteline(ByVal table As String, ByVal trn As Integer, ByVal text As String, ByVal form As String) As Boolean
        Return linepicked(trn) AndAlso deleterow("هل انت متاكد من حذف هذا السطر", text, form, "delete from " & table & " where trn=?", trn)
    End Function

    ''' <summary>Hands show the line of table whose trn is in the first cell of grid's row.</summary>
    Public Sub readline(ByVal table As String, ByVal grid As DataGridView, ByVal row As Integer, ByVal show As Action(Of OleDbDataReader))
        If row < 0 Then Exit Sub
        Try
            Dim dr As OleDbDataReader = opencommand("select * from " & table & " where trn=?", New Object() {grid.Rows(row).Cells(0).Value}).ExecuteReader
            If dr.HasRows Then
                dr.Read()
                show(dr)
            End If
            conn.Close()
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the values of an outgoing or damaged-goods line (Inv_Going, inv_bad) in the order of the
    ''' columns their insert and update name.
    ''' </summary>
    Public Sub outvalues(ByVal comm As OleDbCommand, ByVal no As TextBox, ByVal day As DateTimePicker, ByVal party As ComboBox, ByVal store As ComboBox, ByVal item As ComboBox, ByVal grp As ComboBox, ByVal unit As ComboBox, ByVal quant As TextBox, ByVal descr As TextBox)
        comm.Parameters.AddWithValue("?", Trim(no.Text))
        comm.Parameters.AddWithValue("?", Format(day.Value, "yyyy-MM-dd"))
        comm.Parameters.AddWithValue("?", party.SelectedValue & "")
        comm.Parameters.AddWithValue("?", party.Text)
        comm.Parameters.AddWithValue("?", item.SelectedValue & "")
        comm.Parameters.AddWithValue("?", item.Text)
        comm.Parameters.AddWithValue("?", grp.Text)
        comm.Parameters.AddWithValue("?", CInt(quant.Text))
        comm.Parameters.AddWithValue("?", descr.Text)
        comm.Parameters.AddWithValue("?", store.SelectedValue & "")
        comm.Parameters.AddWithValue("?", store.Text)
        comm.Parameters.AddWithValue("?", unit.Text)
    End Sub

    ''' <summary>Shows line dr of Inv_Going or inv_bad in the fields outvalues reads; gives its trn.</summary>
    Public Function showout(ByVal dr As OleDbDataReader, ByVal no As TextBox, ByVal day As DateTimePicker, ByVal party As ComboBox, ByVal store As ComboBox, ByVal item As ComboBox, ByVal grp As ComboBox, ByVal unit As ComboBox, ByVal quant As TextBox, ByVal descr As TextBox) As Integer
        no.Text = dr.GetValue(0) & ""
        If IsDate(dr.GetValue(1)) Then day.Value = CDate(dr.GetValue(1))
        party.SelectedValue = dr.GetValue(2) & ""
        item.SelectedValue = dr.GetValue(4) & ""
        grp.SelectedValue = dr.GetValue(6) & ""
        quant.Text = dr.GetValue(7) & ""
        descr.Text = dr.GetValue(8) & ""
        store.SelectedValue = dr.GetValue(9) & ""
        unit.SelectedValue = dr.GetValue(12) & ""
        Return dr.GetValue(11)
    End Function

    ''' <summary>
    ''' Adds the values of an incoming or returns line (Inv_Coming, Inv_Return) in the order of the
    ''' columns their insert and update name.
    ''' </summary>
    Public Sub invalues(ByVal comm As OleDbCommand, ByVal no As TextBox, ByVal day As DateTimePicker, ByVal lbo As TextBox, ByVal party As ComboBox, ByVal store As ComboBox, ByVal item As ComboBox, ByVal grp As ComboBox, ByVal unit As ComboBox, ByVal quant As TextBox, ByVal descr As TextBox)
        comm.Parameters.AddWithValue("?", Trim(no.Text))
        comm.Parameters.AddWithValue("?", Format(day.Value, "yyyy-MM-dd"))
        comm.Parameters.AddWithValue("?", Trim(lbo.Text))
        comm.Parameters.AddWithValue("?", party.SelectedValue & "")
        comm.Parameters.AddWithValue("?", party.Text)
        comm.Parameters.AddWithValue("?", store.Text)
        comm.Parameters.AddWithValue("?", item.SelectedValue & "")
        comm.Parameters.AddWithValue("?", item.Text)
        comm.Parameters.AddWithValue("?", grp.Text)
        comm.Parameters.AddWithValue("?", CInt(quant.Text))
        comm.Parameters.AddWithValue("?", descr.Text)
        comm.Parameters.AddWithValue("?", unit.Text)
    End Sub

    ''' <summary>Shows line dr of Inv_Coming or Inv_Return in the fields invalues reads; gives its trn.</summary>
    Public Function showin(ByVal dr As OleDbDataReader, ByVal no As TextBox, ByVal day As DateTimePicker, ByVal lbo As TextBox, ByVal party As ComboBox, ByVal store As ComboBox, ByVal item As ComboBox, ByVal grp As ComboBox, ByVal unit As ComboBox, ByVal quant As TextBox, ByVal descr As TextBox) As Integer
        no.Text = dr.GetValue(0) & ""
        If IsDate(dr.GetValue(1)) Then day.Value = CDate(dr.GetValue(1))
        lbo.Text = dr.GetValue(2) & ""
        party.SelectedValue = dr.GetValue(3) & ""
        store.SelectedValue = dr.GetValue(5) & ""
        item.SelectedValue = dr.GetValue(6) & ""
        grp.SelectedValue = dr.GetValue(8) & ""
        quant.Text = dr.GetValue(9) & ""
        descr.Text = dr.GetValue(10) & ""
        unit.SelectedValue = dr.GetValue(12) & ""
        Return dr.GetValue(11)
    End Function
#End Region
End Module
End Namespace
