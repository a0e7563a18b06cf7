' Holds a typed in-memory cache of order rows: one table with six fixed columns, typed row
' accessors, and typed row-change events. The dataset keeps a direct reference to its table, and
' each table keeps references to its columns. InitVars rebuilds both by looking them up by name
' after anything that replaces the schema: cloning, XML reads, deserialization, or removing a
' table. Rows reach the typed accessors only because the table's row factory creates aOrdersRow
' objects. The casts in Item, NewaOrdersRow and the event raisers depend on that.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Serializable()> _
Public Class avwOrdersDataSet
	Inherits DataSet
	
	''' <summary>
	''' Typed reference to the table named "aOrders" in Tables. InitVars keeps it in step with the
	''' collection, and it becomes Nothing once no table of that name remains.
	''' </summary>
	Private tableaOrders As aOrdersDataTable
	
	''' <summary>
	''' Only stored and returned by the property override below. Nothing else in this class reads
	''' it.
	''' </summary>
	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
	
	''' <summary>
	''' Returns the cached field rather than searching Tables, so its result is only as fresh as the
	''' last InitVars call.
	''' </summary>
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
	Public ReadOnly Property aOrders() As aOrdersDataTable
		Get
			Return Me.tableaOrders
		End Get
	End Property
	
	''' <summary>
	''' Calls run in this order: the schema is built inside BeginInit/EndInit first, and the
	''' schema-change handler is attached afterwards. The table added during construction therefore
	''' passes through no handler.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me.BeginInit
		Me.InitClass
		' The same handler watches both collections. It acts only on removals, which is when the
		' cached field can go stale.
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit
	End Sub
	
	''' <summary>
	''' Setting this only changes the field. Reading code instead asks
	''' DetermineSchemaSerializationMode, which inspects the stream or serialization info.
	''' </summary>
	Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set
			Me._schemaSerializationMode = value
		End Set
	End Property
	
	''' <summary>
	''' Passes straight through to the base collection. The Hidden attribute and
	''' ShouldSerializeTables keep designers from writing the collection out.
	''' </summary>
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Tables() As DataTableCollection
		Get
			Return MyBase.Tables
		End Get
	End Property
	
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Relations() As DataRelationCollection
		Get
			Return MyBase.Relations
		End Get
	End Property
	
	''' <summary>
	''' Plain pass-through to the base property. The attribute only tells designers that true is the
	''' default.
	''' </summary>
	<System.ComponentModel.DefaultValue(true)>  _
	Public Shadows Property EnforceConstraints() As Boolean
		Get
			Return MyBase.EnforceConstraints
		End Get
		Set
			MyBase.EnforceConstraints = value
		End Set
	End Property
	
	''' <summary>
	''' Builds the name, namespace and table but, unlike the public constructor, adds none of the
	''' dataset-level extended properties.
	''' </summary>
	Protected Overrides Sub InitializeDerivedDataSet()
		Me.BeginInit
		Me.InitClassBase
		Me.EndInit
	End Sub
	
	''' <summary>
	''' The base clone copies the schema. InitVars then points the clone's cached table and column
	''' fields at the table found by name in the clone.
	''' </summary>
	Public Overrides Function Clone() As DataSet
		Dim cln As avwOrdersDataSet = CType(MyBase.Clone,avwOrdersDataSet)
		cln.InitVars
		Return cln
	End Function
	
	''' <summary>
	''' Returning false makes designer code serialization skip the table collection. The Hidden
	''' attribute on Tables does the same job.
	''' </summary>
	Protected Overrides Function ShouldSerializeTables() As Boolean
		Return false
	End Function
	
	Protected Overrides Function ShouldSerializeRelations() As Boolean
		Return false
	End Function
	
	''' <summary>
	''' Follows the ShouldSerialize naming convention that designers look up by property name. It
	''' always answers false for the aOrders property.
	''' </summary>
	Private Function ShouldSerializeaOrders() As Boolean
		Return false
	End Function
	
	''' <summary>
	''' Both branches end with InitVars, because reading replaces or fills tables behind the cached
	''' fields.
	''' </summary>
	Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
		If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
			' Reset clears all tables, which fires SchemaChanged and sets the cached field to
			' Nothing until InitVars runs below.
			Me.Reset
			' The stream is first read into an untyped DataSet so that its schema and data can be
			' poured into typed objects.
			Dim ds As DataSet = New DataSet
			ds.ReadXml(reader)
			If (Not (ds.Tables("aOrders")) Is Nothing) Then
				' The internal constructor copies only table-level settings, not columns. The
				' typed table starts empty of columns and gets them from the Merge below.
				Me.Tables.Add(New aOrdersDataTable(ds.Tables("aOrders")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			' Merging with MissingSchemaAction.Add creates the columns the typed table lacks and
			' then copies the rows. The three settings copied just above come before it, so the
			' merge runs under the stream's locale, case rules and constraint setting.
			Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
			Me.InitVars
		Else
			' The properties InitClass added are cleared, and put back for any key the stream does
			' not carry.
			Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
			Me.ExtendedProperties.Clear
			' No Reset happens on this path: the stream's data is read into the schema this
			' instance already has.
			Me.ReadXml(reader)
			For Each entry As System.Collections.DictionaryEntry In savedProperties
				If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
					Me.ExtendedProperties.Add(entry.Key, entry.Value)
				End If
			Next
			Me.InitVars
		End If
	End Sub
	
	''' <summary>
	''' The schema is written to memory and parsed back, so the caller receives an XmlSchema object
	''' describing the current tables and columns.
	''' </summary>
	Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
		Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
		' Rewinding is required: the writer leaves the position at the end, and reading from there
		' would find no schema.
		stream.Position = 0
		Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
	End Function
	
	Friend Sub InitVars()
		Me.InitVars(true)
	End Sub
	
	''' <summary>
	''' With initTable false, only the dataset's field is rebound and the table's column fields are
	''' left as they are. The binary deserialization path uses this because the table's own
	''' deserialization constructor already ran its InitVars.
	''' </summary>
	Friend Sub InitVars(ByVal initTable As Boolean)
		' A missing table yields Nothing here, so the aOrders property returns Nothing rather than
		' throwing.
		Me.tableaOrders = CType(MyBase.Tables("aOrders"),aOrdersDataTable)
		If (initTable = true) Then
			If (Not (Me.tableaOrders) Is Nothing) Then
				Me.tableaOrders.InitVars
			End If
		End If
	End Sub
	
	''' <summary>
	''' Added tables are ignored. Only a removal can leave the cached field pointing at a table no
	''' longer in the collection, so only removals trigger a rebind.
	''' </summary>
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars
		End If
	End Sub
	
	''' <summary>
	''' A fresh instance is built on every call only to obtain the default schema and namespace. The
	''' returned type is a sequence holding a single wildcard element in that namespace, and the
	''' full schema is added to the caller's set.
	''' </summary>
	Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
		Dim ds As avwOrdersDataSet = New avwOrdersDataSet
		Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
		Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
		xs.Add(ds.GetSchemaSerializable)
		Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
		any1.Namespace = ds.Namespace
		sequence.Items.Add(any1)
		type.Particle = sequence
		Return type
	End Function
	
	''' <summary>
	''' Signature shared by the four typed row events that the table raises.
	''' </summary>
	Public Delegate Sub aOrdersRowChangeEventHandler(ByVal sender As Object, ByVal e As aOrdersRowChangeEvent)
	
	''' <summary>
	''' Passing false to the base constructor stops it from building the schema itself. This
	''' constructor then builds it by one of three routes, decided by how the data was serialized.
	''' </summary>
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context, false)
		' In binary form, the base has already restored the tables as typed objects and their
		' columns are bound. Only the dataset's field and the handlers remain, so the method
		' returns early without reading XML.
		If (Me.IsBinarySerialized(info, context) = true) Then
			Me.InitVars(false)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		' In XML form the schema travels as a string under the key "XmlSchema", and the data is
		' restored separately by GetSerializationData.
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
		If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
			' Same route as the included-schema branch of ReadXmlSerializable, except that only
			' the schema is read here; rows arrive later.
			Dim ds As DataSet = New DataSet
			ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
			If (Not (ds.Tables("aOrders")) Is Nothing) Then
				Me.Tables.Add(New aOrdersDataTable(ds.Tables("aOrders")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
			Me.InitVars
		Else
			' With the schema excluded, the string is read straight into this instance, and no
			' InitVars call follows on this path.
			Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Runs after the schema exists in both branches, because the data it loads needs the
		' tables and columns to be present.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub
	
	''' <summary>
	''' Runs only from the public constructor. The values below are descriptive strings that nothing
	''' in this class reads back.
	''' </summary>
	Private Sub InitClass()
		Me.InitClassBase
		ExtendedProperties.Add("DataAdapterName", "avwOrdersDataAdapter")
		ExtendedProperties.Add("BigImage", " ")
		ExtendedProperties.Add("SmallImage", " ")
		ExtendedProperties.Add("Image", " ")
		ExtendedProperties.Add("Deklarit.PermissionBaseId", "2163")
		ExtendedProperties.Add("DataSetName", "avwOrdersDataSet")
		ExtendedProperties.Add("DataAdapterInterfaceName", "IavwOrdersDataAdapter")
		ExtendedProperties.Add("ObjectName", "avwOrders")
		ExtendedProperties.Add("ObjectDescription", "avwOrders")
		ExtendedProperties.Add("ObjectType", "DataProvider")
		ExtendedProperties.Add("ObjectPath", "\DataProviders")
		ExtendedProperties.Add("NameSpace", "RalroLix")
		ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
		ExtendedProperties.Add("CachePriority", "Medium")
		ExtendedProperties.Add("DefaultBusinessComponent", "aOrders")
		ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
		ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
		ExtendedProperties.Add("Deklarit.ExtendedView", "false")
		ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
		ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
		ExtendedProperties.Add("Deklarit.BCForNewOption", "")
		ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
		ExtendedProperties.Add("Deklarit.LowCardinality", "False")
	End Sub
	
	''' <summary>
	''' Sets the cached field before adding the table, so the field is valid even before any
	''' InitVars call. Both construction paths share this routine.
	''' </summary>
	Private Sub InitClassBase()
		Me.DataSetName = "avwOrdersDataSet"
		Me.Namespace = "http://www.tempuri.org/avwOrders"
		Me.tableaOrders = New aOrdersDataTable
		Me.Tables.Add(Me.tableaOrders)
	End Sub
	
	''' <summary>
	''' The single typed table. It defines six columns, exposes them through properties, and wraps
	''' the base row events in typed events.
	''' </summary>
	<Serializable()> _
	Public Class aOrdersDataTable
		Inherits DataTable
		Implements System.Collections.IEnumerable
		
		''' <summary>
		''' Column fields are set by InitClass when the table is built, and rebound by name by
		''' InitVars after cloning or deserialization.
		''' </summary>
		Private columnOrderID As DataColumn
		
		Private columnOrderNumber As DataColumn
		
		Private columnOrderDescription As DataColumn
		
		Private columnOrderSupplierID As DataColumn
		
		Private columnOrderDate As DataColumn
		
		Private columnOrderComplete As DataColumn
		
		''' <summary>
		''' The table name must be "aOrders", because the dataset finds its table by that exact name
		''' in InitVars and ReadXmlSerializable.
		''' </summary>
		Public Sub New()
			MyBase.New
			Me.TableName = "aOrders"
			Me.BeginInit
			Me.InitClass
			Me.EndInit
		End Sub
		
		''' <summary>
		''' Used when a table read from XML is turned into a typed table. Case sensitivity, locale
		''' and namespace are copied only when they differ from the source dataset's, so matching
		''' values are left for this table to take from its new dataset.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			MyBase.New(table.TableName)
			If (table.CaseSensitive<>table.DataSet.CaseSensitive) Then
				Me.CaseSensitive = table.CaseSensitive
			End If
			If (table.Locale.ToString<>table.DataSet.Locale.ToString) Then
				Me.Locale = table.Locale
			End If
			If (table.Namespace<>table.DataSet.Namespace) Then
				Me.Namespace = table.Namespace
			End If
			Me.Prefix = table.Prefix
			Me.MinimumCapacity = table.MinimumCapacity
			Me.DisplayExpression = table.DisplayExpression
		End Sub
		
		<System.ComponentModel.Browsable(false)>  _
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property
		
		''' <summary>
		''' Casts the row at the given position; a position outside 0 to Count minus 1 fails inside
		''' Rows.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal index As Integer) As aOrdersRow
			Get
				Return CType(Me.Rows(index),aOrdersRow)
			End Get
		End Property
		
		Public Event aOrdersRowChanged As aOrdersRowChangeEventHandler
		
		Public Event aOrdersRowChanging As aOrdersRowChangeEventHandler
		
		Public Event aOrdersRowDeleted As aOrdersRowChangeEventHandler
		
		Public Event aOrdersRowDeleting As aOrdersRowChangeEventHandler
		
		''' <summary>
		''' Enumerates the base row collection, so loop variables receive aOrdersRow objects typed
		''' only as Object.
		''' </summary>
		Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
			Return Me.Rows.GetEnumerator
		End Function
		
		''' <summary>
		''' As with the dataset clone, the column fields must be rebound to the clone's own columns
		''' by name.
		''' </summary>
		Public Overrides Function Clone() As DataTable
			Dim cln As aOrdersDataTable = CType(MyBase.Clone,aOrdersDataTable)
			cln.InitVars
			Return cln
		End Function
		
		Public Sub AddaOrdersRow(ByVal row As aOrdersRow)
			Me.Rows.Add(row)
		End Sub
		
		''' <summary>
		''' The returned row is detached: it holds DBNull in every column until values are set and
		''' AddaOrdersRow attaches it.
		''' </summary>
		Public Function NewaOrdersRow() As aOrdersRow
			Return CType(Me.NewRow,aOrdersRow)
		End Function
		
		''' <summary>
		''' Row factory override that makes NewRow and every load create aOrdersRow objects. The
		''' typed casts throughout the class depend on it.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
			Return New aOrdersRow(builder)
		End Function
		
		Protected Overrides Function GetRowType() As System.Type
			Return GetType(aOrdersRow)
		End Function
		
		''' <summary>
		''' Removes the row from the collection outright rather than marking it deleted, so no
		''' deleted version is kept for later updates.
		''' </summary>
		Public Sub RemoveaOrdersRow(ByVal row As aOrdersRow)
			Me.Rows.Remove(row)
		End Sub
		
		''' <summary>
		''' Describes the table as a sequence of any number of schema elements, processed laxly,
		''' followed by one diffgram element. Fixed attributes carry the dataset namespace and the
		''' table type name. A whole dataset instance is created only to supply that namespace and
		''' the schema added to the set.
		''' </summary>
		Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
			Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
			Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
			Dim ds As avwOrdersDataSet = New avwOrdersDataSet
			xs.Add(ds.GetSchemaSerializable)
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
			attribute2.FixedValue = "aOrdersDataTable"
			type.Attributes.Add(attribute2)
			type.Particle = sequence
			Return type
		End Function
		
		''' <summary>
		''' The base constructor restores the columns from the stream. InitVars then binds the typed
		''' column fields to them.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars
		End Sub
		
		Public ReadOnly Property OrderIDColumn() As DataColumn
			Get
				Return Me.columnOrderID
			End Get
		End Property
		
		Public ReadOnly Property OrderNumberColumn() As DataColumn
			Get
				Return Me.columnOrderNumber
			End Get
		End Property
		
		Public ReadOnly Property OrderDescriptionColumn() As DataColumn
			Get
				Return Me.columnOrderDescription
			End Get
		End Property
		
		Public ReadOnly Property OrderSupplierIDColumn() As DataColumn
			Get
				Return Me.columnOrderSupplierID
			End Get
		End Property
		
		Public ReadOnly Property OrderDateColumn() As DataColumn
			Get
				Return Me.columnOrderDate
			End Get
		End Property
		
		Public ReadOnly Property OrderCompleteColumn() As DataColumn
			Get
				Return Me.columnOrderComplete
			End Get
		End Property
		
		''' <summary>
		''' The values must follow the column order set in InitClass. For example, (5, "A-1",
		''' "desk", 12, some date, False) puts 12 in OrderSupplierID and False in OrderComplete. The
		''' row is added at once, so constraints and the 250-character length limits are checked
		''' here.
		''' </summary>
		Public Function AddaOrdersRow(ByVal orderID As Long, ByVal orderNumber As String, ByVal orderDescription As String, ByVal orderSupplierID As Long, ByVal orderDate As Date, ByVal orderComplete As Boolean) As aOrdersRow
			Dim rowaOrdersRow As aOrdersRow = CType(Me.NewRow,aOrdersRow)
			rowaOrdersRow.ItemArray = New Object() {orderID, orderNumber, orderDescription, orderSupplierID, orderDate, orderComplete}
			Me.Rows.Add(rowaOrdersRow)
			Return rowaOrdersRow
		End Function
		
		''' <summary>
		''' The string indexer of the column collection returns Nothing for an absent name. A
		''' renamed or missing column therefore leaves its field Nothing, and the matching row
		''' accessor then fails.
		''' </summary>
		Friend Sub InitVars()
			Me.columnOrderID = MyBase.Columns("OrderID")
			Me.columnOrderNumber = MyBase.Columns("OrderNumber")
			Me.columnOrderDescription = MyBase.Columns("OrderDescription")
			Me.columnOrderSupplierID = MyBase.Columns("OrderSupplierID")
			Me.columnOrderDate = MyBase.Columns("OrderDate")
			Me.columnOrderComplete = MyBase.Columns("OrderComplete")
		End Sub
		
		''' <summary>
		''' Columns are added in a fixed order that ItemArray-based code relies on. Every column
		''' defaults to DBNull, so a new row reads as null in every column until it is set.
		''' </summary>
		Public Sub InitClass()
			Me.columnOrderID = New DataColumn("OrderID", GetType(Long), "", System.Data.MappingType.Element)
			Me.columnOrderID.Caption = "Order ID"
			' The string entries that follow set no DataColumn behavior. For instance,
			' "AutoNumber" does not turn on AutoIncrement and "ReadOnly" does not make the column
			' read-only, so OrderID stays DBNull until a caller assigns it.
			Me.columnOrderID.DefaultValue = System.Convert.DBNull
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
			Me.columnOrderNumber = New DataColumn("OrderNumber", GetType(String), "", System.Data.MappingType.Element)
			Me.columnOrderNumber.Caption = "Order Number"
			' MaxLength is enforced by the DataColumn, so assigning a string longer than 250
			' characters throws.
			Me.columnOrderNumber.MaxLength = 250
			Me.columnOrderNumber.DefaultValue = System.Convert.DBNull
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
			Me.columnOrderDescription = New DataColumn("OrderDescription", GetType(String), "", System.Data.MappingType.Element)
			Me.columnOrderDescription.Caption = "Order Description"
			Me.columnOrderDescription.MaxLength = 250
			Me.columnOrderDescription.DefaultValue = System.Convert.DBNull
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
			Me.columnOrderSupplierID = New DataColumn("OrderSupplierID", GetType(Long), "", System.Data.MappingType.Element)
			Me.columnOrderSupplierID.Caption = "Order Supplier ID"
			Me.columnOrderSupplierID.DefaultValue = System.Convert.DBNull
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
			Me.columnOrderDate = New DataColumn("OrderDate", GetType(DateTime), "", System.Data.MappingType.Element)
			Me.columnOrderDate.Caption = "Order Date"
			Me.columnOrderDate.DefaultValue = System.Convert.DBNull
			Me.columnOrderDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
			Me.columnOrderDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
			Me.columnOrderDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
			Me.columnOrderDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
			Me.columnOrderDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
			Me.columnOrderDate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
			' This marks OrderDate as a key only in the metadata. No PrimaryKey or unique
			' constraint is created, so duplicate dates are accepted.
			Me.columnOrderDate.ExtendedProperties.Add("IsKey", "true")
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
			Me.columnOrderComplete = New DataColumn("OrderComplete", GetType(Boolean), "", System.Data.MappingType.Element)
			Me.columnOrderComplete.Caption = "Order Complete"
			Me.columnOrderComplete.DefaultValue = System.Convert.DBNull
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
			' Table-level descriptive strings. "OrderAttributes" names OrderDate, but no sort
			' order is applied by this class.
			Me.ExtendedProperties.Add("ParentLvl", "")
			Me.ExtendedProperties.Add("LevelName", "avwOrders")
			Me.ExtendedProperties.Add("Description", "aOrders")
			Me.ExtendedProperties.Add("HasOrder", "true")
			Me.ExtendedProperties.Add("OrderAttributes", "OrderDate")
			Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
		End Sub
		
		''' <summary>
		''' The base handler runs first, so untyped RowChanged subscribers see the change before
		''' typed subscribers. Raising with no subscribers does nothing.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			RaiseEvent aOrdersRowChanged(Me, New aOrdersRowChangeEvent(CType(e.Row,aOrdersRow), e.Action))
		End Sub
		
		''' <summary>
		''' An exception thrown by a subscriber to this or the base changing event propagates to the
		''' code that made the change, and the change does not complete.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			RaiseEvent aOrdersRowChanging(Me, New aOrdersRowChangeEvent(CType(e.Row,aOrdersRow), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			RaiseEvent aOrdersRowDeleted(Me, New aOrdersRowChangeEvent(CType(e.Row,aOrdersRow), e.Action))
		End Sub
		
		''' <summary>
		''' Raised before the row is removed, so subscribers can still read its values.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			RaiseEvent aOrdersRowDeleting(Me, New aOrdersRowChangeEvent(CType(e.Row,aOrdersRow), e.Action))
		End Sub
		
	End Class
	
	''' <summary>
	''' Typed row. Each property reads or writes one column through the table's cached column
	''' objects, and each null pair tests or stores DBNull.
	''' </summary>
	Public Class aOrdersRow
		Inherits DataRow
		
		''' <summary>
		''' Cached once when the row is built. It is the table that created the row through
		''' NewRowFromBuilder.
		''' </summary>
		Private tableaOrders As aOrdersDataTable
		
		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			Me.tableaOrders = CType(Me.Table,aOrdersDataTable)
		End Sub
		
		''' <summary>
		''' Reading a DBNull cell fails the cast, and that failure is rethrown as
		''' StrongTypingException. Call IsOrderIDNull first on rows that may be unset, as every new
		''' row is.
		''' </summary>
		Public Property OrderID() As Long
			Get
				Try 
					Return CType(Me(Me.tableaOrders.OrderIDColumn),Long)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value OrderID because it is DBNull.", e)
				End Try
			End Get
			Set
				' A plain Long is boxed and stored, so setting a value can never itself store
				' DBNull; only SetOrderIDNull does that.
				Me(Me.tableaOrders.OrderIDColumn) = value
			End Set
		End Property
		
		Public Function IsOrderIDNull() As Boolean
			Return Me.IsNull(Me.tableaOrders.OrderIDColumn)
		End Function
		
		''' <summary>
		''' After this call IsOrderIDNull returns True and the OrderID getter throws.
		''' </summary>
		Public Sub SetOrderIDNull()
			Me(Me.tableaOrders.OrderIDColumn) = System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' Same null rule as OrderID. Any string up to the column's 250-character limit is accepted
		''' on set.
		''' </summary>
		Public Property OrderNumber() As String
			Get
				Try 
					Return CType(Me(Me.tableaOrders.OrderNumberColumn),String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value OrderNumber because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tableaOrders.OrderNumberColumn) = value
			End Set
		End Property
		
		Public Function IsOrderNumberNull() As Boolean
			Return Me.IsNull(Me.tableaOrders.OrderNumberColumn)
		End Function
		
		Public Sub SetOrderNumberNull()
			Me(Me.tableaOrders.OrderNumberColumn) = System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' Same DBNull and length rules as OrderNumber, applied to the description column.
		''' </summary>
		Public Property OrderDescription() As String
			Get
				Try 
					Return CType(Me(Me.tableaOrders.OrderDescriptionColumn),String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value OrderDescription because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tableaOrders.OrderDescriptionColumn) = value
			End Set
		End Property
		
		Public Function IsOrderDescriptionNull() As Boolean
			Return Me.IsNull(Me.tableaOrders.OrderDescriptionColumn)
		End Function
		
		Public Sub SetOrderDescriptionNull()
			Me(Me.tableaOrders.OrderDescriptionColumn) = System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' Same DBNull rule as OrderID. The value is stored as given; nothing checks that it
		''' matches any other record.
		''' </summary>
		Public Property OrderSupplierID() As Long
			Get
				Try 
					Return CType(Me(Me.tableaOrders.OrderSupplierIDColumn),Long)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value OrderSupplierID because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tableaOrders.OrderSupplierIDColumn) = value
			End Set
		End Property
		
		Public Function IsOrderSupplierIDNull() As Boolean
			Return Me.IsNull(Me.tableaOrders.OrderSupplierIDColumn)
		End Function
		
		Public Sub SetOrderSupplierIDNull()
			Me(Me.tableaOrders.OrderSupplierIDColumn) = System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' The cast is to DateTime, the type the column was created with; a DBNull cell raises
		''' StrongTypingException.
		''' </summary>
		Public Property OrderDate() As Date
			Get
				Try 
					Return CType(Me(Me.tableaOrders.OrderDateColumn),DateTime)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value OrderDate because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tableaOrders.OrderDateColumn) = value
			End Set
		End Property
		
		Public Function IsOrderDateNull() As Boolean
			Return Me.IsNull(Me.tableaOrders.OrderDateColumn)
		End Function
		
		Public Sub SetOrderDateNull()
			Me(Me.tableaOrders.OrderDateColumn) = System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' The two-state Boolean property cannot express an unset value, so IsOrderCompleteNull is
		''' the only way to tell an unset flag from False.
		''' </summary>
		Public Property OrderComplete() As Boolean
			Get
				Try 
					Return CType(Me(Me.tableaOrders.OrderCompleteColumn),Boolean)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value OrderComplete because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tableaOrders.OrderCompleteColumn) = value
			End Set
		End Property
		
		Public Function IsOrderCompleteNull() As Boolean
			Return Me.IsNull(Me.tableaOrders.OrderCompleteColumn)
		End Function
		
		Public Sub SetOrderCompleteNull()
			Me(Me.tableaOrders.OrderCompleteColumn) = System.Convert.DBNull
		End Sub
		
	End Class
	
	''' <summary>
	''' Immutable argument for the typed row events. It carries the row as an aOrdersRow together
	''' with the action the base event reported.
	''' </summary>
	Public Class aOrdersRowChangeEvent
		Inherits EventArgs
		
		Private eventRow As aOrdersRow
		
		Private eventAction As DataRowAction
		
		''' <summary>
		''' Both values are fixed here; no setters exist, so each subscriber of one raise sees the
		''' same row and action.
		''' </summary>
		Public Sub New(ByVal row As aOrdersRow, ByVal action As DataRowAction)
			MyBase.New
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
