' Defines a typed DataSet that holds one table of orders, aOrders, with six typed columns, a typed
' row class and a typed row-change event. The constructor builds the schema in code: InitClassBase
' adds the table, and the table's InitClass adds the columns and their string metadata. The field
' tableaOrders and the table's column fields are caches that InitVars must refresh whenever the
' table set is rebuilt, which happens after Clone, XML reads, deserialization and table removal.
' When a schema arrives embedded in XML or serialized data, it is first read into a plain DataSet,
' an empty aOrdersDataTable is added under the same name, and Merge then fills it, so the rows
' come out as aOrdersRow objects. Row properties read through the cached columns and turn a DBNull
' into a StrongTypingException.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Marked serializable so that binary and XML serialization can reach the protected constructor
''' below, which rebuilds the typed table from the SerializationInfo.
''' </summary>
<Serializable()> _
Public Class avwOrdersBySupplierDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the aOrders table in Tables. InitClassBase sets it on construction, and
    ''' InitVars sets it again after the table set changes. It becomes Nothing if no table named
    ''' aOrders is present.
    ''' </summary>
    Private tableaOrders As aOrdersDataTable
    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode. It starts at IncludeSchema, so a
    ''' serialized copy carries its own schema unless a caller changes the mode.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets a designer serialize the table's contents through this property.
    ''' Tables and Relations are hidden instead.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aOrders() As aOrdersDataTable
        Get
            ' Returns the cached field rather than looking the table up by name. It is only
            ' current if InitVars has run since the last time the tables were replaced.
            Return Me.tableaOrders
        End Get
    End Property

#Region "Generated externalizable Members"
#Region "Generated Constructors"

    ''' <summary>
    ''' BeginInit and EndInit bracket the schema setup. The CollectionChanged handlers are attached
    ''' only after InitClass, so adding aOrders during setup does not fire SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        AddHandler MyBase.Tables.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Relations.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        Me.EndInit()

    End Sub
#End Region

