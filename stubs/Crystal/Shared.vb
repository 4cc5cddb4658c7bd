' Stand-in for Crystal Reports (CrystalDecisions.Shared and CrystalDecisions.ReportSource):
' the export formats, page settings and cached-report interfaces the reports use.

Namespace CrystalDecisions.[Shared]

    Public Enum ExportFormatType
        Excel = 4
        PortableDocFormat = 5
    End Enum

    ''' <summary>
    ''' Only Letter is defined here, and ReportDocument never reads the paper size. Crystal Reports
    ''' offers many sizes and prints on the one chosen.
    ''' </summary>
    Public Enum PaperSize
        PaperLetter = 1
    End Enum

    Public Enum PaperOrientation
        Portrait = 1
        Landscape = 2
    End Enum

    ''' <summary>Margins in twips.</summary>
    Public Class PageMargins
        Public leftMargin, topMargin, rightMargin, bottomMargin As Integer

        Public Sub New(ByVal leftMargin As Integer, ByVal topMargin As Integer, ByVal rightMargin As Integer, ByVal bottomMargin As Integer)
            Me.leftMargin = leftMargin
            Me.topMargin = topMargin
            Me.rightMargin = rightMargin
            Me.bottomMargin = bottomMargin
        End Sub
    End Class

    ''' <summary>Only named by the ToolboxBitmap attributes of the cached reports.</summary>
    Public Class ExportOptions
    End Class

    Public Class RequestContext
    End Class

    ''' <summary>Only imported.</summary>
    Public NotInheritable Class SharedConstants
    End Class

End Namespace

Namespace CrystalDecisions.ReportSource

    Public Interface IReportSource
        Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
    End Interface

    Public Interface ICachedReport
        Inherits IReportSource
        Property IsCacheable() As Boolean
        Property ShareDBLogonInfo() As Boolean
        Property CacheTimeOut() As TimeSpan
        Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String
    End Interface

    Public NotInheritable Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(10)
    End Class

End Namespace
