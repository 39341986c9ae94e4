' Provides a movable settings window for the inventory program. It has a title panel that drags
' and hides the form, colour pickers filled from known colours, a copy step from one list box to
' another, an image picker, a database path chooser, and a routine that revokes one user
' permission in the Priv table. The drag handlers share the mov flag and the x, y grab offset:
' MouseDown sets them, MouseMove reads them and MouseUp clears mov. The two colour-change handlers
' keep the tab pages in step with the form's own colours. unsaveto is public and reaches the
' database through the shared connect() and conn.
Imports System.Data.OleDb

Namespace Inventory
Partial Public Class frmpro
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label

    ''' <summary>
    ''' True only between a MouseDown and a MouseUp on Panel1; while it holds, MouseMove moves the
    ''' form.
    ''' </summary>
    Dim mov As Boolean
    ''' <summary>
    ''' Cursor position inside Panel1 at MouseDown, kept so the grabbed point stays under the
    ''' pointer while dragging.
    ''' </summary>
    Dim x, y As Integer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ss As New FolderBrowserDialog
        If ss.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = ""
            ' Only a folder is chosen and the file name db1.mdb is appended to it, so picking
            ' C:\Data gives C:\Data\db1.mdb.
            TextBox1.Text = ss.SelectedPath + "\db1.mdb"
        End If
    End Sub

    Private Sub Panel1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        ' Hides instead of closing, so the same instance keeps its controls' contents and can be
        ' shown again.
        Me.Visible = False
    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        ' Raises the form above its siblings before the drag starts.
        Me.BringToFront()
        mov = True
        x = e.X
        y = e.Y
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        If mov = True Then
            ' Screen cursor position minus the grab offset gives where the form's corner should
            ' be, and subtracting frmmain's Left and Top makes that relative to frmmain. For
            ' example, cursor (500,300), offset (20,10) and frmmain at (100,50) give (380,240).
            Me.Location = New Point(Cursor.Position.X - x - frmmain.Left, Cursor.Position.Y - y - frmmain.Top)
        End If
    End Sub

    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' Draws the caption in white at x=10, a quarter of the panel height down; the integer
        ' division \ keeps y whole, so a 30-pixel panel draws at 7.
        e.Graphics.DrawString("الخصائـــــــــص", Me.Font, Brushes.White, 10, Panel1.Height \ 4)
    End Sub

    Private Sub frmpro_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        ' Copies both of the form's colours to each tab page and to TabControl1. ForeColorChanged
        ' runs the same body, so a change to either colour updates everything.
        TabPage1.BackColor = BackColor
        TabPage1.ForeColor = Me.ForeColor
        TabPage2.BackColor = BackColor
        TabPage2.ForeColor = Me.ForeColor
        TabPage5.BackColor = BackColor
        TabPage5.ForeColor = Me.ForeColor
        TabPage4.BackColor = BackColor
        TabPage4.ForeColor = Me.ForeColor
        TabPage3.BackColor = BackColor
        TabPage3.ForeColor = Me.ForeColor
        TabControl1.BackColor = BackColor
        TabControl1.ForeColor = Me.ForeColor
    End Sub

    Private Sub frmpro_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
        ' Same propagation as BackColorChanged, so setting only the fore colour still refreshes
        ' both colours on every page.
        TabPage1.BackColor = BackColor
        TabPage1.ForeColor = Me.ForeColor
        TabPage2.BackColor = BackColor
        TabPage2.ForeColor = Me.ForeColor
        TabPage5.BackColor = BackColor
        TabPage5.ForeColor = Me.ForeColor
        TabPage4.BackColor = BackColor
        TabPage4.ForeColor = Me.ForeColor
        TabPage3.BackColor = BackColor
        TabPage3.ForeColor = Me.ForeColor
        TabControl1.BackColor = BackColor
        TabControl1.ForeColor = Me.ForeColor
    End Sub

    Private Sub frmpro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strColor As String
        Dim arrColors As String()
        ' Each KnownColor name becomes a Color item in both combos, so the lists hold Color values
        ' rather than strings, in the same order.
        arrColors = [Enum].GetNames(GetType(KnownColor))
        For Each strColor In arrColors
            Combocolor1.Items.Add(Color.FromName(strColor))
            Combocolor2.Items.Add(Color.FromName(strColor))
        Next
        ' The colour handlers below never touch DataGridView3, so its text stays black whatever
        ' colours the form takes.
        DataGridView3.ForeColor = Color.Black
    End Sub

    Private Sub frmpro_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Reapplied on every paint so the tab control keeps following the form's back colour.
        TabControl1.BackColor = BackColor
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim in1 As Integer
        ' Walks every selected entry of lstall; the loop runs zero times when nothing is selected.
        For in1 = 0 To lstall.SelectedItems.Count - 1 Step 1
            ' FindStringExact matches the whole text and ignores case, so an entry is skipped when
            ' lstsome already holds an item with the same text. For example, "Item" is not added if
            ' "item" is present. CType requires the selected items to be strings.
            If lstsome.FindStringExact(CType(lstall.SelectedItems(in1), String)) = -1 Then
                lstsome.Items.Add(lstall.SelectedItems(in1))
            End If
        Next in1
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim ss As New OpenFileDialog
        ss.Filter = "JPEG Files|*.jpg|Bitmap Files|*.bmp|Gif Files|*.gif"
        If ss.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim oldImage As Image = PictureBox1.Image
            ' The previous image is disposed only after the new one loads, so a failed load leaves
            ' the old picture shown. Image.FromFile keeps the chosen file open while the image is
            ' in use.
            PictureBox1.Image = Image.FromFile(ss.FileName)
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        ' With no selection the comparison is true and the handler returns. On Error Resume Next
        ' makes any failure in the removal pass silently.
        If lstsome.SelectedItem = "" Then Exit Sub
        lstsome.Items.Remove(lstsome.Items(lstsome.SelectedIndex))
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Me.Visible = False
    End Sub
    ''' <summary>
    ''' Sets one permission column to false for the user named in ComboBox3. The name must match one
    ''' of the listed labels exactly. Each label maps to one column, and any other name exits
    ''' without running an update.
    ''' </summary>
    Public Sub unsaveto(ByVal name As String)
        Try
            connect()
            Dim com As OleDbCommand
            Dim strSQL As String
            If name = "اضافة مورد" Then
                strSQL = "update Priv set add_sup=false where UserName=?"
            ElseIf name = "تعديل مورد" Then
                strSQL = "update Priv set edt_sup=false where UserName=?"
            ElseIf name = "حذف مورد" Then
                strSQL = "update Priv set del_sup=false where UserName=?"
            ElseIf name = "اضافة مخزن" Then
                strSQL = "update Priv set add_inv=false where UserName=?"
            ElseIf name = "تعديل مخزن" Then
                strSQL = "update Priv set edt_inv=false where UserName=?"
            ElseIf name = "حذف مخزن" Then
                strSQL = "update Priv set del_inv=false where UserName=?"
            ElseIf name = "اضافة مستلم" Then
                strSQL = "update Priv set add_rec=false where UserName=?"
            ElseIf name = "تعديل مستلم" Then
                strSQL = "update Priv set edt_rec=false where UserName=?"
            ElseIf name = "حذف مستلم" Then
                strSQL = "update Priv set del_rec=false where UserName=?"
            ElseIf name = "اضافة صنف" Then
                strSQL = "update Priv set add_item=false where UserName=?"
            ElseIf name = "تعديل صنف" Then
                strSQL = "update Priv set edt_item=false where UserName=?"
            ElseIf name = "حذف صنف" Then
                strSQL = "update Priv set del_item=false where UserName=?"
            ElseIf name = "تسجيل سندات دخول" Then
                strSQL = "update Priv set add_in=false where UserName=?"
            ElseIf name = "تعديل سند دخول" Then
                strSQL = "update Priv set edt_in=false where UserName=?"
            ElseIf name = "حذف سند دخول" Then
                strSQL = "update Priv set del_in=false where UserName=?"
            ElseIf name = "اضافة وحدة" Then
                strSQL = "update Priv set add_unt=false where UserName=?"
            ElseIf name = "تعديل وحدة" Then
                strSQL = "update Priv set edt_unt=false where UserName=?"
            ElseIf name = "حذف وحدة" Then
                strSQL = "update Priv set del_unt=false where UserName=?"
            ElseIf name = "اضافة مجموعة" Then
                strSQL = "update Priv set add_grp=false where UserName=?"
            ElseIf name = "تعديل مجموعة" Then
                strSQL = "update Priv set edt_grp=false where UserName=?"
            ElseIf name = "حذف مجموعة" Then
                strSQL = "update Priv set del_grp=false where UserName=?"
            ElseIf name = "تسجيل سند خروج" Then
                strSQL = "update Priv set add_out=false where UserName=?"
            ElseIf name = "تعديل سند خروج" Then
                strSQL = "update Priv set edt_out=false where UserName=?"
            ElseIf name = "حذف سند خروج" Then
                strSQL = "update Priv set del_out=false where UserName=?"
            ElseIf name = "تسجيل سند تالف" Then
                strSQL = "update Priv set add_bad=false where UserName=?"
            ElseIf name = "تعديل سند تالف" Then
                strSQL = "update Priv set edt_bad=false where UserName=?"
            ElseIf name = "حذف سند تالف" Then
                strSQL = "update Priv set del_bad=false where UserName=?"
            ElseIf name = "تسجيل سند مرتجع" Then
                strSQL = "update Priv set add_rtn=false where UserName=?"
            ElseIf name = "تعديل سند مرتجع" Then
                strSQL = "update Priv set edt_rtn=false where UserName=?"
            ElseIf name = "حذف سند مرتجع" Then
                strSQL = "update Priv set del_rtn=false where UserName=?"
            Else
                Exit Sub
            End If
            ' The command runs on the shared conn after connect().
            com = New OleDbCommand(strSQL, conn)
            ' OleDb binds the ? placeholder by position, so the @UserName name is only a label. If
            ' no Priv row has that user name, the update changes nothing and raises no error.
            com.Parameters.AddWithValue("@UserName", ComboBox3.Text)
            com.ExecuteNonQuery()
            conn.Close()
        Catch ex As OleDbException
            ' Only OleDbException is caught here. The connection is closed and the message is
            ' shown, so the caller sees no exception for database errors.
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
End Namespace
