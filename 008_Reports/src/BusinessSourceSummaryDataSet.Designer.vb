'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsBusinessSourceSummary"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class BusinessSourceSummaryDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableSummary As SummaryTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitSummaryTable(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.TableCollection.CollectionChanged, schemaChangedHandler1
            AddHandler Me.RelationCollection.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("BusinessSourceSummary")) Is Nothing) Then
                Me.Tables.Add(New SummaryTable(ds.Tables("BusinessSourceSummary")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitSummaryTable
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.RelationCollection.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Summary() As SummaryTable
        Get
            Return Me.tableSummary
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property TableCollection() As Global.System.Data.DataTableCollection
        Get
            Return Me.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property RelationCollection() As Global.System.Data.DataRelationCollection
        Get
            Return Me.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As BusinessSourceSummaryDataSet = CType(MyBase.Clone,BusinessSourceSummaryDataSet)
        cln.InitSummaryTable
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("BusinessSourceSummary")) Is Nothing) Then
                Me.Tables.Add(New SummaryTable(ds.Tables("BusinessSourceSummary")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitSummaryTable
        Else
            Me.ReadXml(reader)
            Me.InitSummaryTable
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitSummaryTable()
        Me.InitSummaryTable(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitSummaryTable(ByVal initTable As Boolean)
        Me.tableSummary = CType(Me.Tables("BusinessSourceSummary"),SummaryTable)
        If (initTable = true) Then
            If (Not (Me.tableSummary) Is Nothing) Then
                Me.tableSummary.InitColumns
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "dsBusinessSourceSummary"
        Me.Prefix = ""
        Me.Namespace = "http://www.tempuri.org/dsBusinessSourceSummary.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableSummary = New SummaryTable()
        Me.Tables.Add(Me.tableSummary)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeSummary() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitSummaryTable
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As BusinessSourceSummaryDataSet = New BusinessSourceSummaryDataSet()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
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
        xs.Add(dsSchema)
        Return type
    End Function
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Delegate Sub SummaryRowChangeEventHandler(ByVal sender As Object, ByVal e As SummaryRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class SummaryTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnSourceID As Global.System.Data.DataColumn
        
        Private columnSourceLevel As Global.System.Data.DataColumn
        
        Private columnSourceParentID As Global.System.Data.DataColumn
        
        Private columnSourceParentLevel As Global.System.Data.DataColumn
        
        Private columnSourceTypeID As Global.System.Data.DataColumn
        
        Private columnChangesCurrentReceived As Global.System.Data.DataColumn
        
        Private columnChangesCurrentApproved As Global.System.Data.DataColumn
        
        Private columnChangesCurrentProcessed As Global.System.Data.DataColumn
        
        Private columnChangesPriorReceived As Global.System.Data.DataColumn
        
        Private columnChangesPriorApproved As Global.System.Data.DataColumn
        
        Private columnChangesPriorProcessed As Global.System.Data.DataColumn
        
        Private columnChangesDeltaReceived As Global.System.Data.DataColumn
        
        Private columnChangesDeltaApproved As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "BusinessSourceSummary"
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
            Me.InitColumns
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property LongColumnOne() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TextColumnOne() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceLevel
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property LongColumnTwo() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceParentID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TextColumnTwo() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceParentLevel
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property LongColumnThree() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceTypeID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DoubleColumnOne() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangesCurrentReceived
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DoubleColumnTwo() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangesCurrentApproved
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DoubleColumnThree() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangesCurrentProcessed
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DoubleColumnFour() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangesPriorReceived
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DoubleColumnFive() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangesPriorApproved
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DoubleColumnSix() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangesPriorProcessed
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DoubleColumnSeven() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangesDeltaReceived
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DoubleColumnEight() As Global.System.Data.DataColumn
            Get
                Return Me.columnChangesDeltaApproved
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property RowCount() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As SummaryRow
            Get
                Return CType(Me.Rows(index),SummaryRow)
            End Get
        End Property
        
        Public Event SummaryRowChanging As SummaryRowChangeEventHandler
        
        Public Event SummaryRowChanged As SummaryRowChangeEventHandler
        
        Public Event SummaryRowDeleting As SummaryRowChangeEventHandler
        
        Public Event SummaryRowDeleted As SummaryRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddRow(ByVal row As SummaryRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddRow( _
                    ByVal SourceID As Long,  _
                    ByVal SourceLevel As String,  _
                    ByVal SourceParentID As Long,  _
                    ByVal SourceParentLevel As String,  _
                    ByVal SourceTypeID As Long,  _
                    ByVal ChangesCurrentReceived As Double,  _
                    ByVal ChangesCurrentApproved As Double,  _
                    ByVal ChangesCurrentProcessed As Double,  _
                    ByVal ChangesPriorReceived As Double,  _
                    ByVal ChangesPriorApproved As Double,  _
                    ByVal ChangesPriorProcessed As Double,  _
                    ByVal ChangesDeltaReceived As Double,  _
                    ByVal ChangesDeltaApproved As Double) As SummaryRow
            Dim rowSummaryRow As SummaryRow = CType(Me.NewRow,SummaryRow)
            Dim columnValuesArray() As Object = New Object() {SourceID, SourceLevel, SourceParentID, SourceParentLevel, SourceTypeID, ChangesCurrentReceived, ChangesCurrentApproved, ChangesCurrentProcessed, ChangesPriorReceived, ChangesPriorApproved, ChangesPriorProcessed, ChangesDeltaReceived, ChangesDeltaApproved}
            rowSummaryRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowSummaryRow)
            Return rowSummaryRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As SummaryTable = CType(MyBase.Clone,SummaryTable)
            cln.InitColumns
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New SummaryTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitColumns()
            Me.columnSourceID = MyBase.Columns("SourceID")
            Me.columnSourceLevel = MyBase.Columns("SourceLevel")
            Me.columnSourceParentID = MyBase.Columns("SourceParentID")
            Me.columnSourceParentLevel = MyBase.Columns("SourceParentLevel")
            Me.columnSourceTypeID = MyBase.Columns("SourceTypeID")
            Me.columnChangesCurrentReceived = MyBase.Columns("ChangesCurrentReceived")
            Me.columnChangesCurrentApproved = MyBase.Columns("ChangesCurrentApproved")
            Me.columnChangesCurrentProcessed = MyBase.Columns("ChangesCurrentProcessed")
            Me.columnChangesPriorReceived = MyBase.Columns("ChangesPriorReceived")
            Me.columnChangesPriorApproved = MyBase.Columns("ChangesPriorApproved")
            Me.columnChangesPriorProcessed = MyBase.Columns("ChangesPriorProcessed")
            Me.columnChangesDeltaReceived = MyBase.Columns("ChangesDeltaReceived")
            Me.columnChangesDeltaApproved = MyBase.Columns("ChangesDeltaApproved")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnSourceID = New Global.System.Data.DataColumn("SourceID", GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            Me.columnSourceID.ExtendedProperties.Add("Generator_UserColumnName", "SourceID")
            Me.columnSourceID.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "LongColumnOne")
            Me.columnSourceID.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnSourceID")
            Me.columnSourceID.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "LongValueOne")
            MyBase.Columns.Add(Me.columnSourceID)
            Me.columnSourceLevel = New Global.System.Data.DataColumn("SourceLevel", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnSourceLevel.ExtendedProperties.Add("Generator_UserColumnName", "SourceLevel")
            Me.columnSourceLevel.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "TextColumnOne")
            Me.columnSourceLevel.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnSourceLevel")
            Me.columnSourceLevel.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "TextValueOne")
            MyBase.Columns.Add(Me.columnSourceLevel)
            Me.columnSourceParentID = New Global.System.Data.DataColumn("SourceParentID", GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            Me.columnSourceParentID.ExtendedProperties.Add("Generator_UserColumnName", "SourceParentID")
            Me.columnSourceParentID.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "LongColumnTwo")
            Me.columnSourceParentID.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnSourceParentID")
            Me.columnSourceParentID.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "LongValueTwo")
            MyBase.Columns.Add(Me.columnSourceParentID)
            Me.columnSourceParentLevel = New Global.System.Data.DataColumn("SourceParentLevel", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnSourceParentLevel.ExtendedProperties.Add("Generator_UserColumnName", "SourceParentLevel")
            Me.columnSourceParentLevel.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "TextColumnTwo")
            Me.columnSourceParentLevel.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnSourceParentLevel")
            Me.columnSourceParentLevel.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "TextValueTwo")
            MyBase.Columns.Add(Me.columnSourceParentLevel)
            Me.columnSourceTypeID = New Global.System.Data.DataColumn("SourceTypeID", GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            Me.columnSourceTypeID.ExtendedProperties.Add("Generator_UserColumnName", "SourceTypeID")
            Me.columnSourceTypeID.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "LongColumnThree")
            Me.columnSourceTypeID.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnSourceTypeID")
            Me.columnSourceTypeID.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "LongValueThree")
            MyBase.Columns.Add(Me.columnSourceTypeID)
            Me.columnChangesCurrentReceived = New Global.System.Data.DataColumn("ChangesCurrentReceived", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangesCurrentReceived)
            Me.columnChangesCurrentApproved = New Global.System.Data.DataColumn("ChangesCurrentApproved", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangesCurrentApproved)
            Me.columnChangesCurrentProcessed = New Global.System.Data.DataColumn("ChangesCurrentProcessed", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangesCurrentProcessed)
            Me.columnChangesPriorReceived = New Global.System.Data.DataColumn("ChangesPriorReceived", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangesPriorReceived)
            Me.columnChangesPriorApproved = New Global.System.Data.DataColumn("ChangesPriorApproved", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangesPriorApproved)
            Me.columnChangesPriorProcessed = New Global.System.Data.DataColumn("ChangesPriorProcessed", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangesPriorProcessed)
            Me.columnChangesDeltaReceived = New Global.System.Data.DataColumn("ChangesDeltaReceived", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChangesDeltaReceived)
            Me.columnChangesDeltaApproved = New Global.System.Data.DataColumn("ChangesDeltaApproved", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.columnChangesDeltaApproved.ExtendedProperties.Add("Generator_UserColumnName", "ChangesDeltaApproved")
            Me.columnChangesDeltaApproved.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "DoubleColumnEight")
            Me.columnChangesDeltaApproved.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnChangesDeltaApproved")
            Me.columnChangesDeltaApproved.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "DoubleValueEight")
            MyBase.Columns.Add(Me.columnChangesDeltaApproved)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewSummaryRow() As SummaryRow
            Return CType(Me.NewRow,SummaryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SummaryRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SummaryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent SummaryRowChanged(Me, New SummaryRowChangeEvent(CType(e.Row,SummaryRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent SummaryRowChanging(Me, New SummaryRowChangeEvent(CType(e.Row,SummaryRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent SummaryRowDeleted(Me, New SummaryRowChangeEvent(CType(e.Row,SummaryRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent SummaryRowDeleting(Me, New SummaryRowChangeEvent(CType(e.Row,SummaryRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveRow(ByVal row As SummaryRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As BusinessSourceSummaryDataSet = New BusinessSourceSummaryDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "BusinessSourceSummaryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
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
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SummaryRow
        Inherits Global.System.Data.DataRow
        
        Private tableBusinessSourceSummary As SummaryTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableBusinessSourceSummary = CType(Me.Table,SummaryTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LongValueOne() As Long
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.LongColumnOne),Long)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column SourceID in table BusinessSourceSummary is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.LongColumnOne) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TextValueOne() As String
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.TextColumnOne),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column SourceLevel in table BusinessSourceSummary is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.TextColumnOne) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LongValueTwo() As Long
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.LongColumnTwo),Long)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column SourceParentID in table BusinessSourceSummary is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.LongColumnTwo) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TextValueTwo() As String
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.TextColumnTwo),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column SourceParentLevel in table BusinessSourceSummary is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.TextColumnTwo) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LongValueThree() As Long
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.LongColumnThree),Long)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column SourceTypeID in table BusinessSourceSummary is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.LongColumnThree) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DoubleValueOne() As Double
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.DoubleColumnOne),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column ChangesCurrentReceived in table BusinessSourceSummary is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.DoubleColumnOne) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DoubleValueTwo() As Double
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.DoubleColumnTwo),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column ChangesCurrentApproved in table BusinessSourceSummary is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.DoubleColumnTwo) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DoubleValueThree() As Double
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.DoubleColumnThree),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column ChangesCurrentProcessed in table BusinessSourceSummary is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.DoubleColumnThree) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DoubleValueFour() As Double
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.DoubleColumnFour),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column ChangesPriorReceived in table BusinessSourceSummary is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.DoubleColumnFour) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DoubleValueFive() As Double
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.DoubleColumnFive),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column ChangesPriorApproved in table BusinessSourceSummary is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.DoubleColumnFive) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DoubleValueSix() As Double
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.DoubleColumnSix),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column ChangesPriorProcessed in table BusinessSourceSummary is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.DoubleColumnSix) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DoubleValueSeven() As Double
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.DoubleColumnSeven),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column ChangesDeltaReceived in table BusinessSourceSummary is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.DoubleColumnSeven) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DoubleValueEight() As Double
            Get
                Try 
                    Return CType(Me(Me.tableBusinessSourceSummary.DoubleColumnEight),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column ChangesDeltaApproved in table BusinessSourceSummary is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableBusinessSourceSummary.DoubleColumnEight) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLongValueOneNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.LongColumnOne)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLongValueOneNull()
            Me(Me.tableBusinessSourceSummary.LongColumnOne) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTextValueOneNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.TextColumnOne)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTextValueOneNull()
            Me(Me.tableBusinessSourceSummary.TextColumnOne) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLongValueTwoNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.LongColumnTwo)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLongValueTwoNull()
            Me(Me.tableBusinessSourceSummary.LongColumnTwo) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTextValueTwoNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.TextColumnTwo)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTextValueTwoNull()
            Me(Me.tableBusinessSourceSummary.TextColumnTwo) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLongValueThreeNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.LongColumnThree)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLongValueThreeNull()
            Me(Me.tableBusinessSourceSummary.LongColumnThree) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDoubleValueOneNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.DoubleColumnOne)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDoubleValueOneNull()
            Me(Me.tableBusinessSourceSummary.DoubleColumnOne) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDoubleValueTwoNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.DoubleColumnTwo)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDoubleValueTwoNull()
            Me(Me.tableBusinessSourceSummary.DoubleColumnTwo) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDoubleValueThreeNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.DoubleColumnThree)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDoubleValueThreeNull()
            Me(Me.tableBusinessSourceSummary.DoubleColumnThree) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDoubleValueFourNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.DoubleColumnFour)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDoubleValueFourNull()
            Me(Me.tableBusinessSourceSummary.DoubleColumnFour) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDoubleValueFiveNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.DoubleColumnFive)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDoubleValueFiveNull()
            Me(Me.tableBusinessSourceSummary.DoubleColumnFive) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDoubleValueSixNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.DoubleColumnSix)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDoubleValueSixNull()
            Me(Me.tableBusinessSourceSummary.DoubleColumnSix) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDoubleValueSevenNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.DoubleColumnSeven)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDoubleValueSevenNull()
            Me(Me.tableBusinessSourceSummary.DoubleColumnSeven) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDoubleValueEightNull() As Boolean
            Return Me.IsNull(Me.tableBusinessSourceSummary.DoubleColumnEight)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDoubleValueEightNull()
            Me(Me.tableBusinessSourceSummary.DoubleColumnEight) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SummaryRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As SummaryRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As SummaryRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As SummaryRow
            Get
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
End Class
