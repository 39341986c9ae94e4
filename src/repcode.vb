Imports System.Data.OleDb

Namespace Inventory
''' <summary>
''' What the report windows share: the lists their filters offer and the conditions a filter adds
''' to a report's select. An empty filter adds no condition, so a report with no filter shows all.
''' </summary>
Public Module repcode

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
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Module
End Namespace
