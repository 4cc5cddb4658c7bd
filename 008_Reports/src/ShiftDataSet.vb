' Defines a typed DataSet of three tables, each with its own typed row class, typed row events and
' XML schema provider. The parameterless constructor runs InitClass to create the three tables and
' set the typed fields. Restore paths instead rebuild tables from a binary or XML payload and then
' call RefreshTableReferences, which repoints the dataset's table fields and, through BindColumns,
' each table's column fields. Every typed row caches its table when it is built and reads and
' writes values only through that table's column fields, so row properties work only while those
' fields are bound. The shared schema methods each build a throwaway instance and add its schema
' to an XmlSchemaSet unless a byte-identical copy is already registered for its namespace.
Option Strict Off
Option Explicit On

''' <summary>
''' The XmlSchemaProvider name must match a Public Shared method on this class. XmlSerializer takes
''' the root element name from XmlRoot, separately from the DataSetName set in InitClass.
''' </summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsShift")>  _
Public Class ShiftDataSet
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Backs the Shifts property. InitClass sets it to the table it creates, and
    ''' RefreshTableReferences resets it by name lookup after a restore, clone or table removal. It
    ''' is Nothing whenever the Tables collection holds no table under that name.
    ''' </summary>
    Private tableShifts As ShiftTable
    
    ''' <summary>
    ''' Backs the Details property under the same rules as tableShifts: InitClass sets it directly,
    ''' RefreshTableReferences resets it by name, and it is Nothing when no such table is present.
    ''' </summary>
    Private tableDetails As DetailTable
    
    ''' <summary>
    ''' Backs the Lookups property under the same rules. Code that reaches FindByKey through Lookups
    ''' must allow for Nothing after a restore whose payload had no lookup table, or after that
    ''' table was removed.
    ''' </summary>
    Private tableLookups As LookupTable
    
    ''' <summary>
    ''' The field starts at IncludeSchema, so unless the mode is changed, serialised payloads carry
    ''' their schema and use the include path when read back.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    ''' <summary>
    ''' Builds an empty typed dataset. All three tables exist, their column fields are bound by the
    ''' tables' own InitClass, and the typed table fields already point at them, so this path needs
    ''' no RefreshTableReferences call.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        ' Event handlers are attached only after EndInit, so the tables InitClass adds never reach
        ' SchemaChanged.
        MyBase.New
        ' BeginInit and the matching EndInit bracket InitClass, so the dataset-level settings and
        ' the three table additions are made as one initialization, all before the two handlers
        ' below exist.
        Me.BeginInit
        ' After this call, tableShifts, tableDetails and tableLookups hold the instances just
        ' added, in that order. The dataset also carries the name, namespace and IncludeSchema
        ' mode that InitClass sets.
        Me.InitClass
        ' One delegate instance serves both collections, so the same SchemaChanged method reacts
        ' to table and relation changes, and it does not use the sender to tell them apart.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        ' InitClass creates no relations, so this subscription matters only if relations are added
        ' and later removed elsewhere. A relation removal also triggers a full refresh of the
        ' three table fields.
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        ' EndInit closes the initialization begun above; from here the instance is usable through
        ' Shifts, Details and Lookups.
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Restores an instance from a serialization payload. The base constructor is told not to build
    ''' the schema itself. For XML payloads, this method reads the schema string and then the data.
    ''' For binary payloads, the base has already done the work.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' InitClass runs on this path only if the base calls InitializeDerivedDataSet. Otherwise
        ' the three typed table fields are still Nothing until a branch below assigns them.
        MyBase.New(info, context, false)
        ' Binary payloads are complete once the base constructor returns: tables, columns and rows
        ' are already restored. This branch only repoints the typed fields and reattaches the
        ' handler, then returns early so nothing is read twice.
        If (Me.IsBinarySerialized(info, context) = true) Then
            ' Passing False skips BindColumns, because each table's own serialization constructor
            ' has already bound its columns.
            Me.RefreshTableReferences(false)
            ' TableCollection and RelationCollection return the base Tables and Relations, so this
            ' attaches the handler to the same two collections as the other constructors do, only
            ' by a different route.
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.TableCollection.CollectionChanged, schemaChangedHandler1
            AddHandler Me.RelationCollection.CollectionChanged, schemaChangedHandler1
            ' Returning here also skips the schema-string read below, so the binary path never
            ' fetches a schema string from info.
            Return
        End If
        ' The schema arrives as an XML string stored under a key in the SerializationInfo. It is
        ' read before the mode check because both the include and exclude paths need it.
        Dim strSchema As String = CType(info.GetValue(Global.Reports.ResourceStrings.StringTable.GetString2(291112),GetType(String)),String)
        ' With IncludeSchema, the payload's own schema is authoritative. It is loaded into a
        ' scratch DataSet, and only the tables it actually contains are wrapped in typed tables.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' The scratch set is only a source. Its tables are wrapped by name, its settings are
            ' copied and its rows reach this instance through Merge, and no reference to it is
            ' kept afterwards.
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ' A malformed schema string throws here, before any table has been added to this
            ' instance, so the constructor fails with the dataset still empty.
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' When the payload has no table under this name, no ShiftTable wrapper is added. After
            ' the refresh below, tableShifts is Nothing and Shifts returns Nothing, even though
            ' the rest of the payload loads.
            If (Not (ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291116))) Is Nothing) Then
                ' The typed table copies only table-level settings, not columns. The Merge below
                ' adds the columns through MissingSchemaAction.Add, and RefreshTableReferences
                ' then binds them to the typed fields.
                MyBase.Tables.Add(New ShiftTable(ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291120))))
            End If
            ' The same guard for the detail table. A payload without it leaves tableDetails
            ' Nothing after the refresh.
            If (Not (ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291124))) Is Nothing) Then
                MyBase.Tables.Add(New DetailTable(ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291128))))
            End If
            ' The same guard for the lookup table. When that table is absent, FindByKey cannot be
            ' reached through Lookups.
            If (Not (ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291132))) Is Nothing) Then
                MyBase.Tables.Add(New LookupTable(ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291136))))
            End If
            ' Dataset-level settings are copied before Merge, so that merged rows land under the
            ' same name, namespace, locale, case rule and constraint setting they were written
            ' with.
            Me.DataSetName = ds.DataSetName
            ' Prefix and Namespace set the XML qualification this dataset uses when it is written
            ' out again. Copying them keeps a round-tripped instance qualified as the payload was.
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            ' Tables whose wrapper constructor left Locale unset follow this value, because those
            ' constructors copy a table's locale only when it differs from its dataset's.
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' EnforceConstraints is taken from the payload, not from the value InitClass sets. A
            ' payload written with constraints off will load with them off.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False lets incoming values win. MissingSchemaAction.Add brings in
            ' every column and any table that was not wrapped above. Such unwrapped tables stay
            ' plain DataTables with no typed field.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' Without this call, the typed fields would still be Nothing, because the tables were
            ' added after construction and adding a table does not trigger SchemaChanged.
            Me.RefreshTableReferences
        Else
            ' With ExcludeSchema, the typed tables from InitClass already exist; the schema string
            ' is only read into them.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Rows are loaded only after the schema is in place, because they need existing tables and
        ' columns to land in.
        Me.GetSerializationData(info, context)
        ' The handler is attached last, so that the table additions made during restore do not
        ' reach SchemaChanged. SchemaChanged reacts only to removals anyway.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        ' MyBase.Tables here and TableCollection in the binary branch are the same collection.
        ' Both paths therefore end with one handler on the table collection and one on the
        ' relation collection.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.RelationCollection.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' Returns whatever tableShifts holds, with no lookup. The value reflects the last InitClass or
    ''' RefreshTableReferences call rather than the live collection, and Browsable False hides it
    ''' from property grids.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Shifts() As ShiftTable
        Get
            Return Me.tableShifts
        End Get
    End Property
    
    ''' <summary>
    ''' Same as Shifts, for the detail table. It returns Nothing under the same conditions.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Details() As DetailTable
        Get
            Return Me.tableDetails
        End Get
    End Property
    
    ''' <summary>
    ''' Same as Shifts, for the lookup table. It returns Nothing under the same conditions.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Lookups() As LookupTable
        Get
            Return Me.tableLookups
        End Get
    End Property
    
    ''' <summary>
    ''' Overridden so the value is kept in this class's own field. Clone copies that field
    ''' explicitly, and the default it starts from is shown above.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            ' Reads the private field, so the value reported is the one last set through this
            ' property or by InitClass.
            Return Me._schemaSerializationMode
        End Get
        Set
            ' InitClass writes IncludeSchema through this setter each time it runs, including the
            ' run triggered by InitializeDerivedDataSet, so a value set before that point is
            ' overwritten.
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' This exposes the base Tables collection under another name so the restore code can attach
    ''' handlers to it. It is hidden from design-time serialisation.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property TableCollection() As Global.System.Data.DataTableCollection
        Get
            ' This is the same object as MyBase.Tables and nothing is copied, so a handler
            ' attached through it sees every change to the real collection.
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property RelationCollection() As Global.System.Data.DataRelationCollection
        Get
            ' The same object as MyBase.Relations, exposed for the same purpose as
            ' TableCollection.
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' The base class calls this when restoring a payload that omits its schema. The typed tables
    ''' must therefore exist before the data is read into them.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        ' Runs InitClass inside its own BeginInit/EndInit pair, so the three typed tables and
        ' their fields exist before the base reads data. No SchemaChanged handler is attached
        ' here; the deserializing constructor attaches it once the base has finished.
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' The base Clone copies schema only, with no rows, into a new instance of this class. The
    ''' typed fields and the serialisation mode must then be set on that copy.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' The CType needs the base to return a ShiftDataSet. Any other type throws
        ' InvalidCastException here, before the refresh runs.
        Dim cln As ShiftDataSet = CType(MyBase.Clone,ShiftDataSet)
        ' The new instance's constructor built its own tables, and cloning replaces them. The
        ' copy's fields are repointed here so they do not refer to discarded tables.
        cln.RefreshTableReferences
        ' The mode is held in this class's own field. The copy is given the same value explicitly
        ' so that it serialises the same way.
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        ' Returned typed as DataSet to match the override. Callers cast back to ShiftDataSet to
        ' reach Shifts, Details and Lookups, which the refresh above has pointed at the copy's own
        ' tables.
        Return cln
    End Function
    
    ''' <summary>
    ''' False because InitClass rebuilds the tables on every construction. Persisting them as well
    ''' would add them a second time.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        ' False for the same reason as ShouldSerializeTables. InitClass creates no relations, so
        ' this class has none of its own to persist.
        Return false
    End Function
    
    ''' <summary>
    ''' Called when XmlSerializer reads this dataset. It follows the same two paths as the
    ''' deserialising constructor, but the schema and the data both come from one XML reader.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' The mode is detected from the reader's content, not from this instance's
        ' SchemaSerializationMode property.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset removes the tables InitClass created. Each removal raises SchemaChanged, which
            ' leaves the typed fields Nothing until the refresh at the end.
            Me.Reset
            ' The scratch set consumes the reader for both schema and rows. The reader is left
            ' past this dataset's content and is not read again in this method.
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ' ReadXml loads schema and data together into the scratch DataSet, and both reach this
            ' instance through the Merge below.
            ds.ReadXml(reader)
            ' As in the deserializing constructor, tables are wrapped only when present. A payload
            ' lacking one of the three leaves its typed field Nothing after the refresh at the
            ' end.
            If (Not (ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291140))) Is Nothing) Then
                MyBase.Tables.Add(New ShiftTable(ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291144))))
            End If
            If (Not (ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291148))) Is Nothing) Then
                MyBase.Tables.Add(New DetailTable(ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291152))))
            End If
            If (Not (ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291156))) Is Nothing) Then
                MyBase.Tables.Add(New LookupTable(ds.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291160))))
            End If
            ' The six settings are copied after the wrappers are added and before Merge, in the
            ' same order the deserializing constructor uses. For example, a payload written with
            ' CaseSensitive True loads its rows into a dataset that compares strings
            ' case-sensitively.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' This replaces the True that InitClass set before Reset, so a payload written with
            ' constraints off keeps them off here too.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge brings in the columns the wrappers lack and the rows held by the scratch set.
            ' With preserveChanges False, incoming values win where rows coincide.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' The one-argument overload binds columns as well as repointing fields. The wrappers
            ' need that because they were created with no columns.
            Me.RefreshTableReferences
        Else
            ' Without an inline schema, the reader's data goes into the existing typed tables. The
            ' refresh then rebinds the fields in case the read replaced anything.
            Me.ReadXml(reader)
            ' With the typed tables from InitClass still in place, this normally repoints each
            ' field to the same table and rebinds its columns.
            Me.RefreshTableReferences
        End If
    End Sub
    
    ''' <summary>
    ''' Serialises this dataset's schema into memory and reads it back as an XmlSchema object for
    ''' the schema provider methods.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' The in-memory stream holds the written schema only long enough to parse it back.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        ' Passing Nothing as the encoding makes XmlTextWriter write UTF-8 without an encoding
        ' declaration, which XmlSchema.Read below reads back.
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream is rewound before reading. Without this, XmlSchema.Read would start at the
        ' end of what was just written.
        stream.Position = 0
        ' With Nothing as the validation handler, errors in the written schema throw
        ' XmlSchemaException instead of being reported to a callback.
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub RefreshTableReferences()
        ' Shortcut for the full refresh with column binding. SchemaChanged, Clone and both XML
        ' read paths use it; only the binary restore path calls the overload with False.
        Me.RefreshTableReferences(true)
    End Sub
    
    ''' <summary>
    ''' Repoints the typed table fields at whatever tables the collection holds under their names. A
    ''' table that is absent leaves its field Nothing, which is why every bind below is guarded.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub RefreshTableReferences(ByVal initTable As Boolean)
        ' The name lookup gives Nothing when no table has that name, and the CType then yields
        ' Nothing. A table under that name that is not a ShiftTable makes the CType throw
        ' InvalidCastException.
        Me.tableShifts = CType(MyBase.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291164)),ShiftTable)
        ' initTable False is for callers whose tables have already bound their own columns, as in
        ' the binary restore path.
        If (initTable = true) Then
            If (Not (Me.tableShifts) Is Nothing) Then
                ' BindColumns repoints the table's column fields by name. ShiftRow properties read
                ' through those fields, so skipping this after a rebuild would leave rows using
                ' stale or missing columns.
                Me.tableShifts.BindColumns
            End If
        End If
        ' The same lookup and cast rule, for the detail table.
        Me.tableDetails = CType(MyBase.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291168)),DetailTable)
        If (initTable = true) Then
            If (Not (Me.tableDetails) Is Nothing) Then
                Me.tableDetails.BindColumns
            End If
        End If
        ' The same lookup and cast rule, for the lookup table. Binding restores the fields that
        ' LookupRow's two properties read through.
        Me.tableLookups = CType(MyBase.Tables(Global.Reports.ResourceStrings.StringTable.GetString2(291172)),LookupTable)
        If (initTable = true) Then
            If (Not (Me.tableLookups) Is Nothing) Then
                Me.tableLookups.BindColumns
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Sets up the empty typed schema. It runs inside BeginInit/EndInit in the constructors, and
    ''' again through InitializeDerivedDataSet when a payload carries no schema.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        ' Each run of InitClass resets DataSetName, so InitializeDerivedDataSet also restores this
        ' name before payload data is read.
        Me.DataSetName = Global.Reports.ResourceStrings.StringTable.GetString2(291176)
        Me.Prefix = ""
        ' GetTypedDataSetSchema and every GetTypedTableSchema read this namespace from a fresh
        ' instance. Changing it changes the dataset wildcard's namespace and the tables' fixed
        ' attribute value.
        Me.Namespace = Global.Reports.ResourceStrings.StringTable.GetString2(291180)
        ' With EnforceConstraints on, the LookupTable primary key is checked on every add.
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' The order of these additions is the order of the Tables collection.
        Me.tableShifts = New ShiftTable()
        ' No SchemaChanged handler is attached yet on either path that runs InitClass, so these
        ' additions trigger no refresh. Each field is assigned directly before its add instead.
        MyBase.Tables.Add(Me.tableShifts)
        Me.tableDetails = New DetailTable()
        MyBase.Tables.Add(Me.tableDetails)
        Me.tableLookups = New LookupTable()
        MyBase.Tables.Add(Me.tableLookups)
    End Sub
    
    ''' <summary>
    ''' This follows the ShouldSerialize naming convention for the Shifts property. Returning False
    ''' keeps design-time serialisation from writing out the table's contents.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeShifts() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeDetails() As Boolean
        ' Same as ShouldSerializeShifts, for the Details property.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeLookups() As Boolean
        ' Same as ShouldSerializeShifts, for the Lookups property.
        Return false
    End Function
    
    ''' <summary>
    ''' Only removals matter here. After a table is dropped, its typed field would otherwise keep a
    ''' table the dataset no longer owns. Additions do not refresh the fields.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Add and Refresh actions fall through and leave the fields as they were. A table added
        ' later under one of the three names is not picked up until a removal, Clone or XML read
        ' triggers a refresh.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            ' For example, removing the lookup table from Tables runs this refresh. It finds no
            ' table under that name, sets tableLookups to Nothing, and Lookups then returns
            ' Nothing.
            Me.RefreshTableReferences
        End If
    End Sub
    
    ''' <summary>
    ''' Named by the XmlSchemaProvider attribute on this class, so it must stay Public Shared with
    ''' this exact name and signature. It adds the dataset schema to xs and returns a type
    ''' containing a single xs:any in the dataset's namespace.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' A throwaway instance is built only to read its namespace and serialise its schema; none
        ' of its data is used.
        Dim ds As ShiftDataSet = New ShiftDataSet()
        ' The returned type describes only a wrapper around the dataset content. The element and
        ' column detail lives in the dataset schema that this method adds to xs.
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        ' No MinOccurs or MaxOccurs is set, so this wildcard keeps the particle defaults of
        ' exactly one occurrence.
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        ' The wildcard accepts any element from the dataset's namespace, leaving validation to the
        ' schema added to xs.
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        ' The sequence holding the single wildcard is the type's whole content model. Unlike the
        ' table-level providers, this one adds no attributes.
        type.Particle = sequence
        ' GetSchemaSerializable is Protected, but a Shared method of the same class may call it on
        ' an instance. It writes and reads back the schema of all three tables.
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' When the set already holds schemas for this namespace, each one is compared byte for
        ' byte with this dataset's schema. A match returns without adding, which avoids a second
        ' copy of the same schema in the set.
        If xs.Contains(dsSchema.TargetNamespace) Then
            ' s1 will hold this dataset's schema and s2 each candidate in turn. Both are created
            ' before the Try, so the Finally can reach them.
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            ' The Finally below runs on every exit from this block, including the early Return and
            ' any exception from a Write.
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                ' This dataset's schema is written once into s1. Each candidate schema is then
                ' written into s2 and compared against it.
                dsSchema.Write(s1)
                ' Only schemas registered under this exact target namespace are compared; schemas
                ' for other namespaces in xs are never examined.
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    ' The cast holds because XmlSchemaSet.Schemas returns a collection of
                    ' XmlSchema objects.
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    ' s2 is truncated before every candidate. Otherwise bytes left from a longer
                    ' earlier candidate would remain. For example, 512 bytes from one schema
                    ' followed by a 480-byte write would still report a length of 512.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' The length test is a cheap filter. A 480-byte s1 against a 512-byte
                    ' candidate is skipped without reading a byte. Only equal lengths are scanned.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' Both streams advance together one byte at a time. The loop stops at the
                        ' end of s1 or at the first read where the two bytes differ.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        ' The candidate counts as already present when the scan has consumed all
                        ' of s1. The type is then returned without calling xs.Add.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when the namespace is new or no candidate matched. The schema is added to the
        ' set before the wrapper type is returned.
        xs.Add(dsSchema)
        ' The caller receives a new type object on every call, whether or not the schema was
        ' added.
        Return type
    End Function
    
    ''' <summary>
    ''' The typed handler type for ShiftTable's four row events. The sender is the table, and the
    ''' row in the args is already a ShiftRow.
    ''' </summary>
    Public Delegate Sub ShiftRowChangeEventHandler(ByVal sender As Object, ByVal e As ShiftRowEventArgs)
    
    ''' <summary>
    ''' Handler type for DetailTable's four typed row events; the row in the args is a DetailRow.
    ''' </summary>
    Public Delegate Sub DetailRowChangeEventHandler(ByVal sender As Object, ByVal e As DetailRowEventArgs)
    
    ''' <summary>
    ''' Handler type for LookupTable's four typed row events; the row in the args is a LookupRow.
    ''' </summary>
    Public Delegate Sub LookupRowChangeEventHandler(ByVal sender As Object, ByVal e As LookupRowEventArgs)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class ShiftTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Each of the 21 column fields is set by InitClass when the parameterless constructor
        ''' builds the table, or by BindColumns after a clone, restore or refresh. ShiftRow reads
        ''' and writes values only through these fields.
        ''' </summary>
        Private columnColumn01 As Global.System.Data.DataColumn
        
        Private columnColumn02 As Global.System.Data.DataColumn
        
        Private columnColumn03 As Global.System.Data.DataColumn
        
        Private columnColumn04 As Global.System.Data.DataColumn
        
        Private columnColumn05 As Global.System.Data.DataColumn
        
        Private columnColumn06 As Global.System.Data.DataColumn
        
        Private columnColumn07 As Global.System.Data.DataColumn
        
        Private columnColumn08 As Global.System.Data.DataColumn
        
        Private columnColumn09 As Global.System.Data.DataColumn
        
        Private columnColumn10 As Global.System.Data.DataColumn
        
        Private columnColumn11 As Global.System.Data.DataColumn
        
        Private columnColumn12 As Global.System.Data.DataColumn
        
        Private columnColumn13 As Global.System.Data.DataColumn
        
        Private columnColumn14 As Global.System.Data.DataColumn
        
        Private columnColumn15 As Global.System.Data.DataColumn
        
        Private columnColumn16 As Global.System.Data.DataColumn
        
        Private columnColumn17 As Global.System.Data.DataColumn
        
        Private columnColumn18 As Global.System.Data.DataColumn
        
        Private columnColumn19 As Global.System.Data.DataColumn
        
        Private columnColumn20 As Global.System.Data.DataColumn
        
        Private columnColumn21 As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            ' The table name is set before InitClass so that columns are added to a table that
            ' already has its final name.
            Me.TableName = Global.Reports.ResourceStrings.StringTable.GetString2(291184)
            ' InitClass runs between BeginInit and EndInit, so all 21 columns are added as one
            ' initialization of the table.
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Wraps a table read from a payload by copying table-level settings only. The source table
        ''' must belong to a DataSet, because every comparison below reads table.DataSet; a table
        ''' with no DataSet throws NullReferenceException at the first one.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            ' The name is copied as read, and RefreshTableReferences later finds this wrapper by
            ' looking that name up in the Tables collection.
            Me.TableName = table.TableName
            ' A value is set only when it differs from the DataSet's. An unset property keeps
            ' following the owning DataSet. For example, a DataSet with CaseSensitive False and a
            ' table with True results in True being set here.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Cultures are compared by name, so two cultures with the same name, such as "en-US",
            ' count as equal and are not copied.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            ' For example, when the source table's namespace equals its dataset's, nothing is set,
            ' and this wrapper takes the namespace of whichever dataset it is added to.
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix and MinimumCapacity are always copied, because this check has no
            ' DataSet-level counterpart for them.
            Me.Prefix = table.Prefix
            ' MinimumCapacity is only the initial row storage size; copying it has no effect on
            ' which rows or columns arrive.
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            ' The base class restores columns and rows from the payload. BindColumns then points
            ' the typed fields at the restored columns.
            MyBase.New(info, context)
            ' Because the table binds itself here, ShiftDataSet's binary path calls
            ' RefreshTableReferences(False) and does not bind a second time.
            Me.BindColumns
        End Sub
        
        ''' <summary>
        ''' Each Column property returns the bound DataColumn for use in indexers, filters or
        ''' sorting. It is Nothing on a wrapper table until BindColumns runs, and a ShiftRow
        ''' accessor using it then fails.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column01() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn01
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column02() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn02
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column03() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn03
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column04() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn04
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column05() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn05
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column06() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn06
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column07() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn07
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column08() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn08
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column09() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn09
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column10() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn10
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column11() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn11
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column12() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn12
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column13() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn13
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column14() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn14
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column15() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn15
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column16() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn16
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column17() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn17
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column18() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn18
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column19() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn19
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column20() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn20
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column21() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn21
            End Get
        End Property
        
        ''' <summary>
        ''' Browsable False hides this from property grids. It returns the same value as Rows.Count,
        ''' including rows marked Deleted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property RowCount() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' An index outside 0 to RowCount minus 1 fails in Rows, before the cast is reached.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ShiftRow
            Get
                Return CType(Me.Rows(index),ShiftRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Raised from OnRowChanging after the untyped RowChanging handlers, and only when at least
        ''' one typed handler is attached.
        ''' </summary>
        Public Event ShiftRowChanging As ShiftRowChangeEventHandler
        
        ''' <summary>
        ''' Raised from OnRowChanged with the same row and action that the untyped event carried.
        ''' </summary>
        Public Event ShiftRowChanged As ShiftRowChangeEventHandler
        
        ''' <summary>
        ''' Raised from OnRowDeleting before the row is marked Deleted, so handlers can still read
        ''' its values through ShiftRow properties.
        ''' </summary>
        Public Event ShiftRowDeleting As ShiftRowChangeEventHandler
        
        Public Event ShiftRowDeleted As ShiftRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddRow(ByVal row As ShiftRow)
            ' The row must come from this table's NewShiftRow or NewRow. Rows.Add throws
            ' ArgumentException for a row that already belongs to this or another table.
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' The arguments must stay in the same order as the columns added in InitClass, because
        ''' they are assigned positionally through ItemArray. For example, AddRow(7, ...) stores 7
        ''' in Column01, and the last argument goes to Column21.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddRow(ByVal column01 As Integer, ByVal column02 As String, ByVal column03 As String, ByVal column04 As String, ByVal column05 As String, ByVal column06 As String, ByVal column07 As String, ByVal column08 As String, ByVal column09 As Double, ByVal column10 As Double, ByVal column11 As Double, ByVal column12 As Double, ByVal column13 As Double, ByVal column14 As Double, ByVal column15 As Double, ByVal column16 As Double, ByVal column17 As Double, ByVal column18 As Double, ByVal column19 As String, ByVal column20 As Long, ByVal column21 As String) As ShiftRow
            ' NewRow goes through NewRowFromBuilder, so the CType to ShiftRow holds. The new row
            ' stays detached until the Add below.
            Dim rowShiftRow As ShiftRow = CType(Me.NewRow,ShiftRow)
            ' Each argument is boxed into the array in declaration order. For example, column09 =
            ' 2.5 becomes a boxed Double at index 8, which is Column09's ordinal.
            Dim columnValuesArray() As Object = New Object() {column01, column02, column03, column04, column05, column06, column07, column08, column09, column10, column11, column12, column13, column14, column15, column16, column17, column18, column19, column20, column21}
            ' Values are set while the row is still detached. Type and constraint checks then
            ' happen together when the row is added on the next line.
            rowShiftRow.ItemArray = columnValuesArray
            ' If Add throws, the row is not added and the returned reference is never reached.
            Me.Rows.Add(rowShiftRow)
            ' The returned row is attached, so later writes through its properties raise the
            ' Changing and Changed events.
            Return rowShiftRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            ' Enumerates the underlying DataRowCollection, so For Each over the table yields its
            ' rows as Object, and a ShiftRow loop variable casts each one.
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            ' The instance comes from CreateInstance, and cloning rebuilds its columns.
            ' BindColumns repoints the typed column fields at the copy's own columns.
            Dim cln As ShiftTable = CType(MyBase.Clone,ShiftTable)
            cln.BindColumns
            ' Returned as DataTable to match the override; cast back to ShiftTable to reach the
            ' typed members.
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            ' The base calls this factory whenever it needs a new table of this type. The object
            ' returned must be a ShiftTable for the CType in Clone to succeed.
            Return New ShiftTable()
        End Function
        
        ''' <summary>
        ''' Looks each column up by name, so it relies on those names matching the ones InitClass
        ''' uses. A column missing by that name leaves its field Nothing, and the row accessors for
        ''' that column then fail.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub BindColumns()
            Me.columnColumn01 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291188))
            Me.columnColumn02 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291192))
            Me.columnColumn03 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291196))
            Me.columnColumn04 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291200))
            Me.columnColumn05 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291204))
            Me.columnColumn06 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291208))
            Me.columnColumn07 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291212))
            Me.columnColumn08 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291216))
            Me.columnColumn09 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291220))
            Me.columnColumn10 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291224))
            Me.columnColumn11 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291228))
            Me.columnColumn12 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291232))
            Me.columnColumn13 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291236))
            Me.columnColumn14 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291240))
            Me.columnColumn15 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291244))
            Me.columnColumn16 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291248))
            Me.columnColumn17 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291252))
            Me.columnColumn18 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291256))
            Me.columnColumn19 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291260))
            Me.columnColumn20 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291264))
            Me.columnColumn21 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291268))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            ' The column name passed here must match the name BindColumns looks up. Renaming one
            ' without the other leaves the typed field Nothing after a restore or clone.
            Me.columnColumn01 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291272), GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            ' Extended properties travel with the column into any schema written by
            ' WriteXmlSchema.
            Me.columnColumn01.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291276), Global.Reports.ResourceStrings.StringTable.GetString2(291280))
            Me.columnColumn01.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291284), Global.Reports.ResourceStrings.StringTable.GetString2(291288))
            Me.columnColumn01.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291292), Global.Reports.ResourceStrings.StringTable.GetString2(291296))
            Me.columnColumn01.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291300), Global.Reports.ResourceStrings.StringTable.GetString2(291304))
            ' The add order sets ordinals. Column01 lands at 0, and each following Add takes the
            ' next ordinal, up to 20 for Column21, matching the array AddRow builds.
            MyBase.Columns.Add(Me.columnColumn01)
            ' Column02 carries four extended properties, as Column01 does; Column03 below gets
            ' none.
            Me.columnColumn02 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291308), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnColumn02.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291312), Global.Reports.ResourceStrings.StringTable.GetString2(291316))
            Me.columnColumn02.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291320), Global.Reports.ResourceStrings.StringTable.GetString2(291324))
            Me.columnColumn02.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291328), Global.Reports.ResourceStrings.StringTable.GetString2(291332))
            Me.columnColumn02.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291336), Global.Reports.ResourceStrings.StringTable.GetString2(291340))
            MyBase.Columns.Add(Me.columnColumn02)
            Me.columnColumn03 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291344), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            ' Column03, Column06 and Column07 are added with no extended properties, so nothing
            ' extra travels with them into a written schema.
            MyBase.Columns.Add(Me.columnColumn03)
            Me.columnColumn04 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291348), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnColumn04.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291352), Global.Reports.ResourceStrings.StringTable.GetString2(291356))
            Me.columnColumn04.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291360), Global.Reports.ResourceStrings.StringTable.GetString2(291364))
            Me.columnColumn04.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291368), Global.Reports.ResourceStrings.StringTable.GetString2(291372))
            Me.columnColumn04.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291376), Global.Reports.ResourceStrings.StringTable.GetString2(291380))
            MyBase.Columns.Add(Me.columnColumn04)
            Me.columnColumn05 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291384), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnColumn05.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291388), Global.Reports.ResourceStrings.StringTable.GetString2(291392))
            Me.columnColumn05.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291396), Global.Reports.ResourceStrings.StringTable.GetString2(291400))
            Me.columnColumn05.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291404), Global.Reports.ResourceStrings.StringTable.GetString2(291408))
            Me.columnColumn05.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291412), Global.Reports.ResourceStrings.StringTable.GetString2(291416))
            MyBase.Columns.Add(Me.columnColumn05)
            Me.columnColumn06 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291420), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn06)
            Me.columnColumn07 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291424), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn07)
            Me.columnColumn08 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291428), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnColumn08.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291432), Global.Reports.ResourceStrings.StringTable.GetString2(291436))
            Me.columnColumn08.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291440), Global.Reports.ResourceStrings.StringTable.GetString2(291444))
            Me.columnColumn08.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291448), Global.Reports.ResourceStrings.StringTable.GetString2(291452))
            Me.columnColumn08.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291456), Global.Reports.ResourceStrings.StringTable.GetString2(291460))
            MyBase.Columns.Add(Me.columnColumn08)
            ' Column09, at ordinal 8, is the first of ten Double columns: Column09 through
            ' Column18 occupy ordinals 8 to 17.
            Me.columnColumn09 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291464), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn09)
            Me.columnColumn10 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291468), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn10)
            Me.columnColumn11 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291472), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn11)
            Me.columnColumn12 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291476), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn12)
            Me.columnColumn13 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291480), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn13)
            Me.columnColumn14 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291484), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn14)
            Me.columnColumn15 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291488), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn15)
            Me.columnColumn16 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291492), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn16)
            Me.columnColumn17 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291496), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn17)
            Me.columnColumn18 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291500), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn18)
            ' Column19, at ordinal 18, returns to String after the run of Doubles.
            Me.columnColumn19 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291504), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn19)
            ' Column20, at ordinal 19, is the only Long column. AddRow takes a Long for it, so a
            ' value such as 5000000000, beyond Integer's range, fits.
            Me.columnColumn20 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291508), GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn20)
            ' Column21, at ordinal 20, is last. No column in this table sets AllowDBNull False or
            ' joins a constraint, so all 21 accept DBNull.
            Me.columnColumn21 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291512), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn21)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewShiftRow() As ShiftRow
            ' Returns a detached ShiftRow with this table's columns. It becomes part of the table
            ' only after AddRow(row) or Rows.Add.
            Return CType(Me.NewRow,ShiftRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            ' The base calls this to build each row object, so rows from NewRow are ShiftRow
            ' instances, which the CType casts in this class rely on.
            Return New ShiftRow(builder)
        End Function
        
        ''' <summary>
        ''' The base table uses this type when it builds typed row arrays, so it has to name the
        ''' same class that NewRowFromBuilder returns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ShiftRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' The base handler runs first, so untyped RowChanged subscribers are notified before
            ' typed ones.
            MyBase.OnRowChanged(e)
            ' ShiftRowChangedEvent is the hidden delegate field VB declares for the event. Testing
            ' it skips creating event args when nobody has subscribed.
            If (Not (Me.ShiftRowChangedEvent) Is Nothing) Then
                ' The cast holds because NewRowFromBuilder only ever makes ShiftRow instances for
                ' this table.
                RaiseEvent ShiftRowChanged(Me, New ShiftRowEventArgs(CType(e.Row,ShiftRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            ' An exception from a typed ShiftRowChanging handler propagates out of the operation
            ' that raised it, after the untyped handlers have already run.
            If (Not (Me.ShiftRowChangingEvent) Is Nothing) Then
                RaiseEvent ShiftRowChanging(Me, New ShiftRowEventArgs(CType(e.Row,ShiftRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' By the time this fires, the row is Deleted. Reading its columns through the typed
        ''' properties reads the current version, which a deleted row no longer has.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ShiftRowDeletedEvent) Is Nothing) Then
                ' The row passed here is already deleted; use it for identity, not for its values.
                RaiseEvent ShiftRowDeleted(Me, New ShiftRowEventArgs(CType(e.Row,ShiftRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ShiftRowDeletingEvent) Is Nothing) Then
                ' Deleting fires before the row is marked, so this is the last point at which
                ' typed handlers see its current values.
                RaiseEvent ShiftRowDeleting(Me, New ShiftRowEventArgs(CType(e.Row,ShiftRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Rows.Remove drops the row outright rather than marking it Deleted, so no original
        ''' version is kept for a later update.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveRow(ByVal row As ShiftRow)
            ' Remove is the same as Delete followed by AcceptChanges on that row, so
            ' ShiftRowDeleting and ShiftRowDeleted both fire before the row leaves Rows.
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Schema provider for this table, named by its XmlSchemaProvider attribute. The returned
        ''' type is a sequence of two wildcards plus two fixed attributes. The full dataset schema
        ''' is added to xs, using the same duplicate check as GetTypedDataSetSchema.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            ' A full ShiftDataSet with all three tables is built on each call, only to read its
            ' namespace and write its schema.
            Dim ds As ShiftDataSet = New ShiftDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            ' This wildcard's namespace comes from the string table, unlike the first fixed
            ' attribute below, which takes the dataset's namespace.
            any1.Namespace = Global.Reports.ResourceStrings.StringTable.GetString2(291516)
            ' MinOccurs 0 with MaxOccurs Decimal.MaxValue makes this wildcard optional and
            ' unbounded, so it accepts zero or more elements.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates matched elements only when a schema for them is known, and
            ' passes them otherwise.
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            ' The second wildcard follows the first in the sequence, so content matching it must
            ' come after the zero or more elements that match the first.
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = Global.Reports.ResourceStrings.StringTable.GetString2(291520)
            ' This second wildcard must occur exactly once. MinOccurs is 1, and MaxOccurs keeps
            ' its default of 1.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            ' Both attributes use FixedValue, so an instance document may omit them or give
            ' exactly these values; any other value fails validation.
            attribute1.Name = Global.Reports.ResourceStrings.StringTable.GetString2(291524)
            ' The fixed value follows the dataset namespace set in InitClass, so changing that
            ' namespace changes this attribute too.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            ' The second attribute's name and fixed value both come from the string table, so
            ' unlike the first attribute it does not follow the dataset namespace.
            attribute2.Name = Global.Reports.ResourceStrings.StringTable.GetString2(291528)
            attribute2.FixedValue = Global.Reports.ResourceStrings.StringTable.GetString2(291532)
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            ' The dataset schema, not a table-only schema, is what gets registered in xs.
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            ' For example, calling this method twice on the same set adds the
                            ' schema on the first call. On the second call, a byte-for-byte match
                            ' with the stored schema returns here without a second Add.
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            ' This line is also reached when schemas exist for the namespace but none matched byte
            ' for byte. The set then holds more than one schema for that namespace.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class DetailTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Ten column fields, all for Double columns. InitClass sets them on the parameterless path
        ''' and BindColumns after a clone, restore or refresh, and DetailRow reads through them.
        ''' </summary>
        Private columnColumn01 As Global.System.Data.DataColumn
        
        Private columnColumn02 As Global.System.Data.DataColumn
        
        Private columnColumn03 As Global.System.Data.DataColumn
        
        Private columnColumn04 As Global.System.Data.DataColumn
        
        Private columnColumn05 As Global.System.Data.DataColumn
        
        Private columnColumn06 As Global.System.Data.DataColumn
        
        Private columnColumn07 As Global.System.Data.DataColumn
        
        Private columnColumn08 As Global.System.Data.DataColumn
        
        Private columnColumn09 As Global.System.Data.DataColumn
        
        Private columnColumn10 As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            ' The default detail table name. The wrapper constructor copies the payload table's
            ' name instead.
            Me.TableName = Global.Reports.ResourceStrings.StringTable.GetString2(291536)
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            ' Binds the ten column fields once the base has restored them, so the dataset's binary
            ' path can skip a second bind.
            Me.BindColumns
        End Sub
        
        ''' <summary>
        ''' The detail column accessors follow the ShiftTable pattern. Each returns its bound
        ''' DataColumn, or Nothing on a wrapper before BindColumns runs.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column01() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn01
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column02() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn02
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column03() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn03
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column04() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn04
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column05() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn05
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column06() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn06
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column07() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn07
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column08() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn08
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column09() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn09
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column10() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn10
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property RowCount() As Integer
            Get
                ' Counts every entry in Rows, including rows marked Deleted, as in ShiftTable.
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As DetailRow
            Get
                ' The cast to DetailRow holds because NewRowFromBuilder builds every row of this
                ' table.
                Return CType(Me.Rows(index),DetailRow)
            End Get
        End Property
        
        ''' <summary>
        ''' The four detail events mirror ShiftTable's. Each is raised from the matching OnRow
        ''' override after the untyped event, and only when it has a handler.
        ''' </summary>
        Public Event DetailRowChanging As DetailRowChangeEventHandler
        
        Public Event DetailRowChanged As DetailRowChangeEventHandler
        
        Public Event DetailRowDeleting As DetailRowChangeEventHandler
        
        Public Event DetailRowDeleted As DetailRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddRow(ByVal row As DetailRow)
            ' Same precondition as ShiftTable.AddRow(row): the row must be detached and must have
            ' been created by this table.
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' The parameter order must follow the InitClass column order, because ItemArray assigns by
        ''' position. All ten values are Double, so none can be passed as DBNull through this
        ''' overload.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddRow(ByVal column01 As Double, ByVal column02 As Double, ByVal column03 As Double, ByVal column04 As Double, ByVal column05 As Double, ByVal column06 As Double, ByVal column07 As Double, ByVal column08 As Double, ByVal column09 As Double, ByVal column10 As Double) As DetailRow
            ' NewRow yields a DetailRow through NewRowFromBuilder, and the row stays detached
            ' until Rows.Add.
            Dim rowDetailRow As DetailRow = CType(Me.NewRow,DetailRow)
            Dim columnValuesArray() As Object = New Object() {column01, column02, column03, column04, column05, column06, column07, column08, column09, column10}
            ' For example, AddRow(1.0, 2.0, ..., 10.0) sets ordinal 0 to 1.0 and ordinal 9 to
            ' 10.0, filling Column01 through Column10 in order.
            rowDetailRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowDetailRow)
            Return rowDetailRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows as in ShiftTable, yielding DetailRow objects typed as Object.
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            ' The CType relies on CreateInstance returning a DetailTable; BindColumns then points
            ' the ten fields at the copy's columns.
            Dim cln As DetailTable = CType(MyBase.Clone,DetailTable)
            cln.BindColumns
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            ' The factory the base uses for new instances of this type, including the one Clone
            ' fills.
            Return New DetailTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub BindColumns()
            ' Looks each of the ten columns up by name; a name absent from Columns leaves that
            ' field Nothing.
            Me.columnColumn01 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291540))
            Me.columnColumn02 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291544))
            Me.columnColumn03 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291548))
            Me.columnColumn04 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291552))
            Me.columnColumn05 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291556))
            Me.columnColumn06 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291560))
            Me.columnColumn07 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291564))
            Me.columnColumn08 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291568))
            Me.columnColumn09 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291572))
            Me.columnColumn10 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291576))
        End Sub
        
        ''' <summary>
        ''' Every detail column is a Double with no constraints, so any value, including DBNull, is
        ''' accepted on add.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            ' Ordinal 0. Each of the ten adds takes the next ordinal, matching the order in which
            ' AddRow packs its values.
            Me.columnColumn01 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291580), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn01)
            Me.columnColumn02 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291584), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn02)
            Me.columnColumn03 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291588), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn03)
            Me.columnColumn04 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291592), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn04)
            Me.columnColumn05 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291596), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn05)
            Me.columnColumn06 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291600), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn06)
            Me.columnColumn07 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291604), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn07)
            Me.columnColumn08 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291608), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn08)
            Me.columnColumn09 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291612), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn09)
            ' Column10, at ordinal 9, is last. Unlike in ShiftTable, no detail column carries
            ' extended properties.
            Me.columnColumn10 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291616), GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn10)
            ' Caption affects only display. BindColumns still finds the column by the name given
            ' when it was created.
            Me.columnColumn01.Caption = Global.Reports.ResourceStrings.StringTable.GetString2(291620)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewDetailRow() As DetailRow
            ' Returns a detached DetailRow; add it with AddRow(row) to make it part of the table.
            Return CType(Me.NewRow,DetailRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            ' Every row this table builds is a DetailRow, which the casts in Item and the OnRow
            ' overrides depend on.
            Return New DetailRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DetailRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DetailRowChangedEvent) Is Nothing) Then
                ' As in ShiftTable, typed handlers run after the untyped RowChanged handlers.
                RaiseEvent DetailRowChanged(Me, New DetailRowEventArgs(CType(e.Row,DetailRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DetailRowChangingEvent) Is Nothing) Then
                RaiseEvent DetailRowChanging(Me, New DetailRowEventArgs(CType(e.Row,DetailRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DetailRowDeletedEvent) Is Nothing) Then
                ' The args wrap a row already marked Deleted.
                RaiseEvent DetailRowDeleted(Me, New DetailRowEventArgs(CType(e.Row,DetailRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DetailRowDeletingEvent) Is Nothing) Then
                RaiseEvent DetailRowDeleting(Me, New DetailRowEventArgs(CType(e.Row,DetailRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveRow(ByVal row As DetailRow)
            ' Same as ShiftTable.RemoveRow: Delete plus AcceptChanges, so both delete events fire
            ' and no original version remains.
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            ' Builds a whole ShiftDataSet, not a detail-only set, so the schema added to xs covers
            ' all three tables.
            Dim ds As ShiftDataSet = New ShiftDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = Global.Reports.ResourceStrings.StringTable.GetString2(291624)
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = Global.Reports.ResourceStrings.StringTable.GetString2(291628)
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = Global.Reports.ResourceStrings.StringTable.GetString2(291632)
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = Global.Reports.ResourceStrings.StringTable.GetString2(291636)
            attribute2.FixedValue = Global.Reports.ResourceStrings.StringTable.GetString2(291640)
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            ' Same duplicate check as the dataset provider: the dataset schema is written once and
            ' compared byte for byte with each schema already registered for its namespace.
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            ' A full match returns the type without adding, so the dataset
                            ' provider and the three table providers, used on one set, register an
                            ' identical schema only once.
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            ' When nothing matched, the dataset schema is added even if the set already holds
            ' another schema for its namespace.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class LookupTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Bound to the integer key column. LookupRow.Column01 reads through it, and the primary
        ''' key that InitClass builds refers to the same column object.
        ''' </summary>
        Private columnColumn01 As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' Bound to the nullable text column that LookupRow.Column02 reads.
        ''' </summary>
        Private columnColumn02 As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            ' The default lookup table name. InitClass then adds the two columns and the key
            ' constraint.
            Me.TableName = Global.Reports.ResourceStrings.StringTable.GetString2(291644)
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' This follows the same rules as the ShiftTable wrapper constructor. The source table must
        ''' belong to a DataSet, and its columns and key constraint come from the Merge that
        ''' follows.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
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
        ''' This follows the same restore order as ShiftTable: the base restores columns and rows,
        ''' then the typed fields are bound.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            ' InitClass does not run on this path, so the key constraint present afterwards is
            ' whatever the payload restored.
            Me.BindColumns
        End Sub
        
        ''' <summary>
        ''' Returns the key column; it is Nothing on a wrapper table until BindColumns runs.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column01() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn01
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Column02() As Global.System.Data.DataColumn
            Get
                Return Me.columnColumn02
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property RowCount() As Integer
            Get
                ' Counts all entries in Rows, including rows marked Deleted.
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As LookupRow
            Get
                ' Positional access only; to look a row up by its key value, use FindByKey.
                Return CType(Me.Rows(index),LookupRow)
            End Get
        End Property
        
        ''' <summary>
        ''' The four lookup events follow the ShiftTable pattern and are raised only when a typed
        ''' handler is attached.
        ''' </summary>
        Public Event LookupRowChanging As LookupRowChangeEventHandler
        
        Public Event LookupRowChanged As LookupRowChangeEventHandler
        
        Public Event LookupRowDeleting As LookupRowChangeEventHandler
        
        Public Event LookupRowDeleted As LookupRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddRow(ByVal row As LookupRow)
            ' Rows.Add checks the key rules. A row whose Column01 duplicates an existing row's, or
            ' is DBNull, throws and is not added.
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Adding a duplicate Column01 fails on the primary key. Column02 may be Nothing, which is
        ''' stored as an empty value.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddRow(ByVal column01 As Integer, ByVal column02 As String) As LookupRow
            Dim rowLookupRow As LookupRow = CType(Me.NewRow,LookupRow)
            ' Column01 is boxed as an Integer at ordinal 0 and Column02 as a String at ordinal 1.
            Dim columnValuesArray() As Object = New Object() {column01, column02}
            rowLookupRow.ItemArray = columnValuesArray
            ' For example, after AddRow(7, "A"), a second AddRow(7, "B") throws
            ' ConstraintException here and the second row is not added.
            Me.Rows.Add(rowLookupRow)
            Return rowLookupRow
        End Function
        
        ''' <summary>
        ''' Works only because InitClass makes Column01 the primary key. Rows.Find needs a primary
        ''' key and returns Nothing when no row has the given value.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByKey(ByVal column01 As Integer) As LookupRow
            ' For example, after AddRow(7, "A"), FindByKey(7) returns that row and FindByKey(8)
            ' returns Nothing.
            Return CType(Me.Rows.Find(New Object() {column01}),LookupRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows, yielding LookupRow objects typed as Object.
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' This follows the same reasoning as ShiftTable.Clone. Binding also rebuilds the column
        ''' reference that FindByKey and the key rule rely on.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As LookupTable = CType(MyBase.Clone,LookupTable)
            cln.BindColumns
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            ' The new LookupTable runs InitClass, so it starts with both columns and the key
            ' constraint.
            Return New LookupTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub BindColumns()
            ' Looks both columns up by name. A missing key column leaves LookupRow.Column01 with
            ' no column to read.
            Me.columnColumn01 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291648))
            Me.columnColumn02 = MyBase.Columns(Global.Reports.ResourceStrings.StringTable.GetString2(291652))
        End Sub
        
        ''' <summary>
        ''' Column01 is the integer key and Column02 its text. The constraint below is what makes
        ''' FindByKey and duplicate rejection work.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            ' Column01, at ordinal 0, holds Integer values.
            Me.columnColumn01 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291656), GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            ' Like ShiftTable's first column, the key carries four extended properties.
            Me.columnColumn01.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291660), Global.Reports.ResourceStrings.StringTable.GetString2(291664))
            Me.columnColumn01.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291668), Global.Reports.ResourceStrings.StringTable.GetString2(291672))
            Me.columnColumn01.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291676), Global.Reports.ResourceStrings.StringTable.GetString2(291680))
            Me.columnColumn01.ExtendedProperties.Add(Global.Reports.ResourceStrings.StringTable.GetString2(291684), Global.Reports.ResourceStrings.StringTable.GetString2(291688))
            ' The column is added before the constraint below, which needs the column to belong to
            ' this table.
            MyBase.Columns.Add(Me.columnColumn01)
            ' Column02, at ordinal 1, keeps AllowDBNull at its default. That is why LookupRow
            ' offers IsColumn02Null but no null test for Column01.
            Me.columnColumn02 = New Global.System.Data.DataColumn(Global.Reports.ResourceStrings.StringTable.GetString2(291692), GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnColumn02)
            ' The final True makes this unique constraint the table's primary key, which FindByKey
            ' depends on. With EnforceConstraints on, adding a second row with the same Column01
            ' raises a ConstraintException.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint(Global.Reports.ResourceStrings.StringTable.GetString2(291696), New Global.System.Data.DataColumn() {Me.columnColumn01}, true))
            ' A row reaching Rows.Add with Column01 unset or DBNull is rejected by this rule. Only
            ' the row-object overload of AddRow can submit such a row, because the value overload
            ' takes an Integer.
            Me.columnColumn01.AllowDBNull = false
            ' Unique True agrees with the key constraint above: either way, two rows with Column01
            ' equal to 7 cannot both be in the table while constraints are enforced.
            Me.columnColumn01.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewLookupRow() As LookupRow
            ' Returns a detached LookupRow whose Column01 is unset. Set it before adding, or the
            ' AllowDBNull rule rejects the row.
            Return CType(Me.NewRow,LookupRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            ' Every row this table builds is a LookupRow, as the casts in FindByKey, Item and the
            ' events assume.
            Return New LookupRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(LookupRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.LookupRowChangedEvent) Is Nothing) Then
                ' As in the other tables, typed handlers run after untyped ones, and only when
                ' attached.
                RaiseEvent LookupRowChanged(Me, New LookupRowEventArgs(CType(e.Row,LookupRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.LookupRowChangingEvent) Is Nothing) Then
                RaiseEvent LookupRowChanging(Me, New LookupRowEventArgs(CType(e.Row,LookupRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.LookupRowDeletedEvent) Is Nothing) Then
                ' The args wrap a row already marked Deleted, so its key cannot be read through
                ' the typed property.
                RaiseEvent LookupRowDeleted(Me, New LookupRowEventArgs(CType(e.Row,LookupRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.LookupRowDeletingEvent) Is Nothing) Then
                RaiseEvent LookupRowDeleting(Me, New LookupRowEventArgs(CType(e.Row,LookupRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveRow(ByVal row As LookupRow)
            ' Delete plus AcceptChanges, as in ShiftTable. Afterwards FindByKey no longer returns
            ' the row, and its key value can be reused.
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            ' A whole ShiftDataSet is built here too, so the lookup table's schema, key included,
            ' reaches xs as part of the full dataset schema.
            Dim ds As ShiftDataSet = New ShiftDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = Global.Reports.ResourceStrings.StringTable.GetString2(291700)
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = Global.Reports.ResourceStrings.StringTable.GetString2(291704)
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = Global.Reports.ResourceStrings.StringTable.GetString2(291708)
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = Global.Reports.ResourceStrings.StringTable.GetString2(291712)
            attribute2.FixedValue = Global.Reports.ResourceStrings.StringTable.GetString2(291716)
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            ' The dataset schema is written and compared the same way as in the other providers.
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            ' On a full byte match, the type is returned without adding the
                            ' schema.
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            ' Otherwise the full dataset schema is added and the wrapper type is returned.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ShiftRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Cached once at construction, so the row's accessors never need to look up their table
        ''' again.
        ''' </summary>
        Private tableShift As ShiftTable
        
        ''' <summary>
        ''' In the shown code, only this table's NewRowFromBuilder calls this constructor, which is
        ''' why the cast of Me.Table below holds.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caching lets each accessor reach its column through tableShift without looking the
            ' table up. The field stays on the table that built the row.
            Me.tableShift = CType(Me.Table,ShiftTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column01() As Integer
            Get
                ' A DBNull value fails the cast and is rethrown as StrongTypingException. Callers
                ' should test IsColumn01Null first when the column may be empty.
                Try 
                    ' Me(column) reads the current version. If the ShiftTable's Column01 field is
                    ' Nothing, this read fails before the cast.
                    Return CType(Me(Me.tableShift.Column01),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291720), e)
                End Try
            End Get
            Set
                ' The value is set through the row indexer, so on an attached row the table's
                ' Changing and Changed events fire, typed ones included.
                Me(Me.tableShift.Column01) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column02() As String
            Get
                Try 
                    ' The string columns are not exempt. Converting DBNull to String also fails
                    ' here, so an empty string never stands in for a null value.
                    Return CType(Me(Me.tableShift.Column02),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291724), e)
                End Try
            End Get
            Set
                ' String setters store the value given; to clear the column to DBNull, use
                ' SetColumn02Null.
                Me(Me.tableShift.Column02) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column03() As String
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column03),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291728), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column03) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column04() As String
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column04),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291732), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column04) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column05() As String
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column05),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291736), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column05) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column06() As String
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column06),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291740), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column06) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column07() As String
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column07),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291744), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column07) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column08() As String
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column08),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291748), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column08) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column09() As Double
            Get
                Try 
                    ' The Double accessors for Column09 to Column18 throw StrongTypingException on
                    ' DBNull in the same way, so test IsColumn09Null and its siblings first.
                    Return CType(Me(Me.tableShift.Column09),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291752), e)
                End Try
            End Get
            Set
                ' A Double is boxed and stored. DBNull can be set only through SetColumn09Null.
                Me(Me.tableShift.Column09) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column10() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column10),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291756), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column10) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column11() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column11),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291760), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column11) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column12() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column12),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291764), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column12) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column13() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column13),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291768), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column13) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column14() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column14),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291772), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column14) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column15() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column15),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291776), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column15) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column16() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column16),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291780), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column16) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column17() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column17),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291784), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column17) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column18() As Double
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column18),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291788), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column18) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column19() As String
            Get
                Try 
                    Return CType(Me(Me.tableShift.Column19),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291792), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column19) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column20() As Long
            Get
                Try 
                    ' The only Long accessor. The column holds boxed Long values, so the CType
                    ' narrows nothing.
                    Return CType(Me(Me.tableShift.Column20),Long)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291796), e)
                End Try
            End Get
            Set
                ' Stores a Long, which the column accepts without conversion.
                Me(Me.tableShift.Column20) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column21() As String
            Get
                Try 
                    ' The last accessor; it reads ordinal 20, the final column that InitClass
                    ' adds.
                    Return CType(Me(Me.tableShift.Column21),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291800), e)
                End Try
            End Get
            Set
                Me(Me.tableShift.Column21) = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is the safe test to run before reading Column01, since the getter throws on DBNull.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn01Null() As Boolean
            ' Returns True only for DBNull. A stored 0 counts as a value, so this returns False
            ' for it.
            Return Me.IsNull(Me.tableShift.Column01)
        End Function
        
        ''' <summary>
        ''' Convert.DBNull is the marker DataRow uses for "no value", so the column is cleared
        ''' rather than set to a default.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn01Null()
            ' For example, after SetColumn01Null, IsColumn01Null returns True and reading Column01
            ' throws StrongTypingException until a value is set again.
            Me(Me.tableShift.Column01) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn02Null() As Boolean
            ' For the string columns an empty string is a value, so this returns False for "" and
            ' True only for DBNull.
            Return Me.IsNull(Me.tableShift.Column02)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn02Null()
            Me(Me.tableShift.Column02) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn03Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column03)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn03Null()
            Me(Me.tableShift.Column03) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn04Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column04)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn04Null()
            Me(Me.tableShift.Column04) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn05Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column05)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn05Null()
            Me(Me.tableShift.Column05) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn06Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column06)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn06Null()
            Me(Me.tableShift.Column06) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn07Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column07)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn07Null()
            Me(Me.tableShift.Column07) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn08Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column08)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn08Null()
            Me(Me.tableShift.Column08) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn09Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column09)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn09Null()
            ' The same clearing rule for Column09: afterwards IsColumn09Null returns True and the
            ' Double getter throws.
            Me(Me.tableShift.Column09) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn10Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column10)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn10Null()
            Me(Me.tableShift.Column10) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn11Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column11)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn11Null()
            Me(Me.tableShift.Column11) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn12Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column12)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn12Null()
            Me(Me.tableShift.Column12) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn13Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column13)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn13Null()
            Me(Me.tableShift.Column13) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn14Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column14)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn14Null()
            Me(Me.tableShift.Column14) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn15Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column15)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn15Null()
            Me(Me.tableShift.Column15) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn16Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column16)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn16Null()
            Me(Me.tableShift.Column16) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn17Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column17)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn17Null()
            Me(Me.tableShift.Column17) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn18Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column18)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn18Null()
            Me(Me.tableShift.Column18) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn19Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column19)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn19Null()
            Me(Me.tableShift.Column19) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn20Null() As Boolean
            ' Column20 holds Long values; a stored 0 is a value, not null.
            Return Me.IsNull(Me.tableShift.Column20)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn20Null()
            Me(Me.tableShift.Column20) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn21Null() As Boolean
            Return Me.IsNull(Me.tableShift.Column21)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn21Null()
            ' The last of the null setters. Each ShiftTable column has a matching test and setter,
            ' because none disallows DBNull.
            Me(Me.tableShift.Column21) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class DetailRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Set once in the constructor to the DetailTable that built the row; all ten accessors
        ''' read through it.
        ''' </summary>
        Private tableDetail As DetailTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast holds because DetailTable.NewRowFromBuilder is the shown caller.
            Me.tableDetail = CType(Me.Table,DetailTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column01() As Double
            Get
                Try 
                    ' All ten detail getters share this shape: a DBNull value fails the Double
                    ' cast and surfaces as StrongTypingException.
                    Return CType(Me(Me.tableDetail.Column01),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291804), e)
                End Try
            End Get
            Set
                ' Writes go through the row indexer, so they raise the table's change events when
                ' the row is attached.
                Me(Me.tableDetail.Column01) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column02() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column02),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291808), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column02) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column03() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column03),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291812), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column03) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column04() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column04),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291816), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column04) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column05() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column05),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291820), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column05) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column06() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column06),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291824), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column06) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column07() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column07),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291828), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column07) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column08() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column08),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291832), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column08) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column09() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column09),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291836), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column09) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column10() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDetail.Column10),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291840), e)
                End Try
            End Get
            Set
                Me(Me.tableDetail.Column10) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn01Null() As Boolean
            ' A stored 0.0 is a value, so this returns False for it; True means DBNull.
            Return Me.IsNull(Me.tableDetail.Column01)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn01Null()
            ' After this call, reading Column01 throws StrongTypingException until a Double is set
            ' again.
            Me(Me.tableDetail.Column01) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn02Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column02)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn02Null()
            Me(Me.tableDetail.Column02) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn03Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column03)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn03Null()
            Me(Me.tableDetail.Column03) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn04Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column04)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn04Null()
            Me(Me.tableDetail.Column04) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn05Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column05)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn05Null()
            Me(Me.tableDetail.Column05) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn06Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column06)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn06Null()
            Me(Me.tableDetail.Column06) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn07Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column07)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn07Null()
            Me(Me.tableDetail.Column07) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn08Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column08)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn08Null()
            Me(Me.tableDetail.Column08) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn09Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column09)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn09Null()
            Me(Me.tableDetail.Column09) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn10Null() As Boolean
            Return Me.IsNull(Me.tableDetail.Column10)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn10Null()
            ' Clears the last detail column. Each detail column has a matching test and setter.
            Me(Me.tableDetail.Column10) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class LookupRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The cached LookupTable, used by both accessors and by the single null test and setter.
        ''' </summary>
        Private tableLookup As LookupTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast holds because LookupTable.NewRowFromBuilder is the shown caller.
            Me.tableLookup = CType(Me.Table,LookupTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column01() As Integer
            Get
                ' This getter has no try block because Column01 disallows DBNull. A row stored in
                ' the table always has a value here.
                Return CType(Me(Me.tableLookup.Column01),Integer)
            End Get
            Set
                ' On an attached row with constraints enforced, changing the key to a value
                ' another row holds throws ConstraintException, and the key column also rejects
                ' DBNull.
                Me(Me.tableLookup.Column01) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike Column01, this column may be DBNull, so the getter can throw
        ''' StrongTypingException. Check IsColumn02Null before reading it.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Column02() As String
            Get
                Try 
                    Return CType(Me(Me.tableLookup.Column02),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException(Global.Reports.ResourceStrings.StringTable.GetString2(291844), e)
                End Try
            End Get
            Set
                Me(Me.tableLookup.Column02) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsColumn02Null() As Boolean
            ' Only Column02 has a null test; Column01 needs none, because the table rejects rows
            ' where it is null.
            Return Me.IsNull(Me.tableLookup.Column02)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetColumn02Null()
            ' Clears the text and leaves the key unchanged, so FindByKey still finds the row.
            Me(Me.tableLookup.Column02) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ShiftRowEventArgs
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' The typed row is stored as passed. Handlers get the same object the table holds, so
        ''' writes through it change the table.
        ''' </summary>
        Private eventRow As ShiftRow
        
        ''' <summary>
        ''' Holds the Action from the untyped args, such as DataRowAction.Change for an edited
        ''' value.
        ''' </summary>
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' The row and the action it describes are captured as they were when the event fired. For
        ''' example, Rows.Add reports DataRowAction.Add.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As ShiftRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ShiftRow() As ShiftRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                ' Returns the action captured at construction; for the Deleting and Deleted events
                ' it is DataRowAction.Delete.
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class DetailRowEventArgs
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Same shape as ShiftRowEventArgs, holding a DetailRow.
        ''' </summary>
        Private eventRow As DetailRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As DetailRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DetailRow() As DetailRow
            Get
                ' Returns the DetailRow the event concerns.
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class LookupRowEventArgs
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Same shape as ShiftRowEventArgs, holding a LookupRow.
        ''' </summary>
        Private eventRow As LookupRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As LookupRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property LookupRow() As LookupRow
            Get
                ' Returns the LookupRow the event concerns; during LookupRowDeleted it is already
                ' marked Deleted.
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                ' The action recorded when the event fired, for example DataRowAction.Add when
                ' AddRow attaches the row.
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
