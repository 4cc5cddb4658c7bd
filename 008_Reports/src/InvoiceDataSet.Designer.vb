<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Serializable(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.ComponentModel.ToolboxItem(True), _
 System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"), _
 System.Xml.Serialization.XmlRootAttribute("dsBusinessSourceInvoice"), _
 System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")> _
 Public Class InvoiceDataSet
  Inherits System.Data.DataSet

  Private tableHeaders As HeaderTable

  Private tableLineItems As LineItemTable

  Private tableAttachments As AttachmentTable

  Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Public Sub New()
    MyBase.New()
    Me.BeginInit()
    Me.InitClass()
    Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    Me.EndInit()
  End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context, False)
    If (Me.IsBinarySerialized(info, context) = True) Then
      Me.RefreshTableReferences(False)
      Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
      AddHandler Me.TableList.CollectionChanged, schemaChangedHandler1
      AddHandler Me.RelationList.CollectionChanged, schemaChangedHandler1
      Return
    End If
    Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
    If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
      Dim ds As System.Data.DataSet = New System.Data.DataSet
      ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
      If (Not (ds.Tables("Businesses")) Is Nothing) Then
        Me.Tables.Add(New HeaderTable(ds.Tables("Businesses")))
      End If
      If (Not (ds.Tables("Type2_IDs")) Is Nothing) Then
        Me.Tables.Add(New LineItemTable(ds.Tables("Type2_IDs")))
      End If
      If (Not (ds.Tables("Type1_IDs")) Is Nothing) Then
        Me.Tables.Add(New AttachmentTable(ds.Tables("Type1_IDs")))
      End If
      Me.DataSetName = ds.DataSetName
      Me.Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Me.Locale = ds.Locale
      Me.CaseSensitive = ds.CaseSensitive
      Me.EnforceConstraints = ds.EnforceConstraints
      Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
      Me.RefreshTableReferences()
    Else
      Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
    End If
    Me.GetSerializationData(info, context)
    Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.RelationList.CollectionChanged, schemaChangedHandler
  End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   System.ComponentModel.Browsable(False), _
   System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property Headers() As HeaderTable
    Get
      Return Me.tableHeaders
    End Get
  End Property

  <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   System.ComponentModel.Browsable(False), _
   System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property LineItems() As LineItemTable
    Get
      Return Me.tableLineItems
    End Get
  End Property

  <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   System.ComponentModel.Browsable(False), _
   System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property Attachments() As AttachmentTable
    Get
      Return Me.tableAttachments
    End Get
  End Property

  <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   System.ComponentModel.BrowsableAttribute(True), _
   System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
  Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
    Get
      Return Me._schemaSerializationMode
    End Get
    Set(ByVal value As System.Data.SchemaSerializationMode)
      Me._schemaSerializationMode = value
    End Set
  End Property

  <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property TableList() As System.Data.DataTableCollection
    Get
      Return MyBase.Tables
    End Get
  End Property

  <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property RelationList() As System.Data.DataRelationCollection
    Get
      Return MyBase.Relations
    End Get
  End Property

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Protected Overrides Sub InitializeDerivedDataSet()
    Me.BeginInit()
    Me.InitClass()
    Me.EndInit()
  End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Public Overrides Function Clone() As System.Data.DataSet
    Dim cln As InvoiceDataSet = CType(MyBase.Clone, InvoiceDataSet)
    cln.RefreshTableReferences()
    cln.SchemaSerializationMode = Me.SchemaSerializationMode
    Return cln
  End Function

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Protected Overrides Function ShouldSerializeTables() As Boolean
    Return False
  End Function

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Protected Overrides Function ShouldSerializeRelations() As Boolean
    Return False
  End Function

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
    If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
      Me.Reset()
      Dim ds As System.Data.DataSet = New System.Data.DataSet
      ds.ReadXml(reader)
      If (Not (ds.Tables("Businesses")) Is Nothing) Then
        Me.Tables.Add(New HeaderTable(ds.Tables("Businesses")))
      End If
      If (Not (ds.Tables("Type2_IDs")) Is Nothing) Then
        Me.Tables.Add(New LineItemTable(ds.Tables("Type2_IDs")))
      End If
      If (Not (ds.Tables("Type1_IDs")) Is Nothing) Then
        Me.Tables.Add(New AttachmentTable(ds.Tables("Type1_IDs")))
      End If
      Me.DataSetName = ds.DataSetName
      Me.Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Me.Locale = ds.Locale
      Me.CaseSensitive = ds.CaseSensitive
      Me.EnforceConstraints = ds.EnforceConstraints
      Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
      Me.RefreshTableReferences()
    Else
      Me.ReadXml(reader)
      Me.RefreshTableReferences()
    End If
  End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
    Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
    Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
    stream.Position = 0
    Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
  End Function

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Friend Overloads Sub RefreshTableReferences()
    Me.RefreshTableReferences(True)
  End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Friend Overloads Sub RefreshTableReferences(ByVal initTable As Boolean)
    Me.tableHeaders = CType(MyBase.Tables("Businesses"), HeaderTable)
    If (initTable = True) Then
      If (Not (Me.tableHeaders) Is Nothing) Then
        Me.tableHeaders.RefreshColumnReferences()
      End If
    End If
    Me.tableLineItems = CType(MyBase.Tables("Type2_IDs"), LineItemTable)
    If (initTable = True) Then
      If (Not (Me.tableLineItems) Is Nothing) Then
        Me.tableLineItems.RefreshColumnReferences()
      End If
    End If
    Me.tableAttachments = CType(MyBase.Tables("Type1_IDs"), AttachmentTable)
    If (initTable = True) Then
      If (Not (Me.tableAttachments) Is Nothing) Then
        Me.tableAttachments.RefreshColumnReferences()
      End If
    End If
  End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Private Sub InitClass()
    Me.DataSetName = "dsBusinessSourceInvoice"
    Me.Prefix = ""
    Me.Namespace = "http://tempuri.org/dsBusinessSourceInvoice.xsd"
    Me.EnforceConstraints = True
    Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    Me.tableHeaders = New HeaderTable
    MyBase.Tables.Add(Me.tableHeaders)
    Me.tableLineItems = New LineItemTable
    MyBase.Tables.Add(Me.tableLineItems)
    Me.tableAttachments = New AttachmentTable
    MyBase.Tables.Add(Me.tableAttachments)
  End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Private Function ShouldSerializeHeaders() As Boolean
    Return False
  End Function

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Private Function ShouldSerializeLineItems() As Boolean
    Return False
  End Function

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Private Function ShouldSerializeAttachments() As Boolean
    Return False
  End Function

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
    If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
      Me.RefreshTableReferences()
    End If
  End Sub

  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
    Dim ds As InvoiceDataSet = New InvoiceDataSet
    Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
    Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
    Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
    any.Namespace = ds.Namespace
    sequence.Items.Add(any)
    type.Particle = sequence
    Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
    If xs.Contains(dsSchema.TargetNamespace) Then
      Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream
      Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream
      Try
        Dim schema As System.Xml.Schema.XmlSchema = Nothing
        dsSchema.Write(s1)
        Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
        Do While schemas.MoveNext
          schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
          s2.SetLength(0)
          schema.Write(s2)
          If (s1.Length = s2.Length) Then
            s1.Position = 0
            s2.Position = 0

            Do While ((s1.Position <> s1.Length) _
                      AndAlso (s1.ReadByte = s2.ReadByte))


            Loop
            If (s1.Position = s1.Length) Then
              Return type
            End If
          End If

        Loop
      Finally
        If (Not (s1) Is Nothing) Then
          s1.Close()
        End If
        If (Not (s2) Is Nothing) Then
          s2.Close()
        End If
      End Try
    End If
    xs.Add(dsSchema)
    Return type
  End Function

  Public Delegate Sub HeaderRowChangeEventHandler(ByVal sender As Object, ByVal e As HeaderRowChangeEvent)

  Public Delegate Sub LineItemRowChangeEventHandler(ByVal sender As Object, ByVal e As LineItemRowChangeEvent)

  Public Delegate Sub AttachmentRowChangeEventHandler(ByVal sender As Object, ByVal e As AttachmentRowChangeEvent)

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
   System.Serializable(), _
   System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Public Class HeaderTable
    Inherits System.Data.DataTable
    Implements System.Collections.IEnumerable

    Private columnNumber As System.Data.DataColumn
    Private columnName As System.Data.DataColumn
    Private columnCode As System.Data.DataColumn
    Private columnIssueDate As System.Data.DataColumn
    Private columnDueDate As System.Data.DataColumn
    Private columnNote As System.Data.DataColumn

    Public Event HeaderRowChanged As HeaderRowChangeEventHandler

    Public Event HeaderRowChanging As HeaderRowChangeEventHandler

    Public Event HeaderRowDeleted As HeaderRowChangeEventHandler

    Public Event HeaderRowDeleting As HeaderRowChangeEventHandler

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "Businesses"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub New(ByVal table As System.Data.DataTable)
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

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.RefreshColumnReferences()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property NumberColumn() As System.Data.DataColumn
      Get
        Return Me.columnNumber
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property NameColumn() As System.Data.DataColumn
      Get
        Return Me.columnName
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property CodeColumn() As System.Data.DataColumn
      Get
        Return Me.columnCode
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property IssueDateColumn() As System.Data.DataColumn
      Get
        Return Me.columnIssueDate
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property DueDateColumn() As System.Data.DataColumn
      Get
        Return Me.columnDueDate
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property NoteColumn() As System.Data.DataColumn
      Get
        Return Me.columnNote
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property RowCount() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As HeaderRow
      Get
        Return CType(Me.Rows(index), HeaderRow)
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overloads Sub AddHeaderRow(ByVal row As HeaderRow)
      Me.Rows.Add(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overloads Function AddHeaderRow(ByVal number As String, ByVal name As String, ByVal code As String, ByVal issueDate As Date, ByVal dueDate As Date, ByVal note As String) As HeaderRow
      Dim rowHeaderRow As HeaderRow = CType(Me.NewRow, HeaderRow)
      rowHeaderRow.ItemArray = New Object() {number, name, code, issueDate, dueDate, note}
      Me.Rows.Add(rowHeaderRow)
      Return rowHeaderRow
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return Me.Rows.GetEnumerator
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function Clone() As System.Data.DataTable
      Dim cln As HeaderTable = CType(MyBase.Clone, HeaderTable)
      cln.RefreshColumnReferences()
      Return cln
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function CreateInstance() As System.Data.DataTable
      Return New HeaderTable
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub RefreshColumnReferences()
      Me.columnNumber = MyBase.Columns("Spreadsheet")
      Me.columnName = MyBase.Columns("BusinessID")
      Me.columnCode = MyBase.Columns("TradeStyle")
      Me.columnIssueDate = MyBase.Columns("Type1ID")
      Me.columnDueDate = MyBase.Columns("Type2ID")
      Me.columnNote = MyBase.Columns("Folder")
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClass()
      Me.columnNumber = New System.Data.DataColumn("Spreadsheet", GetType(System.String), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnNumber)
      Me.columnName = New System.Data.DataColumn("BusinessID", GetType(System.String), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnName)
      Me.columnCode = New System.Data.DataColumn("TradeStyle", GetType(System.String), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnCode)
      Me.columnIssueDate = New System.Data.DataColumn("Type1ID", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnIssueDate)
      Me.columnDueDate = New System.Data.DataColumn("Type2ID", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnDueDate)
      Me.columnNote = New System.Data.DataColumn("Folder", GetType(System.String), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnNote)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function NewHeaderRow() As HeaderRow
      Return CType(Me.NewRow, HeaderRow)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
      Return New HeaderRow(builder)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function GetRowType() As System.Type
      Return GetType(HeaderRow)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.HeaderRowChangedEvent) Is Nothing) Then
        RaiseEvent HeaderRowChanged(Me, New HeaderRowChangeEvent(CType(e.Row, HeaderRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.HeaderRowChangingEvent) Is Nothing) Then
        RaiseEvent HeaderRowChanging(Me, New HeaderRowChangeEvent(CType(e.Row, HeaderRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.HeaderRowDeletedEvent) Is Nothing) Then
        RaiseEvent HeaderRowDeleted(Me, New HeaderRowChangeEvent(CType(e.Row, HeaderRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.HeaderRowDeletingEvent) Is Nothing) Then
         RaiseEvent HeaderRowDeleting(Me, New HeaderRowChangeEvent(CType(e.Row, HeaderRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub RemoveHeaderRow(ByVal row As HeaderRow)
      Me.Rows.Remove(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
      Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
      Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
      Dim ds As InvoiceDataSet = New InvoiceDataSet
      Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "BusinessesDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream
        Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream
        Try
          Dim schema As System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                        AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

    Private Sub HeaderTable_ColumnChanging(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
      If (e.Column.ColumnName = Me.NumberColumn.ColumnName) Then
      End If
    End Sub
  End Class

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"), _
   System.Serializable(), _
   System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Public Class LineItemTable
    Inherits System.Data.DataTable
    Implements System.Collections.IEnumerable

    Private columnCode As System.Data.DataColumn

    Private columnDescription As System.Data.DataColumn

    Private columnUnit As System.Data.DataColumn

    Private columnStartDate As System.Data.DataColumn

    Private columnEndDate As System.Data.DataColumn

    Private columnRemark As System.Data.DataColumn

    Private columnAmount As System.Data.DataColumn

    Public Event LineItemRowChanged As LineItemRowChangeEventHandler

    Public Event LineItemRowChanging As LineItemRowChangeEventHandler

    Public Event LineItemRowDeleted As LineItemRowChangeEventHandler

    Public Event LineItemRowDeleting As LineItemRowChangeEventHandler

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "Type2_IDs"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub New(ByVal table As System.Data.DataTable)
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

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.RefreshColumnReferences()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property CodeColumn() As System.Data.DataColumn
      Get
        Return Me.columnCode
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property DescriptionColumn() As System.Data.DataColumn
      Get
        Return Me.columnDescription
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property UnitColumn() As System.Data.DataColumn
      Get
        Return Me.columnUnit
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property StartDateColumn() As System.Data.DataColumn
      Get
        Return Me.columnStartDate
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property EndDateColumn() As System.Data.DataColumn
      Get
        Return Me.columnEndDate
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property RemarkColumn() As System.Data.DataColumn
      Get
        Return Me.columnRemark
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property AmountColumn() As System.Data.DataColumn
      Get
        Return Me.columnAmount
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property RowCount() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As LineItemRow
      Get
        Return CType(Me.Rows(index), LineItemRow)
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overloads Sub AddLineItemRow(ByVal row As LineItemRow)
      Me.Rows.Add(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overloads Function AddLineItemRow(ByVal code As String, ByVal description As String, ByVal unit As String, ByVal startDate As Date, ByVal endDate As Date, ByVal remark As String, ByVal amount As Double) As LineItemRow
      Dim rowLineItemRow As LineItemRow = CType(Me.NewRow, LineItemRow)
      rowLineItemRow.ItemArray = New Object() {code, description, unit, startDate, endDate, remark, amount}
      Me.Rows.Add(rowLineItemRow)
      Return rowLineItemRow
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return Me.Rows.GetEnumerator
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function Clone() As System.Data.DataTable
      Dim cln As LineItemTable = CType(MyBase.Clone, LineItemTable)
      cln.RefreshColumnReferences()
      Return cln
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function CreateInstance() As System.Data.DataTable
      Return New LineItemTable
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub RefreshColumnReferences()
      Me.columnCode = MyBase.Columns("BusinessID")
      Me.columnDescription = MyBase.Columns("Type1_ID")
      Me.columnUnit = MyBase.Columns("Type2_ID")
      Me.columnStartDate = MyBase.Columns("Date1")
      Me.columnEndDate = MyBase.Columns("Date2")
      Me.columnRemark = MyBase.Columns("Note1")
      Me.columnAmount = MyBase.Columns("Note2")
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClass()
      Me.columnCode = New System.Data.DataColumn("BusinessID", GetType(System.String), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnCode)
      Me.columnDescription = New System.Data.DataColumn("Type1_ID", GetType(System.String), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnDescription)
      Me.columnUnit = New System.Data.DataColumn("Type2_ID", GetType(System.String), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnUnit)
      Me.columnStartDate = New System.Data.DataColumn("Date1", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnStartDate)
      Me.columnEndDate = New System.Data.DataColumn("Date2", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnEndDate)
      Me.columnRemark = New System.Data.DataColumn("Note1", GetType(System.String), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnRemark)
      Me.columnAmount = New System.Data.DataColumn("Note2", GetType(System.Double), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnAmount)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function NewLineItemRow() As LineItemRow
      Return CType(Me.NewRow, LineItemRow)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
      Return New LineItemRow(builder)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function GetRowType() As System.Type
      Return GetType(LineItemRow)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.LineItemRowChangedEvent) Is Nothing) Then
        RaiseEvent LineItemRowChanged(Me, New LineItemRowChangeEvent(CType(e.Row, LineItemRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.LineItemRowChangingEvent) Is Nothing) Then
        RaiseEvent LineItemRowChanging(Me, New LineItemRowChangeEvent(CType(e.Row, LineItemRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.LineItemRowDeletedEvent) Is Nothing) Then
        RaiseEvent LineItemRowDeleted(Me, New LineItemRowChangeEvent(CType(e.Row, LineItemRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.LineItemRowDeletingEvent) Is Nothing) Then
        RaiseEvent LineItemRowDeleting(Me, New LineItemRowChangeEvent(CType(e.Row, LineItemRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub RemoveLineItemRow(ByVal row As LineItemRow)
      Me.Rows.Remove(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
      Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
      Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
      Dim ds As InvoiceDataSet = New InvoiceDataSet
      Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "Type2_IDsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream
        Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream
        Try
          Dim schema As System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                        AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

    Private Sub LineItemTable_ColumnChanging(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
      If (e.Column.ColumnName = Me.UnitColumn.ColumnName) Then
      End If
    End Sub
  End Class

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
   System.Serializable(), _
   System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Public Class AttachmentTable
    Inherits System.Data.DataTable
    Implements System.Collections.IEnumerable

    Private columnContent As System.Data.DataColumn
    Private columnHash As System.Data.DataColumn

    Public Event AttachmentRowChanged As AttachmentRowChangeEventHandler

    Public Event AttachmentRowChanging As AttachmentRowChangeEventHandler

    Public Event AttachmentRowDeleted As AttachmentRowChangeEventHandler

    Public Event AttachmentRowDeleting As AttachmentRowChangeEventHandler

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "Type1_IDs"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub New(ByVal table As System.Data.DataTable)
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

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.RefreshColumnReferences()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property ContentColumn() As System.Data.DataColumn
      Get
        Return Me.columnContent
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property HashColumn() As System.Data.DataColumn
      Get
        Return Me.columnHash
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property RowCount() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As AttachmentRow
      Get
        Return CType(Me.Rows(index), AttachmentRow)
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overloads Sub AddAttachmentRow(ByVal row As AttachmentRow)
      Me.Rows.Add(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overloads Function AddAttachmentRow(ByVal content As Byte(), ByVal hash As Byte()) As AttachmentRow
      Dim rowAttachmentRow As AttachmentRow = CType(Me.NewRow, AttachmentRow)
      rowAttachmentRow.ItemArray = New Object() {content, hash}
      Me.Rows.Add(rowAttachmentRow)
      Return rowAttachmentRow
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return Me.Rows.GetEnumerator
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function Clone() As System.Data.DataTable
      Dim cln As AttachmentTable = CType(MyBase.Clone, AttachmentTable)
      cln.RefreshColumnReferences()
      Return cln
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function CreateInstance() As System.Data.DataTable
      Return New AttachmentTable
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub RefreshColumnReferences()
      Me.columnContent = MyBase.Columns("Type1_ID")
      Me.columnHash = MyBase.Columns("Type1_Desc")
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClass()
      Me.columnContent = New System.Data.DataColumn("Type1_ID", GetType(Byte()), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnContent)
      Me.columnHash = New System.Data.DataColumn("Type1_Desc", GetType(Byte()), Nothing, System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnHash)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function NewAttachmentRow() As AttachmentRow
      Return CType(Me.NewRow, AttachmentRow)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
      Return New AttachmentRow(builder)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function GetRowType() As System.Type
      Return GetType(AttachmentRow)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.AttachmentRowChangedEvent) Is Nothing) Then
        RaiseEvent AttachmentRowChanged(Me, New AttachmentRowChangeEvent(CType(e.Row, AttachmentRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.AttachmentRowChangingEvent) Is Nothing) Then
        RaiseEvent AttachmentRowChanging(Me, New AttachmentRowChangeEvent(CType(e.Row, AttachmentRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.AttachmentRowDeletedEvent) Is Nothing) Then
        RaiseEvent AttachmentRowDeleted(Me, New AttachmentRowChangeEvent(CType(e.Row, AttachmentRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.AttachmentRowDeletingEvent) Is Nothing) Then
        RaiseEvent AttachmentRowDeleting(Me, New AttachmentRowChangeEvent(CType(e.Row, AttachmentRow), e.Action))
      End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub RemoveAttachmentRow(ByVal row As AttachmentRow)
      Me.Rows.Remove(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
      Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
      Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
      Dim ds As InvoiceDataSet = New InvoiceDataSet
      Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "Type1_IDsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream
        Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream
        Try
          Dim schema As System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                        AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

    Private Sub AttachmentTable_AttachmentRowChanging(ByVal sender As Object, ByVal e As AttachmentRowChangeEvent) Handles Me.AttachmentRowChanging
    End Sub
  End Class


  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
  Public Class HeaderRow
    Inherits System.Data.DataRow

    Private tableHeader As HeaderTable

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableHeader = CType(Me.Table, HeaderTable)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Number() As String
      Get
        Try
          Return CType(Me(Me.tableHeader.NumberColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Spreadsheet, perché esso è DBNul" & _
                  "l.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableHeader.NumberColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Name() As String
      Get
        Try
          Return CType(Me(Me.tableHeader.NameColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna BusinessID, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableHeader.NameColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Code() As String
      Get
        Try
          Return CType(Me(Me.tableHeader.CodeColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna TradeStyle, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableHeader.CodeColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property IssueDate() As Date
      Get
        Try
          Return CType(Me(Me.tableHeader.IssueDateColumn), Date)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Type1ID, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Date)
        Me(Me.tableHeader.IssueDateColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property DueDate() As Date
      Get
        Try
          Return CType(Me(Me.tableHeader.DueDateColumn), Date)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Type2ID, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Date)
        Me(Me.tableHeader.DueDateColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Note() As String
      Get
        Try
          Return CType(Me(Me.tableHeader.NoteColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Folder, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableHeader.NoteColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsNumberNull() As Boolean
      Return Me.IsNull(Me.tableHeader.NumberColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetNumberNull()
      Me(Me.tableHeader.NumberColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsNameNull() As Boolean
      Return Me.IsNull(Me.tableHeader.NameColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetNameNull()
      Me(Me.tableHeader.NameColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsCodeNull() As Boolean
      Return Me.IsNull(Me.tableHeader.CodeColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetCodeNull()
      Me(Me.tableHeader.CodeColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsIssueDateNull() As Boolean
      Return Me.IsNull(Me.tableHeader.IssueDateColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetIssueDateNull()
      Me(Me.tableHeader.IssueDateColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsDueDateNull() As Boolean
      Return Me.IsNull(Me.tableHeader.DueDateColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetDueDateNull()
      Me(Me.tableHeader.DueDateColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsNoteNull() As Boolean
      Return Me.IsNull(Me.tableHeader.NoteColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetNoteNull()
      Me(Me.tableHeader.NoteColumn) = System.Convert.DBNull
    End Sub
  End Class

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
  Public Class LineItemRow
    Inherits System.Data.DataRow

    Private tableLineItem As LineItemTable

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableLineItem = CType(Me.Table, LineItemTable)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Code() As String
      Get
        Try
          Return CType(Me(Me.tableLineItem.CodeColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna BusinessID, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableLineItem.CodeColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Description() As String
      Get
        Try
          Return CType(Me(Me.tableLineItem.DescriptionColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Type1_ID, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableLineItem.DescriptionColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Unit() As String
      Get
        Try
          Return CType(Me(Me.tableLineItem.UnitColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Type2_ID, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableLineItem.UnitColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property StartDate() As Date
      Get
        Try
          Return CType(Me(Me.tableLineItem.StartDateColumn), Date)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Date1, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Date)
        Me(Me.tableLineItem.StartDateColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property EndDate() As Date
      Get
        Try
          Return CType(Me(Me.tableLineItem.EndDateColumn), Date)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Date2, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Date)
        Me(Me.tableLineItem.EndDateColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Remark() As String
      Get
        Try
          Return CType(Me(Me.tableLineItem.RemarkColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Note1, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableLineItem.RemarkColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Amount() As Double
      Get
        Try
          Return CType(Me(Me.tableLineItem.AmountColumn), Double)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Note2, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Double)
        Me(Me.tableLineItem.AmountColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsCodeNull() As Boolean
      Return Me.IsNull(Me.tableLineItem.CodeColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetCodeNull()
      Me(Me.tableLineItem.CodeColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsDescriptionNull() As Boolean
      Return Me.IsNull(Me.tableLineItem.DescriptionColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetDescriptionNull()
      Me(Me.tableLineItem.DescriptionColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsUnitNull() As Boolean
      Return Me.IsNull(Me.tableLineItem.UnitColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetUnitNull()
      Me(Me.tableLineItem.UnitColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsStartDateNull() As Boolean
      Return Me.IsNull(Me.tableLineItem.StartDateColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetStartDateNull()
      Me(Me.tableLineItem.StartDateColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsEndDateNull() As Boolean
      Return Me.IsNull(Me.tableLineItem.EndDateColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetEndDateNull()
      Me(Me.tableLineItem.EndDateColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsRemarkNull() As Boolean
      Return Me.IsNull(Me.tableLineItem.RemarkColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetRemarkNull()
      Me(Me.tableLineItem.RemarkColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsAmountNull() As Boolean
      Return Me.IsNull(Me.tableLineItem.AmountColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetAmountNull()
      Me(Me.tableLineItem.AmountColumn) = System.Convert.DBNull
    End Sub
  End Class

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
  Public Class AttachmentRow
    Inherits System.Data.DataRow

    Private tableAttachment As AttachmentTable

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableAttachment = CType(Me.Table, AttachmentTable)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Content() As Byte()
      Get
        Try
          Return CType(Me(Me.tableAttachment.ContentColumn), Byte())
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Type1_ID, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Byte())
        Me(Me.tableAttachment.ContentColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Hash() As Byte()
      Get
        Try
          Return CType(Me(Me.tableAttachment.HashColumn), Byte())
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Impossibile ottenere il valore della colonna Type1_Desc, perché esso è DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Byte())
        Me(Me.tableAttachment.HashColumn) = value
      End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsContentNull() As Boolean
      Return Me.IsNull(Me.tableAttachment.ContentColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetContentNull()
      Me(Me.tableAttachment.ContentColumn) = System.Convert.DBNull
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Function IsHashNull() As Boolean
      Return Me.IsNull(Me.tableAttachment.HashColumn)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub SetHashNull()
      Me(Me.tableAttachment.HashColumn) = System.Convert.DBNull
    End Sub
  End Class

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
  Public Class HeaderRowChangeEvent
    Inherits System.EventArgs

    Private eventRow As HeaderRow

    Private eventAction As System.Data.DataRowAction

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal row As HeaderRow, ByVal action As System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property Row() As HeaderRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property Action() As System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
  Public Class LineItemRowChangeEvent
    Inherits System.EventArgs

    Private eventRow As LineItemRow

    Private eventAction As System.Data.DataRowAction

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal row As LineItemRow, ByVal action As System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property Row() As LineItemRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property Action() As System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
  Public Class AttachmentRowChangeEvent
    Inherits System.EventArgs

    Private eventRow As AttachmentRow

    Private eventAction As System.Data.DataRowAction

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal row As AttachmentRow, ByVal action As System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property Row() As AttachmentRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property Action() As System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class
End Class
