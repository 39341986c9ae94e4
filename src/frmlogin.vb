Imports System.Data.OleDb
Namespace Inventory
''' <summary>
''' Sign-in: the only way to enable the main window. Checks the name and password against Users,
''' logs the attempt (code 1 signed in, 8 refused) and, on success, loads the user's colours,
''' permissions and alert period into the main window and shows it.
''' </summary>
Public Class frmlogin

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            Label3.Text = "الرجاء ملئ اسم المستخدم و كلمة السر"
            Exit Sub
        End If
        Try
            Call connect()
            Dim str As String = "select * from Users where User_name=? and p_password=?"
            Dim comd As OleDbCommand = New OleDbCommand(str, conn)
            comd.Parameters.AddWithValue("User_name", Trim(TextBox1.Text))
            comd.Parameters.AddWithValue("p_password", Trim(TextBox2.Text))
            Dim dr As OleDbDataReader = comd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                usern = dr.GetValue(0)
                conn.Close()
                Call warning("تسجيل دخول " & usern, msgtype.iformation_, "", False, 1, "فورم التسجيل")
                ok = True
                Call frmmain.frmpro.loaduse_stye()
                Call frmmain.loaddatabase()
                Call frmmain.refresht()
                frmmain.Enabled = True
                enablewindow(frmmain)
                frmmain.Show()
                frmmain.BringToFront()
                Me.Close()
            Else
                conn.Close()
                warning(" محاولة فتح البرنامج بأسم  " & TextBox1.Text, msgtype.warning_, "", False, 8, "فورم التسجيل")
                Label3.Text = "اسم المستخدم او كلمة السر غير صحيحة"
                TextBox2.Text = ""
            End If
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mono leaves a main window that was disabled in its own Load handler deaf to the mouse after
    ''' it is enabled again, so its window is enabled here directly (no such type elsewhere).
    ''' </summary>
    Private Sub enablewindow(ByVal f As Form)
        Dim x As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
        If x IsNot Nothing Then x.GetMethod("EnableWindow", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, New Object() {f.Handle, True})
    End Sub

    ''' <summary>Cancel: without a signed-in main window the program ends.</summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If frmmain.Enabled And frmmain.Visible Then
            Me.Close()
        Else
            End
        End If
    End Sub
End Class
End Namespace
