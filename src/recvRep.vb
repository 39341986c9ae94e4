Namespace Inventory
Public Class recvRep
    Public Sub New()
        InitializeComponent()
        ' Hidden, not closed, by Button1: frmmain shows the same window again from its reports menu.
        titlebar(Me, Panel1, Button1, Button2, True, New Size(380, 85))
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as on showing; on showing, the filter lists are read
    ''' again.
    ''' </summary>
    Private Sub recvRep_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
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
