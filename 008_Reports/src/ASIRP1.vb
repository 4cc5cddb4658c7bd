''' <summary>
''' Defines a Crystal Reports report class with ten sections and a component that hands out
''' instances of it through the ICachedReport contract. SectionedReportThree takes both of its
''' resource names from Resources2.StringTable lookups and exposes its sections by fixed zero-based
''' position. CachedReportThree2 tells the cache consumer that the report is cacheable, uses the
''' library's default timeout and does not share database logon info. Its CreateReport builds a
''' fresh SectionedReportThree that takes on the component's Site. Neither class declares fields, so
''' the two are linked only through CreateReport.
''' </summary>
Public Class SectionedReportThree
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The resource name is not a literal: it is the string that Resources2.StringTable.GetString2
    ''' returns for a fixed numeric key. The setter discards its value, so each read repeats the
    ''' lookup and an assignment never changes what is returned.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return Resources2.StringTable.GetString2(389688)
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The getter is constant True and the setter ignores assignments, so the base ReportClass sees
    ''' the same value whatever callers set.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Uses a second key from the same string table, different from the ResourceName key. Each
    ''' report class in these files has its own pair of keys, so a copied class that keeps both keys
    ''' would return the same names as the class it was copied from.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return Resources2.StringTable.GetString2(389692)
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Hidden stops the designer from serializing this property and Browsable(False) keeps it out
    ''' of the property grid. Every section accessor below carries the same pair of attributes.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property FirstSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections is indexed from zero in the order of the loaded ReportDefinition, so each
            ' property's index is one less than the ordinal in its name. Nothing is cached, and
            ' each read goes back through ReportDefinition.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SecondSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ThirdSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property FourthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property FifthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SixthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SeventhSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property EighthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NinthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TenthSection() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The last accessor reads index 9. This class exposes ten positions, so the loaded
            ' definition needs at least ten sections for every accessor to resolve.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property

End Class

''' <summary>
''' ToolboxBitmap looks for a resource named report.bmp alongside
''' CrystalDecisions.Shared.ExportOptions, and the designer toolbox shows that image for this
''' component.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedReportThree2
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constant True with an empty setter, so the cache consumer is always told this report may be
    ''' cached.
    ''' </summary>
    Public Overridable Overloads Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Constant False with an empty setter, so database logon info is never declared shareable.
    ''' </summary>
    Public Overridable Overloads Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Returns the library's DEFAULT_TIMEOUT constant; assigning a different TimeSpan has no
    ''' effect.
    ''' </summary>
    Public Overridable Overloads Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)

        End Set
    End Property

    ''' <summary>
    ''' Builds a new SectionedReportThree on every call instead of returning a held instance,
    ''' because the component keeps no state. Any reuse of report objects is left to the
    ''' ICachedReport caller.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rptDoc As SectionedReportThree
        rptDoc = New SectionedReportThree
        ' Passes the component's Site on to the report so that both share one container context.
        ' If this component is not sited, Site is Nothing and the report receives Nothing.
        rptDoc.Site = Me.Site
        Return rptDoc
    End Function

    ''' <summary>
    ''' The request argument is never read and the result is always Nothing, so every request gets
    ''' the same answer and no custom cache key is offered.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function
End Class
