' Stand-in for System.Data.OleDb (Mono has no working OleDb and there is no Access engine here).
' The members the warehouse program calls, handing the work to SQLite through Mono.Data.Sqlite:
' "?" placeholders are bound by position, "delete * from" and "#date#" literals are turned into
' SQLite's forms, every database error comes out as OleDbException, and Fill opens a closed
' connection and closes it again.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbException
        Inherits System.Data.Common.DbException

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Private sq As SqliteConnection
        Public Property ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>The file named by "Data Source=" in the OleDb connection string.</summary>
        Public ReadOnly Property DataSource As String
            Get
                Dim m = Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase)
                If m.Success Then Return m.Groups(1).Value.Trim()
                Return ""
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                If sq Is Nothing Then Return ConnectionState.Closed
                Return sq.State
            End Get
        End Property

        Public Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            Try
                ' Only the Data Source file reaches SQLite, and Provider and every other key of
                ' the OleDb string are dropped, whereas System.Data.OleDb loads the provider the
                ' string names.
                sq = New SqliteConnection("Data Source=" & DataSource & ";Version=3")
                sq.Open()
            Catch ex As Exception
                sq = Nothing
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>Closing a closed connection does nothing; an open reader ends with it.</summary>
        Public Sub Close()
            If sq IsNot Nothing Then
                sq.Close()
                sq.Dispose()
                sq = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Friend ReadOnly Property Lite As SqliteConnection
            Get
                If sq Is Nothing OrElse sq.State <> ConnectionState.Open Then
                    Throw New InvalidOperationException("The connection is not open.")
                End If
                Return sq
            End Get
        End Property
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits Collections.ObjectModel.Collection(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using c = ToSqlite()
                Try
                    Return c.ExecuteNonQuery()
                Catch ex As Exception When Not TypeOf ex Is InvalidOperationException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim c = ToSqlite()
            Try
                Return New OleDbDataReader(c.ExecuteReader())
            Catch ex As Exception When Not TypeOf ex Is InvalidOperationException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Disposing a command does nothing here, whereas a System.Data.OleDb command frees its
        ''' resources.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>
        ''' The SQLite command for this text: each "?" outside quotes becomes @p0, @p1... and takes
        ''' the parameters in the order they were added, whatever their names.
        ''' </summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim c As New SqliteCommand(Translate(CommandText), Connection.Lite)
            For i As Integer = 0 To Parameters.Count - 1
                c.Parameters.AddWithValue("@p" & i, ToSqliteValue(Parameters(i).Value))
            Next
            Return c
        End Function

        Private Shared Function ToSqliteValue(ByVal v As Object) As Object
            If v Is Nothing Then Return DBNull.Value
            ' Decimals go to SQLite as doubles and dates as invariant "yyyy-MM-dd HH:mm:ss" text,
            ' where System.Data.OleDb binds them as typed decimal and date values, so a decimal
            ' 12.5 arrives as the double 12.5.
            If TypeOf v Is Decimal Then Return CDbl(v)
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return v
        End Function

        ''' <summary>Access SQL to SQLite: positional ?, #date# literals, "delete * from".</summary>
        Friend Shared Function Translate(ByVal sql As String) As String
            Dim sb As New StringBuilder
            Dim n As Integer = 0
            Dim i As Integer = 0
            While i < sql.Length
                Dim ch As Char = sql(i)
                If ch = "'"c OrElse ch = """"c Then
                    Dim j As Integer = sql.IndexOf(ch, i + 1)
                    If j < 0 Then j = sql.Length - 1
                    sb.Append(sql, i, j - i + 1)
                    i = j + 1
                    Continue While
                ElseIf ch = "?"c Then
                    sb.Append("@p").Append(n)
                    n += 1
                ElseIf ch = "#"c AndAlso sql.IndexOf("#"c, i + 1) > 0 Then
                    Dim j As Integer = sql.IndexOf("#"c, i + 1)
                    sb.Append("'").Append(DateText(sql.Substring(i + 1, j - i - 1))).Append("'")
                    i = j + 1
                    Continue While
                Else
                    sb.Append(ch)
                End If
                i += 1
            End While
            Return Regex.Replace(sb.ToString(), "\bdelete\s+\*\s+from\b", "delete from", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>The date written in the current culture, as the text the program stores.</summary>
        Private Shared Function DateText(ByVal s As String) As String
            Dim d As Date
            If Not Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then
                d = Date.Parse(s, CultureInfo.InvariantCulture)
            End If
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly r As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            r = reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return r.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Try
                Return r.Read()
            Catch ex As Exception
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function GetValue(ByVal ordinal As Integer) As Object
            ' Values come back as SQLite holds them, so count(*) gives an Int64, where Access
            ' through System.Data.OleDb gives an Int32.
            Return r.GetValue(ordinal)
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return r(name)
            End Get
        End Property

        Public Sub Close()
            r.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        ''' <summary>Opens a closed connection for the fill and closes it again.</summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim opened As Boolean = SelectCommand.Connection.State <> ConnectionState.Open
            Try
                If opened Then SelectCommand.Connection.Open()
                Using a As New SqliteDataAdapter(SelectCommand.ToSqlite())
                    Return a.Fill(dataSet, srcTable)
                End Using
            Catch ex As Exception When Not TypeOf ex Is InvalidOperationException AndAlso Not TypeOf ex Is OleDbException
                Throw New OleDbException(ex.Message, ex)
            Finally
                If opened Then SelectCommand.Connection.Close()
            End Try
        End Function
    End Class
End Namespace
