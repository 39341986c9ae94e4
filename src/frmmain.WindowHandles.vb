Namespace Inventory
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores each window's current handle in row 0 of allforms, in loadforms' index order, so
    ''' that a handle made anew after loadforms (TopLevel/Parent changes) is not left stale.
    ''' </summary>
    Sub addhandle()
        Dim forms() As Form = {Me, returnesreport, Statistics, recevreport, suppreport, invreport, frmreturns, badreport, rtnreport,
            frmbad, frmoutrepo, frminrepo, frmgoodrepo, frmsupp, frmcustom, frmgoods, frminventory, frmpro, frmincoming, frmout,
            frmunits, frmchild, reactive, suppactive}
        For i As Integer = 0 To forms.Length - 1
            allforms(0, i) = forms(i).Handle
        Next
    End Sub
End Class
End Namespace
