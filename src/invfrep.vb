Namespace Inventory
Public Class invfrep
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(380, 85), AddressOf lists)
    End Sub

    Private Sub lists()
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