#Region "Generated Override Properties"
    ''' <summary>
    ''' Only stores the mode for the base serialization code to read. Setting it does not change any
    ''' data already in the set.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base Tables property only to hide it from designer serialization. It returns the
    ''' same collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base Relations property for the same designer-hiding reason. It returns the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the base property. The DefaultValue(True) attribute only tells designers that
    ''' True need not be persisted.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Base hook that rebuilds only the name, namespace and empty aOrders table. Unlike the public
    ''' constructor, it adds none of the dataset-level extended properties from InitClass.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this runtime type. InitVars then
    ''' points the clone's cached table and column fields at the clone's own objects.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As avwOrdersBySupplierDataSet = CType(MyBase.Clone(), avwOrdersBySupplierDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the table and relation collections. The typed
    ''' properties describe the content instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Same designer rule for the typed aOrders property: its content is not persisted separately.
    ''' </summary>
    Private Function ShouldSerializeaOrders() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Two paths, chosen by the schema mode read from the XML. With IncludeSchema, the set is
    ''' rebuilt from the embedded schema and data. Otherwise, the XML is read into the existing
    ''' schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema Then
            ' Reset clears all tables and relations first, so the typed table added next is the
            ' only aOrders table present.
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("aOrders")) Is Nothing) Then
                ' The typed table copies only table-level settings, not columns. Adding it before
                ' Merge makes Merge create the columns inside it and insert rows as aOrdersRow
                ' objects, instead of leaving a plain DataTable under that name.
                Me.Tables.Add(New aOrdersDataTable(ds.Tables("aOrders")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' Dataset-level settings are copied before Merge, so the merged data is checked under
            ' the incoming CaseSensitive and EnforceConstraints values.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False lets incoming values win. MissingSchemaAction.Add creates any
            ' columns or tables that Me lacks; right after Reset, that is every column.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Rebinds tableaOrders and the column fields to the objects that Merge just populated.
            Me.InitVars()
        Else
            ' Tables and rows already in the set are kept when ReadXml adds to them. Extended
            ' properties are cleared, and the earlier entries are put back for any key the XML
            ' does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' Rebinds the cached fields in case ReadXml added or replaced the aOrders table or its
            ' columns.
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Builds an XmlSchema object by writing this set's schema into a memory stream, rewinding it
    ''' to the start, and parsing it back. With the encoding given as Nothing, the writer uses its
    ''' default UTF-8.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Convenience overload that also rebinds the table's column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks the table up by name and casts it. A table named aOrders that is not an
    ''' aOrdersDataTable makes CType throw InvalidCastException. With initTable False, only the
    ''' dataset field is refreshed, which the binary-deserialization path relies on.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableaOrders = CType(MyBase.Tables("aOrders"), aOrdersDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaOrders) Is Nothing) Then
                Me.tableaOrders.InitVars()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only removals refresh the caches, so removing aOrders sets tableaOrders to Nothing. Adding a
    ''' table does not rebind the field.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Adds the full schema of a freshly built instance to the schema set. It then returns a
    ''' complex type whose only particle is an xs:any for this dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As avwOrdersBySupplierDataSet = New avwOrdersBySupplierDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

#End Region


    ''' <summary>
    ''' Passing False to the base constructor stops it from building the schema, so this constructor
    ''' decides how to build it. Binary data returns early; XML data reads the schema string and
    ''' then the rows.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' In binary form the base has already restored the typed table, and that table's own
        ' serialization constructor binds its columns. So InitVars(False) only has to refresh
        ' tableaOrders before the handlers are attached.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            AddHandler Tables.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Relations.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            Return
        End If
        ' The schema travels as a string under the key XmlSchema. GetValue throws if that key is
        ' absent from info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), System.String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ' Reads only the schema into a scratch DataSet. The rows come later from
            ' GetSerializationData.
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aOrders")) Is Nothing) Then
                ' Same ordering as in ReadXmlSerializable: the empty typed table is added before
                ' Merge, so the merged columns land in an aOrdersDataTable.
                Me.Tables.Add(New aOrdersDataTable(ds.Tables("aOrders")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Without an embedded-schema mode, the schema string is read straight into Me, on top
            ' of whatever the base constructor left.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the row data from info into the schema built above, so the schema steps must run
        ' first.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, so the table added during deserialization does not trigger
        ' SchemaChanged.
        AddHandler MyBase.Tables.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Relations.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
    End Sub

#Region "Generated Members Deklarit"
    ''' <summary>
    ''' Runs once, from the public constructor. The Add calls throw ArgumentException on a duplicate
    ''' key, so a second call on the same instance would fail. The values are plain strings for
    ''' other code to read, and the DataSet itself ignores them.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "avwOrdersBySupplierDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2166")
        Me.ExtendedProperties.Add("DataSetName", "avwOrdersBySupplierDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwOrdersBySupplierDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwOrdersBySupplier")
        Me.ExtendedProperties.Add("ObjectDescription", "avwOrdersBySupplier")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aOrders")
        Me.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        Me.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        Me.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        Me.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        Me.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Sets the dataset name and namespace used in XML and schema output. It also creates the typed
    ''' table, caches it and adds it to Tables, and this is the only place the table is made for a
    ''' new instance.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwOrdersBySupplierDataSet"
        Me.Namespace = "http://www.tempuri.org/avwOrdersBySupplier"
        Me.tableaOrders = New aOrdersDataTable()
        Me.Tables.Add(Me.tableaOrders)
    End Sub
#End Region
    ''' <summary>
    ''' Handler signature shared by the four typed row events on aOrdersDataTable.
    ''' </summary>
    Public Delegate Sub aOrdersRowChangeEventHandler(ByVal sender As Object, ByVal e As aOrdersRowChangeEvent)

    ''' <summary>
    ''' Typed table for the aOrders rows. It fixes the row type to aOrdersRow, caches its six
    ''' columns and raises typed events after each base row event.
    ''' </summary>
    <Serializable()> _
    Public Class aOrdersDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached DataColumn fields, set by InitClass for a new table or by InitVars when the
        ''' columns come from a schema or a clone. They stay Nothing until one of those runs.
        ''' </summary>
        Private columnOrderID As System.Data.DataColumn

        Private columnOrderDescription As System.Data.DataColumn

        Private columnOrderNumber As System.Data.DataColumn

        Private columnOrderDate As System.Data.DataColumn

        Private columnOrderSupplierID As System.Data.DataColumn

        Private columnOrderComplete As System.Data.DataColumn

        ''' <summary>
        ''' The four typed events carry the same row and action as the base DataTable events. They
        ''' are raised after the base handlers run.
        ''' </summary>
        Public Event aOrdersRowChanged As aOrdersRowChangeEventHandler

        Public Event aOrdersRowChanging As aOrdersRowChangeEventHandler

        Public Event aOrdersRowDeleted As aOrdersRowChangeEventHandler

        Public Event aOrdersRowDeleting As aOrdersRowChangeEventHandler

        ''' <summary>
        ''' The table name is set before InitClass, so the columns are created under the name
        ''' aOrders that InitVars and the XML paths look up.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrders"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from a schema-only table; the columns come later through
        ''' Merge. CaseSensitive, Locale and Namespace are copied only when they differ from the
        ''' source's DataSet, so otherwise the table keeps following its own dataset. The source
        ''' table must belong to a DataSet, or the comparisons throw NullReferenceException.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Same as Rows.Count. It is hidden from property browsers.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes into Rows and casts. An index outside 0 to Count minus 1 throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aOrdersRow
            Get
                Return CType(Me.Rows(index), aOrdersRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each walk the rows directly. Each item is typed Object but is an aOrdersRow at
        ''' run time.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Rebinds the clone's column fields to its own columns, which the base Clone copied by
        ''' name.
        ''' </summary>
        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As aOrdersDataTable = CType(MyBase.Clone(), aOrdersDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must have come from this table's NewRow or NewaOrdersRow. A row that belongs to
        ''' another table, or one already added, makes Rows.Add throw ArgumentException.
        ''' </summary>
        Public Sub AddaOrdersRow(ByVal row As aOrdersRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder makes every new row an aOrdersRow.
        ''' </summary>
        Public Function NewaOrdersRow() As aOrdersRow
            Return CType(Me.NewRow, aOrdersRow)
        End Function

        ''' <summary>
        ''' Base DataTable calls this for every new row, including rows created by Merge and
        ''' ReadXml. This is what makes the casts to aOrdersRow throughout this file hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New aOrdersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aOrdersRow)
        End Function

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection entirely. Unlike Delete, it leaves no
        ''' Deleted row behind for later change tracking.
        ''' </summary>
        Public Sub RemoveaOrdersRow(ByVal row As aOrdersRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Adds the dataset schema to the set and returns a complex type for the table. The type
        ''' expects any number of optional XML Schema elements, then at least one diffgram element,
        ''' both processed laxly, plus fixed namespace and tableTypeName attributes.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As avwOrdersBySupplierDataSet = New avwOrdersBySupplierDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how XmlSchemaParticle expresses an unbounded maxOccurs.
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aOrdersDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores columns and rows from info. InitVars then binds the cached column
        ''' fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property OrderIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnOrderID
            End Get
        End Property

        Public ReadOnly Property OrderDescriptionColumn() As System.Data.DataColumn
            Get
                Return Me.columnOrderDescription
            End Get
        End Property

        Public ReadOnly Property OrderNumberColumn() As System.Data.DataColumn
            Get
                Return Me.columnOrderNumber
            End Get
        End Property

        Public ReadOnly Property OrderDateColumn() As System.Data.DataColumn
            Get
                Return Me.columnOrderDate
            End Get
        End Property

        Public ReadOnly Property OrderSupplierIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnOrderSupplierID
            End Get
        End Property

        Public ReadOnly Property OrderCompleteColumn() As System.Data.DataColumn
            Get
                Return Me.columnOrderComplete
            End Get
        End Property

        ''' <summary>
        ''' Binds each field by column name. A missing column leaves its field Nothing, and the
        ''' matching row property then fails when it is used.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnOrderID = MyBase.Columns("OrderID")
            Me.columnOrderDescription = MyBase.Columns("OrderDescription")
            Me.columnOrderNumber = MyBase.Columns("OrderNumber")
            Me.columnOrderDate = MyBase.Columns("OrderDate")
            Me.columnOrderSupplierID = MyBase.Columns("OrderSupplierID")
            Me.columnOrderComplete = MyBase.Columns("OrderComplete")
        End Sub

        ''' <summary>
        ''' Builds the six columns in the order OrderID, OrderDescription, OrderNumber, OrderDate,
        ''' OrderSupplierID, OrderComplete, which is the order the ItemArray in AddaOrdersRow
        ''' depends on. Only the DataType, MaxLength, Caption and DefaultValue settings affect how
        ''' values are checked. The extended property strings are metadata only. A second call
        ''' throws DuplicateNameException on the first column.
        ''' </summary>
        Public Sub InitClass()
            Me.columnOrderID = New System.Data.DataColumn("OrderID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnOrderID.Caption = "Order ID"
            ' A DBNull default means a fresh row from NewRow has every column null until it is
            ' set.
            Me.columnOrderID.DefaultValue = Convert.DBNull
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnOrderID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnOrderID.ExtendedProperties.Add("IsKey", "false")
            Me.columnOrderID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnOrderID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnOrderID.ExtendedProperties.Add("Description", "Order ID")
            Me.columnOrderID.ExtendedProperties.Add("Length", "12")
            Me.columnOrderID.ExtendedProperties.Add("Decimals", "0")
            Me.columnOrderID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnOrderID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnOrderID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnOrderID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnOrderID.ExtendedProperties.Add("Deklarit.InternalName", "OrderID")
            MyBase.Columns.Add(Me.columnOrderID)
            Me.columnOrderDescription = New System.Data.DataColumn("OrderDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnOrderDescription.Caption = "Order Description"
            ' A string longer than 250 characters is rejected when assigned to this column, with
            ' an ArgumentException.
            Me.columnOrderDescription.MaxLength = 250
            Me.columnOrderDescription.DefaultValue = Convert.DBNull
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnOrderDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnOrderDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnOrderDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnOrderDescription.ExtendedProperties.Add("Description", "Order Description")
            Me.columnOrderDescription.ExtendedProperties.Add("Length", "250")
            Me.columnOrderDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnOrderDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnOrderDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnOrderDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnOrderDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnOrderDescription.ExtendedProperties.Add("Deklarit.InternalName", "OrderDescription")
            MyBase.Columns.Add(Me.columnOrderDescription)
            Me.columnOrderNumber = New System.Data.DataColumn("OrderNumber", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnOrderNumber.Caption = "Order Number"
            Me.columnOrderNumber.MaxLength = 250
            Me.columnOrderNumber.DefaultValue = Convert.DBNull
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnOrderNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnOrderNumber.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnOrderNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnOrderNumber.ExtendedProperties.Add("Description", "Order Number")
            Me.columnOrderNumber.ExtendedProperties.Add("Length", "250")
            Me.columnOrderNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnOrderNumber.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnOrderNumber.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnOrderNumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnOrderNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnOrderNumber.ExtendedProperties.Add("Deklarit.InternalName", "OrderNumber")
            MyBase.Columns.Add(Me.columnOrderNumber)
            Me.columnOrderDate = New System.Data.DataColumn("OrderDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnOrderDate.Caption = "Order Date"
            Me.columnOrderDate.DefaultValue = Convert.DBNull
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnOrderDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnOrderDate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnOrderDate.ExtendedProperties.Add("DeklaritType", "date")
            Me.columnOrderDate.ExtendedProperties.Add("Description", "Order Date")
            Me.columnOrderDate.ExtendedProperties.Add("Length", "8")
            Me.columnOrderDate.ExtendedProperties.Add("Decimals", "0")
            Me.columnOrderDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnOrderDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnOrderDate.ExtendedProperties.Add("Deklarit.InternalName", "OrderDate")
            MyBase.Columns.Add(Me.columnOrderDate)
            Me.columnOrderSupplierID = New System.Data.DataColumn("OrderSupplierID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnOrderSupplierID.Caption = "Order Supplier ID"
            Me.columnOrderSupplierID.DefaultValue = Convert.DBNull
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnOrderSupplierID.ExtendedProperties.Add("IsKey", "false")
            Me.columnOrderSupplierID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnOrderSupplierID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Description", "Order Supplier ID")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Length", "12")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Decimals", "0")
            Me.columnOrderSupplierID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnOrderSupplierID.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnOrderSupplierID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnOrderSupplierID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnOrderSupplierID.ExtendedProperties.Add("Deklarit.InternalName", "OrderSupplierID")
            MyBase.Columns.Add(Me.columnOrderSupplierID)
            Me.columnOrderComplete = New System.Data.DataColumn("OrderComplete", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnOrderComplete.Caption = "Order Complete"
            Me.columnOrderComplete.DefaultValue = Convert.DBNull
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnOrderComplete.ExtendedProperties.Add("IsKey", "false")
            Me.columnOrderComplete.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnOrderComplete.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnOrderComplete.ExtendedProperties.Add("Description", "Order Complete")
            Me.columnOrderComplete.ExtendedProperties.Add("Length", "1")
            Me.columnOrderComplete.ExtendedProperties.Add("Decimals", "0")
            Me.columnOrderComplete.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnOrderComplete.ExtendedProperties.Add("IsInReader", "true")
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnOrderComplete.ExtendedProperties.Add("Deklarit.InternalName", "OrderComplete")
            MyBase.Columns.Add(Me.columnOrderComplete)
            ' Table-level metadata strings stored alongside the column entries. Nothing in this
            ' class reads them back.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwOrdersBySupplier")
            Me.ExtendedProperties.Add("Description", "aOrders")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base call runs first, so ordinary RowChanged handlers see the change before handlers
        ''' of the typed event.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aOrdersRowChanged(Me, New aOrdersRowChangeEvent(CType(e.Row, aOrdersRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is committed. An exception thrown by a handler propagates out
        ''' of the row edit.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aOrdersRowChanging(Me, New aOrdersRowChangeEvent(CType(e.Row, aOrdersRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aOrdersRowDeleted(Me, New aOrdersRowChangeEvent(CType(e.Row, aOrdersRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aOrdersRowDeleting(Me, New aOrdersRowChangeEvent(CType(e.Row, aOrdersRow), e.Action))
        End Sub


        ''' <summary>
        ''' Creates, fills and adds a row in one call. For example, AddaOrdersRow(7, "Desc", "N-1",
        ''' d, 3, False) sets OrderID 7 and OrderSupplierID 3 through ItemArray by column position,
        ''' then adds the row. OrderID is stored as given.
        ''' </summary>
        Public Function AddaOrdersRow(ByVal orderID As Long, ByVal orderDescription As String, ByVal orderNumber As String, ByVal orderDate As Date, ByVal orderSupplierID As Long, ByVal orderComplete As Boolean) As aOrdersRow
            Dim rowaOrdersRow As aOrdersRow = CType(Me.NewRow, aOrdersRow)
            ' Assigned while the row is still detached, so a value the column rejects throws
            ' before the row is ever added.
            rowaOrdersRow.ItemArray = New Object() {orderID, orderDescription, orderNumber, orderDate, orderSupplierID, orderComplete}
            Me.Rows.Add(rowaOrdersRow)
            Return rowaOrdersRow
        End Function

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write through the columns cached on its table.
    ''' </summary>
    Public Class aOrdersRow
        Inherits DataRow
        Private tableaOrders As aOrdersDataTable

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The table reference is cached at creation. Rows are only built through the table's
            ' NewRowFromBuilder, so the cast holds.
            Me.tableaOrders = CType(Me.Table, aOrdersDataTable)
        End Sub

        ''' <summary>
        ''' Reading a DBNull makes CType throw InvalidCastException, and this getter rethrows it as
        ''' StrongTypingException with the original as the inner exception. For example, after
        ''' SetOrderIDNull, IsOrderIDNull returns True and reading OrderID throws. Callers should
        ''' check IsOrderIDNull first.
        ''' </summary>
        Public Property OrderID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaOrders.OrderIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value OrderID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaOrders.OrderIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The null test callers use to avoid the exception from the OrderID getter.
        ''' </summary>
        Public Function IsOrderIDNull() As Boolean
            Return Me.IsNull(Me.tableaOrders.OrderIDColumn)
        End Function

        Public Sub SetOrderIDNull()
            Me(Me.tableaOrders.OrderIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull wrapping as OrderID. The setter is still subject to the column's
        ''' 250-character limit.
        ''' </summary>
        Public Property OrderDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableaOrders.OrderDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value OrderDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaOrders.OrderDescriptionColumn) = value
            End Set
        End Property

        Public Function IsOrderDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaOrders.OrderDescriptionColumn)
        End Function

        Public Sub SetOrderDescriptionNull()
            Me(Me.tableaOrders.OrderDescriptionColumn) = Convert.DBNull
        End Sub

        Public Property OrderNumber() As String
            Get
                Try
                    Return CType(Me(Me.tableaOrders.OrderNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value OrderNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaOrders.OrderNumberColumn) = value
            End Set
        End Property

        Public Function IsOrderNumberNull() As Boolean
            Return Me.IsNull(Me.tableaOrders.OrderNumberColumn)
        End Function

        Public Sub SetOrderNumberNull()
            Me(Me.tableaOrders.OrderNumberColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull wrapping. A DBNull cannot convert to Date, so reading a null OrderDate
        ''' throws StrongTypingException instead of returning a default date.
        ''' </summary>
        Public Property OrderDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableaOrders.OrderDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value OrderDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableaOrders.OrderDateColumn) = value
            End Set
        End Property

        Public Function IsOrderDateNull() As Boolean
            Return Me.IsNull(Me.tableaOrders.OrderDateColumn)
        End Function

        Public Sub SetOrderDateNull()
            Me(Me.tableaOrders.OrderDateColumn) = Convert.DBNull
        End Sub

        Public Property OrderSupplierID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaOrders.OrderSupplierIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value OrderSupplierID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaOrders.OrderSupplierIDColumn) = value
            End Set
        End Property

        Public Function IsOrderSupplierIDNull() As Boolean
            Return Me.IsNull(Me.tableaOrders.OrderSupplierIDColumn)
        End Function

        Public Sub SetOrderSupplierIDNull()
            Me(Me.tableaOrders.OrderSupplierIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull wrapping. A null OrderComplete throws rather than reading as False.
        ''' </summary>
        Public Property OrderComplete() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableaOrders.OrderCompleteColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value OrderComplete because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableaOrders.OrderCompleteColumn) = value
            End Set
        End Property

        Public Function IsOrderCompleteNull() As Boolean
            Return Me.IsNull(Me.tableaOrders.OrderCompleteColumn)
        End Function

        Public Sub SetOrderCompleteNull()
            Me(Me.tableaOrders.OrderCompleteColumn) = Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event data pairing the typed row with the DataRowAction from the base event. Both values are
    ''' fixed at construction.
    ''' </summary>
    Public Class aOrdersRowChangeEvent
        Inherits EventArgs
        Private eventRow As aOrdersRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aOrdersRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aOrdersRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class
End Class
