Imports System.Data.OleDb
Imports System.IO

Namespace Inventory
''' <summary>
''' What every window shares: the database connection, the signed-in user and his permissions,
''' the operations log, and the filters handed to the report windows.
''' </summary>
Public Module mycode

    Public conn As OleDbConnection
    Public usern As String = ""
    ''' <summary>Alert refresh period of the signed-in user.</summary>
    Public refi As Integer
    ''' <summary>True when the permissions must be read and applied again (Timer6 → Timer5).</summary>
    Public ok As Boolean
    ''' <summary>Sounds on while typing (settings window, CheckBox1).</summary>
    Public play As Boolean
    ''' <summary>Number of lines in the main window's messages list.</summary>
    Public allmsg As Integer

    ' Permissions of the signed-in user, Priv ordinals 1-30 in this order.
    Public supp_add, supp_edt, supp_del, inv_add, inv_edt, inv_del, rec_add, rec_edt, rec_del As Boolean
    Public item_add, item_edt, item_del, in_add, in_edt, in_del, unt_add, unt_edt, unt_del As Boolean
    Public grp_add, grp_edt, grp_del, out_add, out_edt, out_del As Boolean
    Public bad_add, bad_edt, bad_del, rtn_add, rtn_edt, rtn_del As Boolean

    ' Filters for the report windows Stock and outputsand.
    ''' <summary>Stock: False shows the warehouse stock, True the receivers.</summary>
    Public recr As Boolean
    Public inv As String = ""
    Public itm As String = ""
    Public recc As String = ""
    Public outsand As String = ""
    Public pr_name As String = ""
    Public badsand As String = ""

    Public Enum msgtype
        iformation_ = 0
        warning_ = 1
    End Enum

    ''' <summary>The database file the setting names; a relative name lies beside the program.</summary>
    Public Function datafile() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, My.Settings.DataFile)
    End Function

    ''' <summary>
    ''' Opens the shared connection, creating it and, on the first start, the database with its
    ''' schema and seed. An open connection is left as it is.
    ''' </summary>
    Public Sub connect()
        Dim file As String = datafile()
        If conn Is Nothing OrElse conn.DataSource <> file Then
            If conn IsNot Nothing Then conn.Close()
            conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
        End If
        If conn.State = ConnectionState.Open Then Exit Sub
        Dim isnew As Boolean = Not System.IO.File.Exists(file)
        conn.Open()
        If isnew Then
            Using s As New StreamReader(GetType(mycode).Assembly.GetManifestResourceStream("warehouse.sql"))
                Dim cmd As New OleDbCommand(s.ReadToEnd(), conn)
                cmd.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Writes one operation to the log table flo (code = err.Er_code) and adds it to the main
    ''' window's messages list. details goes into the list's last column; showbox also shows msg.
    ''' </summary>
    Public Sub warning(ByVal msg As String, ByVal kind As msgtype, ByVal details As String, ByVal showbox As Boolean, ByVal code As Integer, ByVal formname As String)
        Dim t As String = Now.ToString("HH:mm:ss")
        Dim wasopen As Boolean = conn IsNot Nothing AndAlso conn.State = ConnectionState.Open
        Try
            connect()
            Dim cmd As New OleDbCommand("insert into flo (user_name,msg_tpe,ddate,ttime,fname,descr) values (?,?,?,?,?,?)", conn)
            cmd.Parameters.AddWithValue("?", usern)
            cmd.Parameters.AddWithValue("?", code)
            cmd.Parameters.AddWithValue("?", Now.Date)
            cmd.Parameters.AddWithValue("?", t)
            cmd.Parameters.AddWithValue("?", formname)
            cmd.Parameters.AddWithValue("?", msg)
            cmd.ExecuteNonQuery()
            If Not wasopen Then conn.Close()
        Catch ex As OleDbException
            If Not wasopen Then conn.Close()
        End Try
        Dim line As New ListViewItem(msg, CInt(kind))
        line.SubItems.AddRange(New String() {usern, Now.ToShortDateString(), t, formname, details})
        frmmain.ListView1.Items.Insert(0, line)
        allmsg += 1
        If showbox Then MessageBox.Show(msg)
    End Sub

    ''' <summary>
    ''' Typing in the login and settings boxes: a click sound when sounds are on. It runs while the
    ''' forms are being built, so it must not touch frmmain.
    ''' </summary>
    Public Sub txtchange()
        If play Then My.Computer.Audio.Play(My.Resources.mouse_move, AudioPlayMode.Background)
    End Sub
End Module
End Namespace
