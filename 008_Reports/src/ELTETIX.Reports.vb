' Wraps eight Crystal Reports report definitions as typed ReportClass subclasses, and pairs
' ReportOne2 through ReportSeven2 with Component classes that implement ICachedReport. Each report
' class gets its two resource names from Resources2.StringTable.GetString2 using a fixed pair of
' numeric ids. It exposes its sections by position through read-only properties that the designer
' hides. A caller asks a cached component for CreateReport, which builds a fresh report object and
' hands it the component's Site, and the same component answers the caching questions with fixed
' values. Every property setter in these classes is empty, so assigning any of these properties
' has no effect and the getters keep returning what they computed before.
Imports System.ComponentModel

''' <summary>
''' A typed report that supplies its resource names through the overrides below and gives positional
''' access to the sections of its loaded ReportDefinition. Its FirstSection to FifthSection
''' properties need that definition to hold at least five sections.
''' </summary>
Public Class ReportOne2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass


    ''' <summary>
    ''' Only runs the base ReportClass constructor. The report's identity comes from the overridden
    ''' properties in the region below, not from any state set here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#Region " Report Properties "

    ''' <summary>
    ''' Looks the name up by id 390160 on every read and does not store it. The setter is empty, so
    ''' an assigned name is discarded and the next read returns the table value again.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return Resources2.StringTable.GetString2(390160)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    ''' <summary>
    ''' Hard-wired to True. Because the setter ignores its value, code that sets NewGenerator to
    ''' False still reads True back.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Same lookup as ResourceName but with id 390164, four above ResourceName's id. Each report
    ''' class here uses its own pair spaced the same way, for example 390168 and 390172 in
    ''' ReportTwo2.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return Resources2.StringTable.GetString2(390164)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Reads ReportDefinition.Sections(0) on each access, so it reflects whatever definition is
    ''' loaded at that moment. Browsable(False) keeps it out of the property grid, and
    ''' DesignerSerializationVisibility.Hidden stops designer code generation from writing it out.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    ''' <summary>
    ''' Index 1. The five section properties map their names to indexes 0 through 4 in order, and
    ''' none of them can be assigned.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    ''' <summary>
    ''' Index 4 is the highest this class exposes, so reading it needs a definition with at least
    ''' five sections. What happens with fewer is left to the Sections collection.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

''' <summary>
''' ToolboxBitmap takes the toolbox icon from a resource named report.bmp, found through the
''' ExportOptions type. As a Component implementing ICachedReport, the class gives a report consumer
''' ReportOne2 instances and caching settings without constructing the report directly.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportOne3
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds a new ReportOne2 on every call, so two calls never return the same instance. Any
    ''' reuse of a report has to come from the caller, guided by IsCacheable and
    ''' GetCustomizedCacheKey.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.IReportSource.CreateReport

        Dim rpt As New ReportOne2
        ' Hands this component's Site to the report so both belong to the same container. When
        ' this component was never sited, Site is Nothing and the report receives Nothing.
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' Returns Nothing for every request and never reads the request argument, so no key varies
    ''' with the caller's context.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

    ''' <summary>
    ''' Always True. The empty setter means assignment cannot turn caching off; only an override of
    ''' this Overridable property can.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' Always False, and assigned values are dropped like every other setter here. A subclass can
    ''' override the property to return True.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Passes through the library constant CachedReportConstants.DEFAULT_TIMEOUT rather than a
    ''' value of its own. Setting a different TimeSpan changes nothing.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)

        End Set
    End Property

End Class


''' <summary>
''' Same shape as ReportOne2, with five positional sections. Only the two resource ids it reads
''' differ.
''' </summary>
Public Class ReportTwo2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass


    Public Sub New()
        MyBase.New()
    End Sub

#Region " Report Properties "

    Public Overrides Property ResourceName() As String
        Get
            ' Short name from id 390168, fetched afresh on each read and not assignable.
            Return Resources2.StringTable.GetString2(390168)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Fixed True whatever is assigned.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overrides Property FullResourceName() As String
        Get
            ' Full name from id 390172, four above this class's ResourceName id.
            Return Resources2.StringTable.GetString2(390172)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Sections(0) of the current definition, hidden from the property grid and from designer
    ''' serialization.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    ''' <summary>
    ''' Index 4, so this report's definition must hold at least five sections for the property to
    ''' resolve.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

