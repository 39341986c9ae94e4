Namespace Inventory
''' <summary>
''' Report of the damaged-goods voucher (outputsand), over DataSet3.inv_bad.
''' </summary>
Public Class badcry
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "badcry.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property
End Class
End Namespace
