' Gives the main form a custom title bar and loads the signed-in user's settings from the
' database. Panel1 acts as the title bar: double-clicking toggles between the screen's working
' area and a smaller size, and mouse down, move and up drag the form. Closing is intercepted so
' the form only hides until the next sign-in. loaddatabase reads the user's permission flags and
' then refreshes the bar, while refresht sets the refresh timer's interval from a stored number of
' minutes. Both queries use the shared conn opened by connect().
Imports System.Drawing.Drawing2D
Imports System.Data
Imports System.Data.OleDb
Imports Inventory.mycode
Imports System.Windows.Forms
Imports System.Drawing
Namespace Inventory
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    Private Sub Panel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        Dim b As Drawing.Point
        b = New Point(0, 0)
        ' max is also read by MouseMove, so dragging is ignored while the form fills the working
        ' area.
        If max = False Then
            max = True
            ' GetWorkingArea returns the bounds of the screen containing point (0,0), without the
            ' taskbar.
            Me.Bounds = Screen.GetWorkingArea(b)
        Else
            max = False
            ' Restores to 80% of the primary screen at (20,20). For example, a 1920x1080 screen
            ' gives 1536x864, and the Single results are converted to Integer.
            Me.Bounds = New Rectangle(20, 20, 0.8 * Screen.PrimaryScreen.Bounds.Width, 0.8 * Screen.PrimaryScreen.Bounds.Height)
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
    End Sub
    ''''''''''''''''''''''''' change location **********************''''''''''''''
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown

        mov = True 'To indicate that moving true. 
        ' e.X and e.Y are the cursor's offset inside the panel. MouseMove subtracts them from the
        ' screen cursor position, so a click at (50,10) with the cursor at (300,200) places the
        ' form at (250,190).
        x = e.X 'Point of X while clicking in the MouseDown event. 
        y = e.Y 'Point of Y while clicking in the MouseDown event. 
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        If max = True Then Exit Sub
        If mov = True Then Me.Location = New System.Drawing.Point((Cursor.Position.X - x), (Cursor.Position.Y - y))
    End Sub

    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        'To indicate that moving is end. 
        mov = False
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' Draws the title in white at x=10, one third of the way down the panel, using integer
        ' division.
        e.Graphics.DrawString("برنــــــامج المخــــــــازن", Me.Font, Brushes.White, 10, Me.Panel1.Height \ 3)
    End Sub
    '''''''''''''''''''''''''''''''''''''''''' paint roundrect file '''''''''''''''''''''''''''''''
    Private Sub frmmain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling keeps the application running. The sound plays to completion before the
        ' warning is shown, and the form is then disabled and hidden while the tray balloon
        ' explains why.
        e.Cancel = True
        My.Computer.Audio.Play(My.Resources._end, AudioPlayMode.WaitToComplete)
        mycode.warning("تسجيل خروج مؤقت", mycode.msgtype.warning_, "", False, 2, "الرئيسي")
        Me.NotifyIcon1.ShowBalloonTip(100, "معلومه", "برنامج المخازن مغلق مؤقتا لحين تسجيل الدخول ", ToolTipIcon.Info)
        Me.Enabled = False
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Builds a rounded rectangle clockwise, starting on the top edge. Each corner arc has a
    ''' diameter of radius*2, and the arcs at 270, 0, 90 and 180 degrees are the top-right,
    ''' bottom-right, bottom-left and top-left corners.
    ''' </summary>
    Public Function DrawRoundRect(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal radius As Single) As GraphicsPath
        Dim gPh As New GraphicsPath
        gPh.AddLine(x + radius, y, x + width - (radius * 2), y)
        gPh.AddArc(x + width - (radius * 2), y, radius * 2, radius * 2, 270, 90)
        gPh.AddLine(x + width, y + radius, x + width, y + height - (radius * 2))
        gPh.AddArc(x + width - (radius * 2), y + height - (radius * 2), radius * 2, radius * 2, 0, 90)
        gPh.AddLine(x + width - (radius * 2), y + height, x + radius, y + height)
        gPh.AddArc(x, y + height - (radius * 2), radius * 2, radius * 2, 90, 90)
        gPh.AddLine(x, y + height - (radius * 2), x, y + radius)
        gPh.AddArc(x, y, radius * 2, radius * 2, 180, 90)
        Return gPh
    End Function
    Public Sub loaddatabase()
        Try
            connect()
            Dim swl As String
            ' OleDb binds ? placeholders by position, so the parameter name is not used in
            ' matching.
            swl = "select * from priv where UserName=?"
            Dim scmd3 As OleDbCommand
            scmd3 = New OleDbCommand(swl, conn)
            scmd3.Parameters.AddWithValue("@UserName", mycode.usern)
            Dim sdr3 As OleDbDataReader
            sdr3 = scmd3.ExecuteReader
            If sdr3.HasRows Then
                sdr3.Read()
                ' Columns 1 to 18 are read by ordinal as add, edit and delete triples for six
                ' areas, and column 0 is skipped. If no row matches, the flags keep their previous
                ' values.
                supp_add = sdr3.GetValue(1)
                supp_edt = sdr3.GetValue(2)
                supp_del = sdr3.GetValue(3)
                inv_add = sdr3.GetValue(4)
                inv_edt = sdr3.GetValue(5)
                inv_del = sdr3.GetValue(6)
                rec_add = sdr3.GetValue(7)
                rec_edt = sdr3.GetValue(8)
                rec_del = sdr3.GetValue(9)
                item_add = sdr3.GetValue(10)
                item_edt = sdr3.GetValue(11)
                item_del = sdr3.GetValue(12)
                in_add = sdr3.GetValue(13)
                in_edt = sdr3.GetValue(14)
                in_del = sdr3.GetValue(15)
                unt_add = sdr3.GetValue(16)
                unt_edt = sdr3.GetValue(17)
                unt_del = sdr3.GetValue(18)
            End If
            conn.Close()
            btnusername.Text = mycode.usern
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try
        ' Runs even when the query failed. The connection is closed in every case.
        refreshbar()
    End Sub

    Public Sub refresht()
        Try
            connect()
            Dim swl As String
            swl = "select BarRef from users where user_name=?"
            Dim scmd3 As OleDbCommand
            scmd3 = New OleDbCommand(swl, conn)
            scmd3.Parameters.AddWithValue("@user_name", usern)
            Dim sdr3 As OleDbDataReader
            sdr3 = scmd3.ExecuteReader
            If sdr3.HasRows Then
                sdr3.Read()
                mycode.refi = sdr3.GetValue(0)
                ' Value throws if it falls outside the control's Minimum and Maximum, and the
                ' OleDbException handler does not catch that.
                frmpro.NumericUpDown1.Value = CDec(sdr3.GetValue(0))
            End If
            conn.Close()
            ' Converts minutes to milliseconds, so 5 becomes 300000. The last stored refi is used
            ' when no row matches, and a zero result is rejected by the timer.
            Me.Refresh.Interval = refi * 1000 * 60
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub

End Class
End Namespace
