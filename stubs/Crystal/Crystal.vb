' Stand-in for the Crystal Reports classes the warehouse program names (the report engine and its
' viewer are not to be had here). A report keeps the DataSet handed to SetDataSource, and the
' viewer shows that DataSet's rows in a grid. The .rpt layouts are not loaded.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class Section
    End Class

    Public Class SectionCollection
        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                Return New Section
            End Get
        End Property
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New SectionCollection
    End Class

    Public Class ReportDocument
        Inherits Component

        Public ReadOnly Property ReportDefinition As New ReportDefinition
        ''' <summary>The data handed to the report, shown by the viewer.</summary>
        Public ReadOnly Property DataSource As DataSet

        Public Sub SetDataSource(ByVal dataSet As DataSet)
            _DataSource = dataSet
        End Sub
    End Class

    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String
    End Class
End Namespace

Namespace CrystalDecisions.Shared
    Public Class ExportOptions
    End Class

    Public Class RequestContext
    End Class
End Namespace

Namespace CrystalDecisions.ReportSource
    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String
    End Interface

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromHours(6)
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    ''' <summary>Shows the first table holding rows (else the first table) of the report's DataSet.</summary>
    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly view As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
            .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
        Private source As Object

        Public Property ActiveViewIndex As Integer
        Public Property DisplayGroupTree As Boolean
        Public Property SelectionFormula As String
        Public Property ViewTimeSelectionFormula As String

        Public Sub New()
            Controls.Add(view)
        End Sub

        ''' <summary>The grid inside, for reading what the viewer shows.</summary>
        Public ReadOnly Property Grid As DataGridView
            Get
                Return view
            End Get
        End Property

        Public Property ReportSource As Object
            Get
                Return source
            End Get
            Set(ByVal value As Object)
                source = value
                view.DataSource = Nothing
                Dim rep = TryCast(value, CrystalDecisions.CrystalReports.Engine.ReportDocument)
                If rep Is Nothing OrElse rep.DataSource Is Nothing OrElse rep.DataSource.Tables.Count = 0 Then Exit Property
                Dim shown As DataTable = rep.DataSource.Tables(0)
                For Each t As DataTable In rep.DataSource.Tables
                    If t.Rows.Count > 0 Then shown = t : Exit For
                Next
                view.DataSource = shown
            End Set
        End Property
    End Class
End Namespace
