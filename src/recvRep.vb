Namespace Inventory
Public Class recvRep
    Public Sub New()
        InitializeComponent()
        reportwindow(Me, Panel1, Button1, Button2, New Size(380, 85), AddressOf lists)
    End Sub

    Private Sub lists()
        fillcombo(ComboBox1, "select name from Recivers order by name")
    End Sub

    ''' <summary>
    ''' Opens the receivers report of the chosen receiver (all when empty): Stock reads recc and recr.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        recc = Trim(ComboBox1.Text)
        recr = True
        Dim f As New Stock
        f.Text = Me.Text
        f.Show()
    End Sub
End Class
End Namespace
