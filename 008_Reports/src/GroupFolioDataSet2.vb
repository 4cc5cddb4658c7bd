' Defines a typed DataSet with two typed tables, each with its own typed row class, row event-args
' class and row-event delegate. InitClass builds one table with fourteen columns (text, dates, a
' Long quantity and Double amounts) and one with seven (text plus an Integer). The dataset keeps
' direct references to both tables in fields, and each table keeps references to its columns.
' RefreshTableReferences re-points the table fields by name and can have each table rebind its
' column fields through BindColumns; this runs after cloning, runtime deserialisation, XML
' reading, or the removal of a table or relation. Rows the tables create come from
' NewRowFromBuilder, so they are typed rows that cache their owning table and read and write cells
' through its column fields. When incoming data carries its own schema, that schema is first
' loaded into a plain DataSet, typed tables are built from its tables, and Merge copies in the
' columns (and, when reading XML, the rows).
Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet whose XML root element name is set by XmlRoot and whose XML-serialisation schema
''' comes from the shared GetTypedDataSetSchema named by XmlSchemaProvider. Serializable lets it
''' pass through runtime serialisation, which enters through the protected constructor that takes
''' SerializationInfo.
''' </summary>
<Global.System.Serializable(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsGroupFolioResConfirmation"),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Public Class GroupFolioDataSet2
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the first typed table. InitClass sets it, and RefreshTableReferences
    ''' re-points it by name, leaving it Nothing when Tables has no table of the looked-up name.
    ''' </summary>
    Private tableConfirmation As ConfirmationTable

    ''' <summary>
    ''' Cached reference to the second typed table, kept in step with Tables in the same way as the
    ''' field above.
    ''' </summary>
    Private tableConfig As ConfigTable

    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode. It starts as IncludeSchema and
    ''' InitClass sets it again. Clone copies it by hand, because the base class never sees this
    ''' private field.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Builds an empty instance. InitClass sets the dataset name, namespace and both tables between
    ''' BeginInit and EndInit. Only after that are the schema-change handlers attached, so they
    ''' watch later changes only.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One delegate instance serves both collections, so removing any table or any relation
        ' makes SchemaChanged re-point the cached table fields.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Rebuilds an instance from runtime serialisation. The False argument tells the base
    ''' constructor not to build the schema itself, so this constructor takes one of three paths:
    ''' binary remoting format, schema carried in the stream, or schema left out.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' In binary format the tables come back through their own serialisation constructors,
        ' which already call BindColumns. Only the dataset's table fields need re-pointing here,
        ' so False skips a second round of column binding.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.RefreshTableReferences(False)
            ' DataTables and RelationCollection return the same base collections as Tables and
            ' Relations, so these handlers watch the same collections as in the public
            ' constructor.
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.DataTables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.RelationCollection.CollectionChanged, schemaChangedHandler1
            ' Leaves before the schema-string handling below, which applies only to the non-binary
            ' formats.
            Return
        End If
        ' The schema text is stored in the serialisation info under a key from the resource
        ' lookup; both branches below parse this string.
        Dim strSchema As String = CType(info.GetValue(Resources2.StringTable.GetString2(280612), GetType(String)), String)
        ' When the stream includes the schema, it is parsed into a plain DataSet and the typed
        ' tables are rebuilt from that DataSet's tables instead of coming from InitClass.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' A typed table is added only when the parsed schema contains a table of the looked-up
            ' name. The typed constructor copies table-level settings but creates no columns; the
            ' columns arrive with the Merge below.
            If (Not (ds.Tables(Resources2.StringTable.GetString2(280616))) Is Nothing) Then
                Me.Tables.Add(New ConfirmationTable(ds.Tables(Resources2.StringTable.GetString2(280620))))
            End If
            If (Not (ds.Tables(Resources2.StringTable.GetString2(280624))) Is Nothing) Then
                Me.Tables.Add(New ConfigTable(ds.Tables(Resources2.StringTable.GetString2(280628))))
            End If
            ' Copies the dataset-level settings from the parsed schema onto this instance. At this
            ' point the typed tables added above still have no columns.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with preserveChanges False and MissingSchemaAction.Add adds the columns,
            ' constraints and relations that the typed tables lack, matching tables by name. The
            ' parsed DataSet was filled by ReadXmlSchema and holds no rows, so this step carries
            ' schema only.
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            ' Re-points both table fields and, through the True default, has each found table bind
            ' its column fields now that Merge has created the columns.
            Me.RefreshTableReferences()
        Else
            ' Without a schema in the stream, the schema text is read straight into this instance.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialised rows into the tables that are now in place. This must come after
        ' the schema steps above, because rows need their columns to exist.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, so the table additions and merges made during
        ' deserialisation do not reach SchemaChanged.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.RelationCollection.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Returns the cached field, so it gives Nothing after the table has been removed from Tables
    ''' or when deserialisation found no table of that name. Content visibility lets a designer
    ''' serialise the table's contents; Browsable False hides the property from property grids.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Confirmations() As ConfirmationTable
        Get
            Return Me.tableConfirmation
        End Get
    End Property

    ''' <summary>
    ''' Returns the cached second-table field; it is Nothing under the same conditions as
    ''' Confirmations.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Configs() As ConfigTable
        Get
            Return Me.tableConfig
        End Get
    End Property

    ''' <summary>
    ''' Overrides the base property so the chosen mode is held in this class's own field. InitClass
    ''' resets it to IncludeSchema, and Clone carries it over to the copy.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.BrowsableAttribute(True), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the base Tables collection under another name; the binary branch of the
    ''' deserialisation constructor attaches its handler through it.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DataTables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Exposes the base Relations collection; both deserialisation branches attach the
    ''' schema-change handler through it.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property RelationCollection() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Base-class hook that rebuilds the default schema. It repeats the public constructor's
    ''' initialisation but does not attach the schema-change handlers.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Returns a schema-only copy of this dataset as the typed class, with its table fields and
    ''' column fields pointing into the copy.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' The base Clone builds a copy of this type. The copy's cached table and column fields
        ' must then be re-pointed at its own tables, and RefreshTableReferences does this by name.
        Dim cln As GroupFolioDataSet2 = CType(MyBase.Clone, GroupFolioDataSet2)
        cln.RefreshTableReferences()
        ' The mode is held in a private field of this class, so it is copied explicitly.
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False for both collections keeps Tables and Relations out of designer
    ''' serialisation; an instance created from designer code gets its tables from InitClass
    ''' instead.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads this dataset from XML on the XmlSerializer path. DetermineSchemaSerializationMode
    ''' inspects the reader to decide whether the XML carries its own schema.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset first drops the current tables and relations, so the typed tables built below
            ' are the only ones and adding them cannot clash with an existing table name.
            Me.Reset()
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ' ReadXml on the plain DataSet loads both the inline schema and the rows that follow
            ' it.
            ds.ReadXml(reader)
            ' As in the deserialisation constructor, a typed table is added only when the XML
            ' defined a table of the looked-up name, and it starts with no columns.
            If (Not (ds.Tables(Resources2.StringTable.GetString2(280632))) Is Nothing) Then
                Me.Tables.Add(New ConfirmationTable(ds.Tables(Resources2.StringTable.GetString2(280636))))
            End If
            If (Not (ds.Tables(Resources2.StringTable.GetString2(280640))) Is Nothing) Then
                Me.Tables.Add(New ConfigTable(ds.Tables(Resources2.StringTable.GetString2(280644))))
            End If
            ' Dataset-level settings are taken from what ReadXml found, overriding the values that
            ' InitClass gave this instance.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Unlike the constructor, this Merge also copies rows, because the plain DataSet was
            ' filled by ReadXml rather than ReadXmlSchema. The typed tables receive both columns
            ' and data here.
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.RefreshTableReferences()
        Else
            ' Without an inline schema, the XML is read into this instance as it stands. The
            ' references are refreshed afterwards in case the read changed its tables.
            Me.ReadXml(reader)
            Me.RefreshTableReferences()
        End If
    End Sub

    ''' <summary>
    ''' Produces the dataset's XSD as an XmlSchema object by writing it with WriteXmlSchema into
    ''' memory and parsing it back. A Nothing encoding makes XmlTextWriter write UTF-8. With no
    ''' validation handler, XmlSchema.Read throws if the schema is invalid.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream; without this, the reader would start at the end of what was just
        ' written and find no schema.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shortcut that re-points the table fields and also rebinds each table's column fields.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Overloads Sub RefreshTableReferences()
        Me.RefreshTableReferences(True)
    End Sub

    ''' <summary>
    ''' Looks each table up in the base Tables by a name from the resource lookup and stores it,
    ''' cast to its typed class, in the matching field. A missing name gives Nothing. A table of
    ''' that name that is not the typed class makes CType throw InvalidCastException. With initTable
    ''' True, each table found also runs BindColumns.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Overloads Sub RefreshTableReferences(ByVal initTable As Boolean)
        Me.tableConfirmation = CType(MyBase.Tables(Resources2.StringTable.GetString2(280648)), ConfirmationTable)
        ' Column binding is skipped when the field is Nothing, so a missing table leaves that
        ' field Nothing without raising an error.
        If (initTable = True) Then
            If (Not (Me.tableConfirmation) Is Nothing) Then
                Me.tableConfirmation.BindColumns()
            End If
        End If
        Me.tableConfig = CType(MyBase.Tables(Resources2.StringTable.GetString2(280652)), ConfigTable)
        If (initTable = True) Then
            If (Not (Me.tableConfig) Is Nothing) Then
                Me.tableConfig.BindColumns()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the dataset name, an empty prefix, the namespace, constraint enforcement and
    ''' IncludeSchema mode, then creates both typed tables and adds them in that order. Each table's
    ''' constructor has already created and bound its columns before the table is added.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClass()
        Me.DataSetName = Resources2.StringTable.GetString2(280656)
        Me.Prefix = ""
        Me.Namespace = Resources2.StringTable.GetString2(280660)
        ' Constraints are enforced from the start, so rows that break a constraint added to these
        ' tables are rejected on entry.
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableConfirmation = New ConfirmationTable
        MyBase.Tables.Add(Me.tableConfirmation)
        Me.tableConfig = New ConfigTable
        MyBase.Tables.Add(Me.tableConfig)
    End Sub

    ''' <summary>
    ''' Private ShouldSerialize functions named after the Confirmations and Configs properties tell
    ''' the designer serialiser to skip those two properties.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializeConfirmations() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializeConfigs() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Handler on both the table collection and the relation collection. Only Remove actions
    ''' matter: after a removal, a cached field could still point at a table no longer in the
    ''' dataset, so RefreshTableReferences looks the tables up again and sets fields whose table is
    ''' gone to Nothing. Adds are ignored, so a table added later under a looked-up name is not
    ''' picked up here.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.RefreshTableReferences()
        End If
    End Sub

    ''' <summary>
    ''' Schema provider named by XmlSchemaProvider on the class. It returns a complex type whose
    ''' content is a single xs:any in this dataset's namespace. It also ensures the dataset's own
    ''' XSD is in the schema set xs, so XML serialisation can describe the dataset without a fixed
    ''' element layout.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' A throwaway instance supplies the namespace for the wildcard and the XSD through
        ' GetSchemaSerializable.
        Dim ds As GroupFolioDataSet2 = New GroupFolioDataSet2
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' When xs already holds schemas for the same target namespace, each one is written out and
        ' compared byte by byte with this one. On a match the function returns the type at once
        ' and adds nothing, so repeated calls do not put a second copy of the schema into the set.
        If xs.Contains(dsSchema.TargetNamespace) Then
            ' s1 holds this dataset's schema, written once; s2 is reused for each candidate schema
            ' in turn.
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    ' SetLength(0) empties s2 so that a previous candidate's bytes cannot remain
                    ' behind a shorter one.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Lengths are compared first. For example, a 900-byte candidate against an
                    ' 850-byte s1 is skipped without reading any bytes.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Each pass reads one byte from each stream. The loop stops at the end of
                        ' s1 or at the first pair that differs. With two 850-byte streams that
                        ' differ at index 40, it stops with s1.Position at 41, which is not 850,
                        ' so that candidate is passed over.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Position equal to length means the scan reached the end of s1, and the
                        ' schema is treated as already present in xs.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Both streams are closed on every path, including the early return from inside
                ' the loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when xs has no schemas for the namespace or no candidate passed the scan; the
        ' dataset schema is added and the same wildcard type is returned.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Delegate for the second table's row events; the sender is the table and the args carry the
    ''' typed row and its DataRowAction.
    ''' </summary>
    Public Delegate Sub ConfigRowChangeEventHandler(ByVal sender As Object, ByVal e As ConfigRowEventArgs)

    ''' <summary>
    ''' Delegate for the first table's row events, with the same sender and argument pattern as the
    ''' delegate above.
    ''' </summary>
    Public Delegate Sub ConfirmationRowChangeEventHandler(ByVal sender As Object, ByVal e As ConfirmationRowEventArgs)

    ''' <summary>
    ''' Typed table whose InitClass creates fourteen columns. It hands out ConfirmationRow objects
    ''' and repeats each base row event as a typed event. Its column fields are set by InitClass
    ''' when it creates the columns. When the table was built from another table, deserialised or
    ''' cloned, BindColumns sets them by looking the columns up by name.
    ''' </summary>
    <Global.System.Serializable(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class ConfirmationTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable

        ''' <summary>
        ''' One field per column created in InitClass. ConfirmationRow reads and writes its cells
        ''' through these fields, so they must be bound before any typed row property is used.
        ''' </summary>
        Private columnCode As Global.System.Data.DataColumn

        Private columnName As Global.System.Data.DataColumn

        Private columnStartDate As Global.System.Data.DataColumn

        Private columnEndDate As Global.System.Data.DataColumn

        Private columnQuantity As Global.System.Data.DataColumn

        Private columnPrice As Global.System.Data.DataColumn

        Private columnPremium As Global.System.Data.DataColumn

        Private columnDeductible As Global.System.Data.DataColumn

        Private columnCommission As Global.System.Data.DataColumn

        Private columnTax As Global.System.Data.DataColumn

        Private columnFee As Global.System.Data.DataColumn

        Private columnLevy As Global.System.Data.DataColumn

        Private columnAdjustment As Global.System.Data.DataColumn

        Private columnRemarks As Global.System.Data.DataColumn

        ''' <summary>
        ''' Names the table from the resource lookup before InitClass, then creates the columns
        ''' between BeginInit and EndInit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
            Me.TableName = Resources2.StringTable.GetString2(280664)
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Builds an empty typed shell from a table parsed out of a schema. It copies the name,
        ''' prefix and minimum capacity. It copies case sensitivity, locale and namespace only when
        ''' they differ from the source table's dataset, so matching values stay inherited from the
        ''' dataset this table joins. It adds no columns: the caller's Merge supplies them. The
        ''' source table must belong to a DataSet, because table.DataSet is read without a check.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared through ToString, which gives the culture name, so two
            ' CultureInfo objects for the same culture count as equal and the locale stays
            ' inherited.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Serialisation constructor. The base restores the columns and rows, then BindColumns
        ''' points the column fields at the restored columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.BindColumns()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCode
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property EndDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEndDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuantity
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property PriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPrice
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property PremiumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPremium
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property DeductibleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeductible
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property CommissionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCommission
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property TaxColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTax
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property FeeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFee
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property LevyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLevy
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property AdjustmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAdjustment
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property RemarksColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRemarks
            End Get
        End Property

        ''' <summary>
        ''' Count of the Rows collection, which includes rows marked deleted but not yet accepted;
        ''' Browsable False hides it from property grids.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property RowCount() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the row at a zero-based position, cast to the typed row. An index outside 0 to
        ''' RowCount minus 1 fails in the row collection.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Default Public ReadOnly Property Item(ByVal index As Integer) As ConfirmationRow
            Get
                Return CType(Me.Rows(index), ConfirmationRow)
            End Get
        End Property

        ''' <summary>
        ''' Typed counterparts of the base row events, raised by the On overrides below after the
        ''' base handlers have run. A handler receives the same row and action as the base event.
        ''' </summary>
        Public Event ChangingRow As ConfirmationRowChangeEventHandler

        Public Event ChangedRow As ConfirmationRowChangeEventHandler

        Public Event DeletingRow As ConfirmationRowChangeEventHandler

        Public Event DeletedRow As ConfirmationRowChangeEventHandler

        ''' <summary>
        ''' Adds a row already made by this table, typically through NewConfirmationRow. The row
        ''' collection rejects a row that belongs to another table or is already in this one.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Sub AddRow(ByVal row As ConfirmationRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates a typed row, fills it from the arguments and adds it, returning the added row.
        ''' The array order must match the column order from InitClass: code, name, the two dates,
        ''' quantity, the eight Double amounts, then remarks. For example, the fifth value,
        ''' quantity, lands in the Long column only because it is the fifth column.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Function AddRow(ByVal code As String, ByVal name As String, ByVal startDate As Date, ByVal endDate As Date, ByVal quantity As Long, ByVal price As Double, ByVal premium As Double, ByVal deductible As Double, ByVal commission As Double, ByVal tax As Double, ByVal fee As Double, ByVal levy As Double, ByVal adjustment As Double, ByVal remarks As String) As ConfirmationRow
            Dim rowConfirmationRow As ConfirmationRow = CType(Me.NewRow, ConfirmationRow)
            Dim columnValuesArray() As Object = New Object() {code, name, startDate, endDate, quantity, price, premium, deductible, commission, tax, fee, levy, adjustment, remarks}
            ' ItemArray assigns all fourteen cells in one step, so the change events fire once, at
            ' the Rows.Add below, rather than once per cell.
            rowConfirmationRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowConfirmationRow)
            Return rowConfirmationRow
        End Function

        ''' <summary>
        ''' Enumerates the underlying Rows, so For Each over the table yields each row as Object;
        ''' each one is a typed row and can be cast.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Returns a schema-only copy as the typed class with its column fields bound to the copy's
        ''' own columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            ' The base copies the schema into an instance obtained from CreateInstance.
            ' BindColumns then looks the copy's columns up by name, because the copy's private
            ' fields are not filled by the base copy.
            Dim cln As ConfirmationTable = CType(MyBase.Clone, ConfirmationTable)
            cln.BindColumns()
            Return cln
        End Function

        ''' <summary>
        ''' Lets base operations such as Clone create an instance of this typed class rather than a
        ''' plain DataTable.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ConfirmationTable
        End Function

        ''' <summary>
        ''' Re-points every column field at the column of the looked-up name in Columns. A name with
        ''' no matching column leaves its field Nothing, and any typed row property that uses that
        ''' field then fails. Call this whenever Columns has been rebuilt outside InitClass.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub BindColumns()
            Me.columnCode = Me.Columns(Resources2.StringTable.GetString2(280668))
            Me.columnName = Me.Columns(Resources2.StringTable.GetString2(280672))
            Me.columnStartDate = Me.Columns(Resources2.StringTable.GetString2(280676))
            Me.columnEndDate = Me.Columns(Resources2.StringTable.GetString2(280680))
            Me.columnQuantity = Me.Columns(Resources2.StringTable.GetString2(280684))
            Me.columnPrice = Me.Columns(Resources2.StringTable.GetString2(280688))
            Me.columnPremium = Me.Columns(Resources2.StringTable.GetString2(280692))
            Me.columnDeductible = Me.Columns(Resources2.StringTable.GetString2(280696))
            Me.columnCommission = Me.Columns(Resources2.StringTable.GetString2(280700))
            Me.columnTax = Me.Columns(Resources2.StringTable.GetString2(280704))
            Me.columnFee = Me.Columns(Resources2.StringTable.GetString2(280708))
            Me.columnLevy = Me.Columns(Resources2.StringTable.GetString2(280712))
            Me.columnAdjustment = Me.Columns(Resources2.StringTable.GetString2(280716))
            Me.columnRemarks = Me.Columns(Resources2.StringTable.GetString2(280720))
        End Sub

        ''' <summary>
        ''' Creates the fourteen columns in a fixed order, each mapped as an XML element, and adds
        ''' them; this order is the one AddRow's value array relies on. Only the code column gets a
        ''' caption, from the resource lookup; the others keep their column names as captions.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitClass()
            Me.columnCode = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280724), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnCode)
            Me.columnName = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280728), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnName)
            ' Both date columns hold Date values; the typed row exposes them as non-nullable Date
            ' properties.
            Me.columnStartDate = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280732), GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnStartDate)
            Me.columnEndDate = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280736), GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnEndDate)
            ' Quantity is the only Long column; the eight columns that follow it all hold Double.
            Me.columnQuantity = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280740), GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnQuantity)
            Me.columnPrice = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280744), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnPrice)
            Me.columnPremium = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280748), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnPremium)
            Me.columnDeductible = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280752), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnDeductible)
            Me.columnCommission = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280756), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnCommission)
            Me.columnTax = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280760), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnTax)
            Me.columnFee = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280764), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnFee)
            Me.columnLevy = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280768), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnLevy)
            Me.columnAdjustment = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280772), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnAdjustment)
            Me.columnRemarks = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280776), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnRemarks)
            Me.columnCode.Caption = Resources2.StringTable.GetString2(280780)
        End Sub

        ''' <summary>
        ''' Creates a detached typed row with this table's columns. The row stays outside the table
        ''' until AddRow or Rows.Add is called.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function NewConfirmationRow() As ConfirmationRow
            Return CType(Me.NewRow, ConfirmationRow)
        End Function

        ''' <summary>
        ''' The base calls this whenever it creates a row, including through NewRow. Returning
        ''' ConfirmationRow is what lets the casts in Item, NewConfirmationRow and the event
        ''' overrides succeed.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ConfirmationRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base the row type, so arrays of rows it builds, such as the results of Select,
        ''' are ConfirmationRow arrays.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ConfirmationRow)
        End Function

        ''' <summary>
        ''' Lets the base raise the untyped RowChanged first, then raises ChangedRow with the same
        ''' row cast to ConfirmationRow and the same action. RaiseEvent does nothing when no handler
        ''' is attached.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ChangedRow(Me, New ConfirmationRowEventArgs(CType(e.Row, ConfirmationRow), e.Action))
        End Sub

        ''' <summary>
        ''' Runs before a change is applied; base RowChanging handlers run first, then ChangingRow.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ChangingRow(Me, New ConfirmationRowEventArgs(CType(e.Row, ConfirmationRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised after a row has been marked deleted; the typed row in the args can still be cast.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent DeletedRow(Me, New ConfirmationRowEventArgs(CType(e.Row, ConfirmationRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a row is marked deleted, after the base RowDeleting handlers have run.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent DeletingRow(Me, New ConfirmationRowEventArgs(CType(e.Row, ConfirmationRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row from the collection outright rather than marking it deleted, so no
        ''' deleted version remains for later change tracking.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub RemoveRow(ByVal row As ConfirmationRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Schema provider for the table when it is serialised on its own through XML
        ''' serialisation. It describes the table as a sequence of two lax wildcards and two
        ''' fixed-value attributes, the first fixed to the dataset namespace. As in
        ''' GetTypedDataSetSchema, it adds the whole dataset's XSD to xs unless a matching
        ''' serialised copy is already there.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
            ' A throwaway dataset supplies the namespace for the first attribute and the XSD.
            Dim ds As GroupFolioDataSet2 = New GroupFolioDataSet2
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = Resources2.StringTable.GetString2(280784)
            ' The first wildcard may occur any number of times: MinOccurs 0 with MaxOccurs
            ' Decimal.MaxValue, which XmlSchemaParticle treats as unbounded.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates wildcard content where a matching schema is known and
            ' accepts it otherwise.
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = Resources2.StringTable.GetString2(280788)
            ' The second wildcard must occur exactly once, since MaxOccurs keeps its default of 1.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = Resources2.StringTable.GetString2(280792)
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = Resources2.StringTable.GetString2(280796)
            attribute2.FixedValue = Resources2.StringTable.GetString2(280800)
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            ' Same byte-by-byte duplicate check as in GetTypedDataSetSchema: lengths first, then a
            ' scan that stops at the end of s1 or at the first differing byte.
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
                Try
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                        ' Clears s2 before each candidate so its length reflects only the schema
                        ' now being written.
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0

                            Do While ((s1.Position <> s1.Length) _
                                        AndAlso (s1.ReadByte = s2.ReadByte))


                            Loop
                            ' A scan that reached the end of s1 treats the schema as already in xs
                            ' and returns without adding it.
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If

                    Loop
                Finally
                    ' The finally block closes both streams even when the loop returns early.
                    If (Not (s1) Is Nothing) Then
                        s1.Close()
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close()
                    End If
                End Try
            End If
            ' No stored copy passed the check, so the dataset schema joins xs before the type is
            ' returned.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class

    ''' <summary>
    ''' Typed table whose InitClass creates seven columns, following the same pattern as
    ''' ConfirmationTable. It hands out ConfigRow objects, repeats row events as typed events, and
    ''' rebinds its column fields with BindColumns whenever its columns are rebuilt outside
    ''' InitClass.
    ''' </summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ConfigTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable

        ''' <summary>
        ''' One field per column created in InitClass. ConfigRow reads and writes its cells through
        ''' these fields, so they must be bound before its properties are used.
        ''' </summary>
        Private columnKey As Global.System.Data.DataColumn

        Private columnDescription As Global.System.Data.DataColumn

        Private columnSequence As Global.System.Data.DataColumn

        Private columnCategory As Global.System.Data.DataColumn

        Private columnStatus As Global.System.Data.DataColumn

        Private columnNote As Global.System.Data.DataColumn

        Private columnReference As Global.System.Data.DataColumn

        ''' <summary>
        ''' Names the table from the resource lookup, then creates the seven columns between
        ''' BeginInit and EndInit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
            Me.TableName = Resources2.StringTable.GetString2(280804)
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Builds a column-less shell from a table parsed out of a schema. Case sensitivity, locale
        ''' and namespace are copied only when they differ from the source table's dataset. The
        ''' source table must belong to a DataSet, and the columns come from the caller's Merge.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Serialisation constructor: the base restores columns and rows, then BindColumns points
        ''' the column fields at them.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.BindColumns()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property KeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKey
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDescription
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property SequenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSequence
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property CategoryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCategory
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property StatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStatus
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property NoteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNote
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property ReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReference
            End Get
        End Property

        ''' <summary>
        ''' Count of the Rows collection, including rows marked deleted but not yet accepted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property RowCount() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the row at a zero-based position as a ConfigRow; an out-of-range index fails in
        ''' the row collection.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Default Public ReadOnly Property Item(ByVal index As Integer) As ConfigRow
            Get
                Return CType(Me.Rows(index), ConfigRow)
            End Get
        End Property

        ''' <summary>
        ''' Typed row events, each raised after the matching base event by the On overrides below.
        ''' </summary>
        Public Event ChangingRow As ConfigRowChangeEventHandler

        Public Event ChangedRow As ConfigRowChangeEventHandler

        Public Event DeletingRow As ConfigRowChangeEventHandler

        Public Event DeletedRow As ConfigRowChangeEventHandler

        ''' <summary>
        ''' Adds a row made by this table; a row already in a table is rejected by the row
        ''' collection.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Sub AddRow(ByVal row As ConfigRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates, fills and adds a typed row, returning it. The value order must match InitClass:
        ''' key, description, the Integer sequence, category, status, note, reference. The third
        ''' argument, sequence, is the only one stored in the Integer column.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Function AddRow(ByVal key As String, ByVal description As String, ByVal sequence As Integer, ByVal category As String, ByVal status As String, ByVal note As String, ByVal reference As String) As ConfigRow
            Dim rowConfigRow As ConfigRow = CType(Me.NewRow, ConfigRow)
            Dim columnValuesArray() As Object = New Object() {key, description, sequence, category, status, note, reference}
            rowConfigRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowConfigRow)
            Return rowConfigRow
        End Function

        ''' <summary>
        ''' Enumerates Rows, so each item comes out as Object and is a ConfigRow underneath.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The base copy goes through CreateInstance; BindColumns then points the copy's private
        ''' column fields at its own columns by name.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ConfigTable = CType(MyBase.Clone, ConfigTable)
            cln.BindColumns()
            Return cln
        End Function

        ''' <summary>
        ''' Gives base operations such as Clone a new ConfigTable instead of a plain DataTable.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ConfigTable
        End Function

        ''' <summary>
        ''' Looks each column up by a name from the resource lookup; a missing column leaves its
        ''' field Nothing, and ConfigRow properties that use it then fail.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub BindColumns()
            Me.columnKey = Me.Columns(Resources2.StringTable.GetString2(280808))
            Me.columnDescription = Me.Columns(Resources2.StringTable.GetString2(280812))
            Me.columnSequence = Me.Columns(Resources2.StringTable.GetString2(280816))
            Me.columnCategory = Me.Columns(Resources2.StringTable.GetString2(280820))
            Me.columnStatus = Me.Columns(Resources2.StringTable.GetString2(280824))
            Me.columnNote = Me.Columns(Resources2.StringTable.GetString2(280828))
            Me.columnReference = Me.Columns(Resources2.StringTable.GetString2(280832))
        End Sub

        ''' <summary>
        ''' Creates the seven columns in the order AddRow's value array relies on, each mapped as an
        ''' XML element; no captions are set, so each caption is the column name.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitClass()
            Me.columnKey = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280836), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnKey)
            Me.columnDescription = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280840), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnDescription)
            ' Sequence is the only non-String column of this table.
            Me.columnSequence = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280844), GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnSequence)
            Me.columnCategory = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280848), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnCategory)
            Me.columnStatus = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280852), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnStatus)
            Me.columnNote = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280856), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnNote)
            Me.columnReference = New Global.System.Data.DataColumn(Resources2.StringTable.GetString2(280860), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnReference)
        End Sub

        ''' <summary>
        ''' Creates a detached ConfigRow that joins the table only through AddRow or Rows.Add.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function NewConfigRow() As ConfigRow
            Return CType(Me.NewRow, ConfigRow)
        End Function

        ''' <summary>
        ''' Every row the base creates for this table comes through here, so casts to ConfigRow in
        ''' Item and the events hold for those rows.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ConfigRow(builder)
        End Function

        ''' <summary>
        ''' Makes row arrays built by the base, such as Select results, ConfigRow arrays.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ConfigRow)
        End Function

        ''' <summary>
        ''' Base RowChanged handlers run first, then ChangedRow with the row cast to ConfigRow.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ChangedRow(Me, New ConfigRowEventArgs(CType(e.Row, ConfigRow), e.Action))
        End Sub

        ''' <summary>
        ''' Base RowChanging handlers run first, then ChangingRow, before the change is applied.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ChangingRow(Me, New ConfigRowEventArgs(CType(e.Row, ConfigRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised after a row is marked deleted, after the base RowDeleted handlers.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent DeletedRow(Me, New ConfigRowEventArgs(CType(e.Row, ConfigRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a row is marked deleted, after the base RowDeleting handlers.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent DeletingRow(Me, New ConfigRowEventArgs(CType(e.Row, ConfigRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row outright, leaving no deleted version behind for change tracking.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub RemoveRow(ByVal row As ConfigRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Schema provider for this table on its own: two lax wildcards, the first unbounded and
        ''' optional, the second required once, plus two fixed-value attributes. The whole dataset
        ''' XSD is added to xs unless a matching serialised copy is found.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
            ' The dataset instance is built only to read its namespace and its XSD.
            Dim ds As GroupFolioDataSet2 = New GroupFolioDataSet2
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = Resources2.StringTable.GetString2(280864)
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = Resources2.StringTable.GetString2(280868)
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = Resources2.StringTable.GetString2(280872)
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = Resources2.StringTable.GetString2(280876)
            attribute2.FixedValue = Resources2.StringTable.GetString2(280880)
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            ' Candidate schemas in xs with the same target namespace are compared with this one by
            ' length, then byte by byte.
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
                Try
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                        ' s2 is cleared before each candidate is written into it.
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0

                            Do While ((s1.Position <> s1.Length) _
                                        AndAlso (s1.ReadByte = s2.ReadByte))


                            Loop
                            ' Reaching the end of s1 counts as a match and returns without
                            ' touching xs.
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If

                    Loop
                Finally
                    ' Both memory streams are closed whether or not a match returned early.
                    If (Not (s1) Is Nothing) Then
                        s1.Close()
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close()
                    End If
                End Try
            End If
            ' Adds the dataset schema when no candidate matched or the namespace was absent.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class

    ''' <summary>
    ''' Typed row that gives each column a property and an IsNull/SetNull pair. Getters cast the
    ''' stored value and turn a failed cast, which includes reading a DBNull cell, into
    ''' StrongTypingException. Check a nullable column with its Is...Null function before reading
    ''' it.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ConfirmationRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Owning typed table, cached at construction; every property takes its column object from
        ''' this table's fields.
        ''' </summary>
        Private tableConfirmation As ConfirmationTable

        ''' <summary>
        ''' Rows are created by the table through NewRowFromBuilder. Me.Table is already set by the
        ''' base constructor, so the cast finds the ConfirmationTable that made this row.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableConfirmation = CType(Me.Table, ConfirmationTable)
        End Sub

        ''' <summary>
        ''' Example: after SetCodeNull the cell holds DBNull, the CType to String fails with
        ''' InvalidCastException, and the caller sees StrongTypingException with a message from the
        ''' resource lookup and the cast error as its inner exception.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Code() As String
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.CodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280884), e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Writing through the row indexer raises the table's change events, and through
                ' the overrides also the typed ChangingRow and ChangedRow events, when the row is
                ' in the table.
                Me(Me.tableConfirmation.CodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Name() As String
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.NameColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280888), e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableConfirmation.NameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' A Date cannot hold a null, so reading an empty cell fails as described above;
        ''' IsStartDateNull is the way to tell an empty cell from a real date.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property StartDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.StartDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280892), e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableConfirmation.StartDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as StartDate: an empty cell makes the getter throw rather than return a
        ''' default Date.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property EndDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.EndDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280896), e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableConfirmation.EndDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The column is Long, so values outside the Long range cannot be stored; reading an empty
        ''' cell throws as for the other columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Quantity() As Long
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.QuantityColumn), Long)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280900), e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableConfirmation.QuantityColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Price and the seven Double properties after it follow one pattern: the getter casts the
        ''' boxed value to Double and the setter stores a Double.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Price() As Double
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.PriceColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280904), e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.tableConfirmation.PriceColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Premium() As Double
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.PremiumColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280908), e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.tableConfirmation.PremiumColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' An empty cell throws on read rather than returning 0, so a stored 0 and a missing value
        ''' stay distinguishable through IsDeductibleNull.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Deductible() As Double
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.DeductibleColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280912), e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.tableConfirmation.DeductibleColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Commission() As Double
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.CommissionColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280916), e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.tableConfirmation.CommissionColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Tax() As Double
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.TaxColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280920), e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.tableConfirmation.TaxColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Fee() As Double
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.FeeColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280924), e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.tableConfirmation.FeeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Levy() As Double
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.LevyColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280928), e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.tableConfirmation.LevyColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Adjustment() As Double
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.AdjustmentColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280932), e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.tableConfirmation.AdjustmentColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Remarks is the last column; like Code and Name it is a String, and reading DBNull still
        ''' throws.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Remarks() As String
            Get
                Try
                    Return CType(Me(Me.tableConfirmation.RemarksColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280936), e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableConfirmation.RemarksColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True when the cell holds DBNull; call it before reading Code to avoid
        ''' StrongTypingException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsCodeNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.CodeColumn)
        End Function

        ''' <summary>
        ''' Convert.DBNull is the same object as DBNull.Value, so this empties the cell and raises
        ''' the table's change events like any other write.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetCodeNull()
            Me(Me.tableConfirmation.CodeColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.NameColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetNameNull()
            Me(Me.tableConfirmation.NameColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The null checks and setters for the date, amount and remarks columns follow the same
        ''' pattern as the Code pair above.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsStartDateNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.StartDateColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetStartDateNull()
            Me(Me.tableConfirmation.StartDateColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsEndDateNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.EndDateColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetEndDateNull()
            Me(Me.tableConfirmation.EndDateColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuantityNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.QuantityColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuantityNull()
            Me(Me.tableConfirmation.QuantityColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsPriceNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.PriceColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetPriceNull()
            Me(Me.tableConfirmation.PriceColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsPremiumNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.PremiumColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetPremiumNull()
            Me(Me.tableConfirmation.PremiumColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsDeductibleNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.DeductibleColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetDeductibleNull()
            Me(Me.tableConfirmation.DeductibleColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsCommissionNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.CommissionColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetCommissionNull()
            Me(Me.tableConfirmation.CommissionColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsTaxNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.TaxColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetTaxNull()
            Me(Me.tableConfirmation.TaxColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsFeeNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.FeeColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetFeeNull()
            Me(Me.tableConfirmation.FeeColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsLevyNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.LevyColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetLevyNull()
            Me(Me.tableConfirmation.LevyColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsAdjustmentNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.AdjustmentColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetAdjustmentNull()
            Me(Me.tableConfirmation.AdjustmentColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsRemarksNull() As Boolean
            Return Me.IsNull(Me.tableConfirmation.RemarksColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetRemarksNull()
            Me(Me.tableConfirmation.RemarksColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Typed row for the second table, with the same getter, setter and null-pair pattern as
    ''' ConfirmationRow over its seven columns.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ConfigRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Owning ConfigTable, cached when the row is created; every property reads its column
        ''' field from here.
        ''' </summary>
        Private tableConfig As ConfigTable

        ''' <summary>
        ''' Built only by ConfigTable through NewRowFromBuilder, so the cast of Me.Table finds the
        ''' table that created the row.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableConfig = CType(Me.Table, ConfigTable)
        End Sub

        ''' <summary>
        ''' Reading a DBNull key fails the cast and surfaces as StrongTypingException; check
        ''' IsKeyNull first.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Key() As String
            Get
                Try
                    Return CType(Me(Me.tableConfig.KeyColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280940), e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableConfig.KeyColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Description() As String
            Get
                Try
                    Return CType(Me(Me.tableConfig.DescriptionColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280944), e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableConfig.DescriptionColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Sequence is stored as Integer; an empty cell throws on read instead of returning 0, so
        ''' use IsSequenceNull to tell the two apart.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Sequence() As Integer
            Get
                Try
                    Return CType(Me(Me.tableConfig.SequenceColumn), Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280948), e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableConfig.SequenceColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Category() As String
            Get
                Try
                    Return CType(Me(Me.tableConfig.CategoryColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280952), e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableConfig.CategoryColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Status() As String
            Get
                Try
                    Return CType(Me(Me.tableConfig.StatusColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280956), e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableConfig.StatusColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Note() As String
            Get
                Try
                    Return CType(Me(Me.tableConfig.NoteColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280960), e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableConfig.NoteColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Reference() As String
            Get
                Try
                    Return CType(Me(Me.tableConfig.ReferenceColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Resources2.StringTable.GetString2(280964), e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableConfig.ReferenceColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True when the key cell holds DBNull, the case in which the Key getter would throw.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsKeyNull() As Boolean
            Return Me.IsNull(Me.tableConfig.KeyColumn)
        End Function

        ''' <summary>
        ''' Empties the key cell; like any write, this raises the table's change events.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetKeyNull()
            Me(Me.tableConfig.KeyColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableConfig.DescriptionColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetDescriptionNull()
            Me(Me.tableConfig.DescriptionColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The remaining null checks and setters follow the same pattern for each of the other
        ''' columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsSequenceNull() As Boolean
            Return Me.IsNull(Me.tableConfig.SequenceColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetSequenceNull()
            Me(Me.tableConfig.SequenceColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsCategoryNull() As Boolean
            Return Me.IsNull(Me.tableConfig.CategoryColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetCategoryNull()
            Me(Me.tableConfig.CategoryColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsStatusNull() As Boolean
            Return Me.IsNull(Me.tableConfig.StatusColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetStatusNull()
            Me(Me.tableConfig.StatusColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsNoteNull() As Boolean
            Return Me.IsNull(Me.tableConfig.NoteColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetNoteNull()
            Me(Me.tableConfig.NoteColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsReferenceNull() As Boolean
            Return Me.IsNull(Me.tableConfig.ReferenceColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetReferenceNull()
            Me(Me.tableConfig.ReferenceColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction from the base event args into the typed row
    ''' events; both values are fixed when the args are constructed.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ConfirmationRowEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As ConfirmationRow

        Private eventAction As Global.System.Data.DataRowAction

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New(ByVal row As ConfirmationRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' The typed row the event concerns, the same object as in the base event args.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Row() As ConfirmationRow
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' The DataRowAction copied from the base event, such as Add, Change or Delete.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event args for the second table's typed row events, holding the ConfigRow and the action
    ''' from the base event.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ConfigRowEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As ConfigRow

        Private eventAction As Global.System.Data.DataRowAction

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New(ByVal row As ConfigRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' The ConfigRow that raised the event.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Row() As ConfigRow
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' The DataRowAction copied from the base event args.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
