' Provides Rcommunications50_copy through R_Communications50_copy, a component that implements
' ICachedReport with constant cache settings. The wrapper creates a new report for each
' CreateReport call and hands it the wrapper's Site. The report class draws its resource names
' from Resources2.StringTable and exposes six report sections by position. The wrapper and the
' report class share a pattern: every overridden property has a setter that drops its value, so
' the getter's result is the only value ever seen.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

Imports System
Imports System.ComponentModel

''' <summary>
''' The toolbox bitmap is the resource named report.bmp in the assembly of ExportOptions.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), _
 "report.bmp")> Public Class R_Communications50_copy : Inherits Component
    Implements ICachedReport

    ''' <summary>
    ''' IsCacheable is fixed at True. The empty setter means assignments are silently ignored.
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

    ''' <summary>
    ''' The timeout comes from the shared DEFAULT_TIMEOUT constant, so changing that constant
    ''' changes it for every wrapper that reads it.
    ''' </summary>
    Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

    ''' <summary>
    ''' Returns a fresh Rcommunications50_copy each time, attached to this component's Site.
    ''' </summary>
    Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As Rcommunications50_copy = New Rcommunications50_copy
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' The returned key is Nothing regardless of the request passed in.
    ''' </summary>
    Overridable Function GetCustomizedCacheKey( _
        ByVal request As RequestContext) _
    As String Implements ICachedReport.GetCustomizedCacheKey

        Dim key As String
        key = Nothing

        Return key
    End Function

End Class

Public Class Rcommunications50_copy : Inherits ReportClass
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' ResourceName and FullResourceName are both read from Resources2.StringTable on each access,
    ''' each with its own id. Assigned values are discarded.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return Resources2.StringTable.GetString2(389800)
        End Get
        Set(ByVal Value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return Resources2.StringTable.GetString2(389804)
        End Get
        Set(ByVal Value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Section1 reads index 0 of ReportDefinition.Sections, and each later property reads one index
    ''' higher. Browsable(False) and the Hidden serialization setting keep them out of the designer.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As Section
        Get
            Return ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As Section
        Get
            Return ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As Section
        Get
            Return ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property

    ''' <summary>
    ''' The sixth property reads index 5, the last one this class exposes by name.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section6() As Section
        Get
            Return ReportDefinition.Sections(5)
        End Get
    End Property
End Class
