' Shows a Crystal Reports viewer embedded inside frmmain and fills it on load, choosing the report
' by the shared flag recr. When recr is False it runs one of four item queries, chosen by which of
' inv and itm are empty. Each query sums inv_coming quantities per item, and the result is bound
' through DataSet11 to a therecry report. Otherwise it lists Recivers, optionally filtered by
' recc, through DataSet61 into a recrep report. Panel1 works as a drag bar and Button2 as a resize
' grip; both share the mov flag, which is set on mouse down and cleared on mouse up.
Imports System.Data.OleDb
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine

Namespace Inventory
Public Class Stock
    Private mov As Boolean = False
    Private x, y As Integer
    Private Sub Stock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TopLevel has to be turned off before Parent is assigned, because a top-level form cannot
        ' be a child control; the form is then placed 5 pixels below frmmain.Panel3.
        Me.TopLevel = False
        Me.Parent = frmmain
        Me.Location = New Point(10, frmmain.Panel3.Top + frmmain.Panel3.Height + 5)
        Me.BringToFront()
        ' mycode.connect is called before any command is built so that conn is ready for the
        ' commands below.
        Call mycode.connect()
        If recr = False Then
            Dim searchrec As String
            ' The four conditions cover every empty and non-empty combination of inv and itm, so
            ' searchrec gets exactly one query; each query groups the join so quantity is totalled
            ' per item, largest first.
            If inv = "" And itm = "" Then
                searchrec = "select a.Item_Id as [كود الصنف],a.Name as [اسم الصنف],a.Supp_id as [اسم المورد],a.Inv_id as [المخزن],a.Price as [السعر],sum(b.quant) as [الكمية] from items a,inv_coming b where a.item_id=b.item_id group by a.Item_Id,a.Name,a.Supp_id,a.Inv_id,a.Price order by sum(b.quant) desc"
            End If
            If inv <> "" And itm = "" Then
                searchrec = "select a.Item_Id as [كود الصنف],a.Name as [اسم الصنف],a.Supp_id as [اسم المورد],a.Inv_id as [المخزن],a.Price as [السعر],sum(b.quant) as [الكمية] from items a,inv_coming b where a.item_id=b.item_id and a.inv_id=? group by a.Item_Id,a.Name,a.Supp_id,a.Inv_id,a.Price order by sum(b.quant) desc"
            End If
            If inv <> "" And itm <> "" Then
                searchrec = "select a.Item_Id as [كود الصنف],a.Name as [اسم الصنف],a.Supp_id as [اسم المورد],a.Inv_id as [المخزن],a.Price as [السعر],sum(b.quant) as [الكمية] from items a,inv_coming b where a.item_id=b.item_id and a.inv_id=? and a.Name=? group by a.Item_Id,a.Name,a.Supp_id,a.Inv_id,a.Price order by sum(b.quant) desc"
            End If
            If inv = "" And itm <> "" Then
                searchrec = "select a.Item_Id as [كود الصنف],a.Name as [اسم الصنف],a.Supp_id as [اسم المورد],a.Inv_id as [المخزن],a.Price as [السعر],sum(b.quant) as [الكمية] from items a,inv_coming b where a.item_id=b.item_id and a.Name=? group by a.Item_Id,a.Name,a.Supp_id,a.Inv_id,a.Price order by sum(b.quant) desc"
            End If
            Dim rmd As New OleDbCommand(searchrec, conn)
            ' OleDb parameters bind by position, not by name, so inv must be added before itm to
            ' match the order of the ? marks.
            If inv <> "" Then rmd.Parameters.AddWithValue("@inv", Trim(inv))
            If itm <> "" Then rmd.Parameters.AddWithValue("@itm", Trim(itm))
            ' Clearing first stops rows from an earlier load being appended to the new results.
            DataSet11.Clear()
            Dim da As New OleDbDataAdapter
            da.SelectCommand = rmd
            da.Fill(DataSet11, "items")
            Dim rp1 As New therecry
            rp1.SetDataSource(DataSet11)
            Me.CrystalReportViewer1.ReportSource = rp1
        Else
            Dim searchrec As String
            If recc <> "" Then
                searchrec = "select Rec_id as [كود],name as [الاسم],Tel as [الهاتف],Mobile as [المحمول],Sal as [الراتب],Address as [العنوان],Dateenterd as [تاريخ الاضافة],Descr as [ملاحظات] from Recivers where name=? order by name "
            Else
                searchrec = "select Rec_id as [كود],name as [الاسم],Tel as [الهاتف],Mobile as [المحمول],Sal as [الراتب],Address as [العنوان],Dateenterd as [تاريخ الاضافة],Descr as [ملاحظات] from Recivers order by name"
            End If
            Dim rmd As New OleDbCommand(searchrec, conn)
            ' The parameter is added only when the filtered query with its single ? mark was
            ' chosen.
            If recc <> "" Then rmd.Parameters.AddWithValue("@name", Trim(recc))
            DataSet61.Clear()
            Dim da As New OleDbDataAdapter
            da.SelectCommand = rmd
            da.Fill(DataSet61, "Recivers")
            Dim rp1 As New recrep
            rp1.SetDataSource(DataSet61)
            Me.CrystalReportViewer1.ReportSource = rp1
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The form is hidden rather than closed, so it keeps its loaded report.
        Me.Visible = False
    End Sub

    Private Sub Button2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
        mov = True
    End Sub

    Private Sub Button2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        If mov = True Then
            ' The cursor is converted to frmmain client coordinates, so the new width and height
            ' run from the form's current corner; for example, Left 10 and cursor X 510 give a
            ' width of 500.
            Dim p As Point = frmmain.PointToClient(Cursor.Position)
            Me.Bounds = New Rectangle(Me.Left, Me.Top, p.X - Me.Left, p.Y - Me.Top)
            Me.Refresh()
        End If
    End Sub

    Private Sub Button2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        ' If the form already fills frmmain's width and the height below Panel3, a double click
        ' only raises it. Otherwise it snaps to a 500 by 500 box at the left edge, 2 pixels below
        ' Panel3; Panel3 Top 0 and Height 60 give Y 62.
        If Me.Bounds = New Rectangle(0, frmmain.Panel3.Height + frmmain.Panel3.Top + 2, frmmain.Width, frmmain.Height - (frmmain.Panel3.Height + frmmain.Panel3.Top + 2)) Then
            Me.BringToFront()
        Else
            Me.Bounds = New Rectangle(0, frmmain.Panel3.Height + frmmain.Panel3.Top + 2, 500, 500)
        End If
    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        mov = True
        Me.BringToFront()
        ' The grab point inside Panel1 is stored so the form keeps that offset under the cursor
        ' instead of jumping.
        x = e.X
        y = e.Y
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        If mov = True Then
            ' The new location is the screen cursor minus the grab offset and frmmain's Left and
            ' Top.
            Me.Location = New Point(Cursor.Position.X - x - frmmain.Left, Cursor.Position.Y - y - frmmain.Top)
        End If
    End Sub

    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        mov = False
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' The form's Text is drawn in white as a title, offset a quarter of the panel height from
        ' the top.
        e.Graphics.DrawString(Me.Text, Me.Font, Brushes.White, 10, Panel1.Height \ 4)
    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrystalReportViewer1.Load

    End Sub
End Class
End Namespace