''' <summary>
''' Factory component for ReportTwo2, matching CachedReportOne3 in every caching answer.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportTwo3
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A fresh ReportTwo2 per call, so changes made to one returned report do not reach reports
    ''' from later calls.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.IReportSource.CreateReport

        Dim rpt As New ReportTwo2
        ' Copies the Site reference, which is Nothing when this component has no container.
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' Ignores the request and returns Nothing in all cases.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

    ''' <summary>
    ''' Reports True on every read, and writes are discarded.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' Fixed False. Assigning True has no effect unless a subclass overrides the property.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Defers to the library's DEFAULT_TIMEOUT, and the setter discards any TimeSpan given.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)

        End Set
    End Property

End Class

''' <summary>
''' Third report class, identical in structure to ReportOne2, with its own resource id pair.
''' </summary>
Public Class ReportThree2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass


    Public Sub New()
        MyBase.New()
    End Sub

#Region " Report Properties "

    Public Overrides Property ResourceName() As String
        Get
            ' Id 390176 for the short name, read on every access.
            Return Resources2.StringTable.GetString2(390176)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overrides Property FullResourceName() As String
        Get
            ' Id 390180, keeping the gap of four above ResourceName's id.
            Return Resources2.StringTable.GetString2(390180)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Positional access starting at index 0 of ReportDefinition.Sections.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    ''' <summary>
    ''' Needs at least five sections in the loaded definition because it reads index 4.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

''' <summary>
''' Cached wrapper for ReportThree2, with the same constant answers as the other wrappers.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportThree3
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates a new ReportThree2 each time it is called.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.IReportSource.CreateReport

        Dim rpt As New ReportThree2
        ' Gives the report this component's Site, possibly Nothing.
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' No custom key. The result is Nothing regardless of request.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

    ''' <summary>
    ''' True on every read, and assignment is ignored.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' Always False on read.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Library default timeout, and assigning another value has no effect.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)

        End Set
    End Property

End Class

''' <summary>
''' Fourth report class, built the same way, reading ids 390184 and 390188.
''' </summary>
Public Class ReportFour2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass


    Public Sub New()
        MyBase.New()
    End Sub

#Region " Report Properties "

    Public Overrides Property ResourceName() As String
        Get
            ' Short name by id 390184, looked up on each read.
            Return Resources2.StringTable.GetString2(390184)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Returns True regardless of any assignment.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overrides Property FullResourceName() As String
        Get
            ' Full name by id 390188.
            Return Resources2.StringTable.GetString2(390188)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Section at index 0, recomputed from ReportDefinition on every read.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    ''' <summary>
    ''' Index 4, which requires at least five sections in the definition.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

''' <summary>
''' Cached wrapper producing ReportFour2 objects.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportFour3
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns a newly built ReportFour2 on every call.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.IReportSource.CreateReport

        Dim rpt As New ReportFour2
        ' Shares the component's Site, possibly Nothing, with the new report.
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' Always Nothing, and the request is unused in building it.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

    ''' <summary>
    ''' Fixed True, and the setter discards its value.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' Fixed False, and the setter discards its value.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Mirrors CachedReportConstants.DEFAULT_TIMEOUT and ignores writes.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)

        End Set
    End Property

End Class

''' <summary>
''' Fifth report class, reading ids 390192 and 390196, with five positional sections.
''' </summary>
Public Class ReportFive2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass


    Public Sub New()
        MyBase.New()
    End Sub

#Region " Report Properties "

    Public Overrides Property ResourceName() As String
        Get
            ' Id 390192, looked up on every read.
            Return Resources2.StringTable.GetString2(390192)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Constant True. Assignments do not stick.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overrides Property FullResourceName() As String
        Get
            ' Id 390196, four above this class's ResourceName id.
            Return Resources2.StringTable.GetString2(390196)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Shortcut to Sections(0), hidden from the designer.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    ''' <summary>
    ''' Reads index 4, so the definition must have five or more sections.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

