' Wraps SevenSectionReportSix in a component that gives fixed cache settings and builds report
' instances through ICachedReport. Callers read IsCacheable, ShareDBLogonInfo and CacheTimeOut,
' whose setters drop every assignment, then call CreateReport each time they need a new document.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

Imports System
Imports System.ComponentModel

<ToolboxBitmapAttribute(GetType(ExportOptions), _
 "report.bmp")> Public Class CachedSevenSectionReportSix : Inherits Component
    Implements ICachedReport

    ''' <summary>
    ''' The setter is empty, so this reads True whatever is assigned. Only a subclass override can
    ''' change it.
    ''' </summary>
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

    ''' <summary>
    ''' Each call returns a new report that is given this component's Site, so the report shares the
    ''' same container services as the component.
    ''' </summary>
    Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As SevenSectionReportSix = New SevenSectionReportSix
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' No part of the request is read. Nothing is returned for every request.
    ''' </summary>
    Overridable Function GetCustomizedCacheKey( _
        ByVal request As RequestContext) _
    As String Implements ICachedReport.GetCustomizedCacheKey

        Dim key As String
        key = Nothing

        Return key
    End Function

End Class

''' <summary>
''' The report CachedSevenSectionReportSix creates. Its stored layout is not in the repo.
''' </summary>
Public Class SevenSectionReportSix : Inherits ReportClass
End Class
