Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

Imports System
Imports System.ComponentModel

''' <summary>
''' Cache factory for FiveSectionReportE (the change-unit report of CheckOutFolioForm), made like
''' CachedFiveSectionReportA and B: the setters discard their value, so each getter always
''' returns the same result.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), _
 "report.bmp")> Public Class CachedFiveSectionReportE : Inherits Component
    Implements ICachedReport

    Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

    Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As FiveSectionReportE = New FiveSectionReportE
        rpt.Site = Me.Site
        Return rpt
    End Function

    Overridable Function GetCustomizedCacheKey( _
        ByVal request As RequestContext) _
    As String Implements ICachedReport.GetCustomizedCacheKey
        Return Nothing
    End Function

End Class

''' <summary>
''' The report CachedFiveSectionReportE creates. Its stored layout is not in the repo.
''' </summary>
Public Class FiveSectionReportE : Inherits ReportClass
End Class