''' <summary>
''' Cached wrapper producing ReportFive2 objects.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportFive3
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' One new ReportFive2 per call, never a shared instance.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.IReportSource.CreateReport

        Dim rpt As New ReportFive2
        ' Passes on the component's Site, which may be Nothing.
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' Nothing for any request.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

    ''' <summary>
    ''' Caching flag fixed at True.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' Logon sharing fixed at False.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Library default timeout, and the setter is a no-op.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)

        End Set
    End Property

End Class

''' <summary>
''' Sixth report class, reading ids 390200 and 390204, with five positional sections.
''' </summary>
Public Class ReportSix2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass


    Public Sub New()
        MyBase.New()
    End Sub

#Region " Report Properties "

    Public Overrides Property ResourceName() As String
        Get
            ' Id 390200, read afresh each time.
            Return Resources2.StringTable.GetString2(390200)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Always True.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overrides Property FullResourceName() As String
        Get
            ' Id 390204.
            Return Resources2.StringTable.GetString2(390204)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Section at index 0 of the loaded definition.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    ''' <summary>
    ''' Index 4, so the definition needs at least five sections.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

''' <summary>
''' Cached wrapper producing ReportSix2 objects.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportSix3
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds a new ReportSix2 on each call.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.IReportSource.CreateReport

        Dim rpt As New ReportSix2
        ' Shares this component's Site, or Nothing when unsited.
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' Returns Nothing without reading request.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

    ''' <summary>
    ''' True, whatever is assigned.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' False, whatever is assigned.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' The library DEFAULT_TIMEOUT, not configurable through the setter.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)

        End Set
    End Property

End Class

''' <summary>
''' Seventh report class and the only one here exposing seven sections, so its definition must hold
''' at least seven. It reads ids 390208 and 390212.
''' </summary>
Public Class ReportSeven2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass


    Public Sub New()
        MyBase.New()
    End Sub

#Region " Report Properties "

    Public Overrides Property ResourceName() As String
        Get
            ' Id 390208, looked up per read.
            Return Resources2.StringTable.GetString2(390208)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Fixed True.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overrides Property FullResourceName() As String
        Get
            ' Id 390212, four above ResourceName's.
            Return Resources2.StringTable.GetString2(390212)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Index 0 of the seven positional section properties, which run over indexes 0 through 6.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    ''' <summary>
    ''' Index 5. Together with SeventhSection it extends this class past the five sections the other
    ''' report classes expose.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SixthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    ''' <summary>
    ''' Index 6, the last one exposed, so reading it needs at least seven sections in the
    ''' definition.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SeventhSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
End Class

''' <summary>
''' Cached wrapper producing ReportSeven2 objects.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportSeven3
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns a fresh ReportSeven2 each call.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.IReportSource.CreateReport

        Dim rpt As New ReportSeven2
        ' Copies the component's Site onto the report, which may be Nothing.
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' No per-request key, so Nothing is returned.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

    ''' <summary>
    ''' Caching flag locked to True.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' Logon sharing locked to False.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Library default timeout, and writes are ignored.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)

        End Set
    End Property

End Class

''' <summary>
''' Eighth report class, reading ids 390216 and 390220, with five positional sections like most of
''' the others.
''' </summary>
Public Class ReportEight2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass


    Public Sub New()
        MyBase.New()
    End Sub

#Region " Report Properties "

    Public Overrides Property ResourceName() As String
        Get
            ' Id 390216, looked up on each read.
            Return Resources2.StringTable.GetString2(390216)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' True regardless of assignment.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overrides Property FullResourceName() As String
        Get
            ' Id 390220, four above this class's ResourceName id.
            Return Resources2.StringTable.GetString2(390220)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Sections(0) of the current definition, hidden from designer tools.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    ''' <summary>
    ''' Index 4, requiring at least five sections in this report's definition.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

#If False Then ' CachedReportEight2 also stands in ASIRP9.vb; that copy is built.
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportEight2
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.IReportSource.CreateReport

        Dim rpt As New ReportEight2
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)

        End Set
    End Property

End Class
#End If
