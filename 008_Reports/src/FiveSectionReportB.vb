' Exposes FiveSectionReportB to callers through an ICachedReport component and defines that report
' class. CachedFiveSectionReportB answers cache questions with constants and builds a fresh report
' for each CreateReport request. FiveSectionReportB fetches its resource names from
' Resources2.StringTable on every read and gives typed access to the first five entries of
' ReportDefinition.Sections. The setters of all overridden properties do nothing, so the returned
' values can only change by overriding.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

Imports System
Imports System.ComponentModel

''' <summary>
''' The designer toolbox shows the report.bmp bitmap found among the resources of the assembly that
''' defines ExportOptions.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), _
 "report.bmp")> Public Class CachedFiveSectionReportB : Inherits Component
    Implements ICachedReport

    Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' The getter always answers False and the setter ignores its value, so every instance reports
    ''' that database logon information is not shared.
    ''' </summary>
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
    ''' A new FiveSectionReportB is built on each call rather than reused. It receives this
    ''' component's Site so that it sits under the same site as the wrapper.
    ''' </summary>
    Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As FiveSectionReportB = New FiveSectionReportB
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' The request is not inspected, and the method returns Nothing for any input.
    ''' </summary>
    Overridable Function GetCustomizedCacheKey( _
        ByVal request As RequestContext) _
    As String Implements ICachedReport.GetCustomizedCacheKey

        Dim key As String
        key = Nothing

        Return key
    End Function

End Class

Public Class FiveSectionReportB : Inherits ReportClass
    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides Property ResourceName() As String
        Get
            Return Resources2.StringTable.GetString2(389840)
        End Get
        Set(ByVal Value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The getter is fixed at True and the setter throws the value away, so assigning False has no
    ''' effect.
    ''' </summary>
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
            Return Resources2.StringTable.GetString2(389844)
        End Get
        Set(ByVal Value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The names count from 1 and the collection index counts from 0: Section1 is Sections(0), and
    ''' Section5 is Sections(4). The attributes hide these properties from the property browser and
    ''' keep them out of designer serialization.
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
End Class
