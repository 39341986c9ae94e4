Namespace Inventory
Public Class invfrep
    Public Sub New()
        InitializeComponent()
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(380, 85))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again.
    ''' </summary>
    Private Sub invfrep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        fillcombo(ComboBox1, "select distinct Inv_id from items order by Inv_id")
        fillcombo(ComboBox2, "select distinct name from items order by name")
    End Sub

    ''' <summary>
    ''' Opens the stock report of the chosen warehouse and item (all when empty): Stock reads inv,
    ''' itm and recr.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        inv = Trim(ComboBox1.Text)
        itm = Trim(ComboBox2.Text)
        recr = False
        Dim f As New Stock
        f.Text = Me.Text
        f.Show()
    End Sub
End Class
End Namespace
