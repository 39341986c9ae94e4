Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Inventory
Imports Mono.Data.Sqlite

''' <summary>
''' Test helper: runs each test's steps on the one thread that owns the program's windows, starts
''' the program's main window once on a fresh database, and reads/writes that database directly.
''' </summary>
Public Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private started As Boolean
    ''' <summary>What the main window showed right after it started.</summary>
    Public StartEnabled, StartLoginShown As Boolean

    Sub New()
        Dim t As New Thread(Sub()
                                For Each a In work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
    End Sub

    ''' <summary>Runs body on the window thread, after the main window has been started.</summary>
    Public Sub Run(ByVal body As Action)
        Dim err As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             If Not started Then Start()
                             body()
                         Catch ex As Exception
                             err = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            If Not done.Wait(60000) Then Throw New TimeoutException("the window thread is blocked (a message box?)")
        End Using
        If err IsNot Nothing Then err.Throw()
    End Sub

    ''' <summary>The main window as the program reaches it: My.Forms' default instance.</summary>
    Public ReadOnly Property Main As frmmain
        Get
            Const any As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance
            Dim forms As Object = GetType(frmmain).Assembly.GetType("My.MyProject").GetProperty("Forms", any).GetValue(Nothing)
            Return forms.GetType().GetProperty("frmmain", any).GetValue(forms)
        End Get
    End Property

    Private Sub Start()
        started = True
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "warehouse-tests-" & Process.GetCurrentProcess().Id & ".db")
        IO.File.Delete(file)
        Global.My.MySettings.Default.DataFile = file
        Main.Show()
        StartEnabled = Main.Enabled
        StartLoginShown = Main.log.Visible
        Main.log.TextBox1.Text = "admin"
        Main.log.TextBox2.Text = "admin"
        Main.log.Button1.PerformClick()
        Pump(200)
    End Sub

    ''' <summary>Lets the windows handle their pending messages for ms milliseconds.</summary>
    Public Sub Pump(ByVal ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While Now < until
    End Sub

    ''' <summary>One tick of a program timer, as its Tick handlers see it.</summary>
    Public Sub Tick(ByVal t As Windows.Forms.Timer)
        GetType(Windows.Forms.Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs SQL on the program's database file; returns the first column of the first row.</summary>
    Public Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As Object
        Using c As New SqliteConnection("Data Source=" & mycode.datafile() & ";Version=3")
            c.Open()
            Using cmd As New SqliteCommand(text, c)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Signs in through a login window, as the program opens it.</summary>
    Public Function SignIn(ByVal name As String, ByVal password As String) As frmlogin
        Dim f As New frmlogin
        f.Show()
        f.TextBox1.Text = name
        f.TextBox2.Text = password
        f.Button1.PerformClick()
        Return f
    End Function

    ''' <summary>Adds a user (password "pw", the default colours) holding only the named permissions.</summary>
    Public Sub AddUser(ByVal name As String, ByVal ParamArray flags() As String)
        Sql("delete from Users where User_name=@p0", name)
        Sql("delete from Priv where UserName=@p0", name)
        Sql("insert into Users select @p0,'pw',U_type,Dateenterd,sback,sfore,5 from Users where User_name='admin'", name)
        Sql("insert into Priv (UserName) values (@p0)", name)
        For Each f In flags
            Sql("update Priv set " & f & "=1 where UserName=@p0", name)
        Next
    End Sub

    ''' <summary>The newest line of the operations log: "code|user|text".</summary>
    Public Function LastLog() As String
        Return Sql("select msg_tpe||'|'||user_name||'|'||descr from flo order by ID desc limit 1")
    End Function
End Module

''' <summary>
''' The test classes share the one running program; at the end its tray icon is removed while the
''' display is still there (its finalizer would otherwise fail once the display is gone).
''' </summary>
<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramCollection), IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() Main.NotifyIcon1.Dispose())
    End Sub
End Class
