Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' What the report windows share: their title bar and showing, the lists their filters offer and
''' the conditions a filter adds to a report's select. An empty filter adds no condition, so a
''' report with no filter shows all.
''' </summary>
Public Module repcode

    ''' <summary>
    ''' Makes f a report window: bar, closer and sizer its title bar (first its first size; closer
    ''' hides f, not closes it, as frmmain shows the same window again from its reports menu). Each
    ''' time f shows (VisibleChanged fires on hiding as well), lists reads the filter lists again and
    ''' load shows the report with the filters as they stand; refresh shows it again. A window that
    ''' opens its report in another window (invfrep, recvRep) gives neither load nor refresh.
    ''' </summary>
    Public Sub reportwindow(ByVal f As Form, ByVal bar As Panel, ByVal closer As Button, ByVal sizer As Button, ByVal first As Size, ByVal lists As Action, Optional ByVal load As Action = Nothing, Optional ByVal refresh As Button = Nothing)
        titlebar(f, bar, closer, sizer, True, first)
        AddHandler f.VisibleChanged, Sub(s, e)
                                         If f.Visible = False Then Exit Sub
                                         lists()
                                         If load IsNot Nothing Then load()
                                     End Sub
        If refresh IsNot Nothing Then AddHandler refresh.Click, Sub(s, e) load()
    End Sub

    ''' <summary>Fills a filter list with the values of the first column of sql, keeping the typed text.</summary>
    Public Sub fillcombo(ByVal cb As ComboBox, ByVal sql As String)
        Dim t As String = cb.Text
        cb.Items.Clear()
        Try
            connect()
            Dim dr As OleDbDataReader = New OleDbCommand(sql, conn).ExecuteReader
            While dr.Read()
                If Not IsDBNull(dr.GetValue(0)) Then cb.Items.Add(CStr(dr.GetValue(0)))
            End While
            conn.Close()
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
        cb.Text = t
    End Sub

    ''' <summary>" and column=?" with the value added to cmd; "" when the filter is empty.</summary>
    Public Function filter(ByVal cmd As OleDbCommand, ByVal column As String, ByVal value As String) As String
        If Trim(value) = "" Then Return ""
        cmd.Parameters.AddWithValue("@" & column, Trim(value))
        Return " and " & column & "=?"
    End Function

    ''' <summary>
    ''' The days from..till (both included) of a date column, when the date filter is on. Dates are
    ''' stored as text beginning 'yyyy-MM-dd', so the text compares in date order.
    ''' </summary>
    Public Function datefilter(ByVal cmd As OleDbCommand, ByVal column As String, ByVal isOn As Boolean, ByVal from As Date, ByVal till As Date) As String
        If Not isOn Then Return ""
        cmd.Parameters.AddWithValue("@from", from.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
        cmd.Parameters.AddWithValue("@till", till.AddDays(1).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
        Return " and " & column & ">=? and " & column & "<?"
    End Function

    ''' <summary>
    ''' The command of select sq (ending in "where 1=1") with the filter of each list on the column
    ''' of the same place in columns, then, when day is given, the date filter of dated on day;
    ''' ordered by order.
    ''' </summary>
    Public Function reportcommand(ByVal sq As String, ByVal columns() As String, ByVal lists() As ComboBox, ByVal order As String, Optional ByVal day As String = "", Optional ByVal dated As CheckBox = Nothing, Optional ByVal from As DateTimePicker = Nothing, Optional ByVal till As DateTimePicker = Nothing) As OleDbCommand
        connect()
        Dim cmd As New OleDbCommand("", conn)
        For k As Integer = 0 To columns.Length - 1
            sq &= filter(cmd, columns(k), lists(k).Text)
        Next
        If day <> "" Then sq &= datefilter(cmd, day, dated.Checked, from.Value, till.Value)
        cmd.CommandText = sq & " order by " & order
        Return cmd
    End Function

    ''' <summary>Fills table of ds from cmd (emptied first) and shows ds through report in viewer.</summary>
    Public Sub showreport(ByVal cmd As OleDbCommand, ByVal ds As DataSet, ByVal table As String, ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal viewer As CrystalDecisions.Windows.Forms.CrystalReportViewer)
        Try
            ds.Clear()
            Dim da As New OleDbDataAdapter
            da.SelectCommand = cmd
            da.Fill(ds, table)
            conn.Close()
            report.SetDataSource(ds)
            viewer.ReportSource = report
        Catch ex As OleDbException
            conn.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Module
End Namespace
