Namespace Inventory
''' <summary>
''' Report of the receivers report (Stock, recr = True), over DataSet6.Recivers.
''' </summary>
Public Class recrep
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "recrep.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property
End Class
End Namespace
