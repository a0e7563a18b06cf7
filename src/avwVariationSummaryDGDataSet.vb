' Defines a typed ADO.NET DataSet holding one table, aVariationsSummary, whose twelve columns are
' built in code, and whose typed row class reads and writes each column through strongly typed
' properties. The DataSet, the table and the row each cache references to the objects below them,
' so every path that makes or rebuilds an instance (construction, Clone, XML reading, binary or
' XML deserialization) ends by calling InitVars to rebind those cached fields by name. A handler
' on the table and relation collections runs InitVars again after a removal, so the cached table
' field never outlives its table. Row change notifications from the base DataTable are re-raised
' as typed events carrying the typed row.
Option Strict Off
Option Explicit On

''' <summary>
''' Marks the DataSet for runtime serialization; deserialization goes through the protected
''' constructor that takes SerializationInfo, which rebuilds the schema and cached fields before
''' loading the row data.
''' </summary>
<System.Serializable()> _
Public Class avwVariationSummaryDGDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the single typed table, set by InitClassBase and re-read by InitVars; it
    ''' becomes Nothing when no table named aVariationsSummary is present, for example after that
    ''' table is removed.
    ''' </summary>
    Private tableaVariationsSummary As aVariationsSummaryDataTable
    ''' <summary>
    ''' Starts as IncludeSchema, so unless a caller changes it, serialized output carries the schema
    ''' and the reading paths below take their IncludeSchema branches.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets a designer serialize the table's contents through this typed
    ''' property, while the raw Tables and Relations collections below are hidden.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aVariationsSummary() As aVariationsSummaryDataTable
        Get
            Return Me.tableaVariationsSummary
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build so the DataSet treats it as one
    ''' initialization. The change handler is attached only after InitClass has added the table, and
    ''' SchemaChanged reacts only to removals anyway, so the initial Add never triggers InitVars.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        BeginInit()
        InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        EndInit()
    End Sub

    ''' <summary>
    ''' Plain backing-field override; the base DataSet reads this value when serializing to decide
    ''' whether the schema is written alongside the data.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return _schemaSerializationMode
        End Get
        Set(ByVal Value As SchemaSerializationMode)
            _schemaSerializationMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base collection only to hide it from designer serialization; together with
    ''' ShouldSerializeTables returning False, the tables are rebuilt by this class rather than
    ''' written out by the designer.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Pass-through to the base property; the DefaultValue attribute only tells designers that True
    ''' is the value not worth persisting.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal Value As Boolean)
            MyBase.EnforceConstraints = Value
        End Set
    End Property

    ''' <summary>
    ''' Override the base DataSet can call to rebuild the derived schema; it uses InitClassBase
    ''' only, so the table and its columns are created but the DataSet-level extended properties
    ''' that InitClass adds are not.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClassBase()
        EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type, and InitVars then points
    ''' the clone's cached table and column fields at the clone's own objects rather than leaving
    ''' them unbound.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As avwVariationSummaryDGDataSet = CType(MyBase.Clone, avwVariationSummaryDGDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing out the Tables collection, because the
    ''' constructor already recreates it.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Same as for Tables: relations are never persisted by the designer for this class.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Suppresses designer serialization of the typed aVariationsSummary property, so its content
    ''' is not emitted as a separate item.
    ''' </summary>
    Private Function ShouldSerializeaVariationsSummary() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Called when the DataSet is read back as XML through its XML serialization hook. The mode
    ''' found in the reader selects one of two paths: with an inline schema the whole DataSet is
    ''' rebuilt from what was read, otherwise the XML is loaded into the schema this instance
    ''' already has.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        Dim ds As DataSet
        ' Reset clears the existing tables first, so the table built by the constructor is
        ' discarded and only what the XML describes survives.
        If (MyBase.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            ' The XML is read into a plain DataSet first, because its tables come back as untyped
            ' DataTable objects that cannot be added here directly.
            ds = New DataSet
            ds.ReadXml(reader)
            ' The copy constructor takes only table-level settings from the untyped table, not
            ' columns or rows; if the XML has no such table, nothing is added and InitVars later
            ' leaves the cached table field as Nothing.
            If (Not (ds.Tables("aVariationsSummary")) Is Nothing) Then
                Me.Tables.Add(New aVariationsSummaryDataTable(ds.Tables("aVariationsSummary")))
            End If
            ' DataSet-level settings are copied one by one before the merge, so the merged data
            ' lands in a DataSet whose locale, casing and constraint setting already match the
            ' source.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merging with MissingSchemaAction.Add brings the columns into the empty typed table
            ' and then copies the rows; preserveChanges False lets the incoming values win.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Rebinds the cached table and its cached columns, which only exist now that the merge
            ' has created them.
            InitVars()
        Else
            ' On this path the extended properties set by InitClass are cleared, and put back
            ' afterwards for any key the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear()
            ' ReadXml fills the current schema, and it may bring its own DataSet extended
            ' properties, which take precedence over the saved ones in the loop below.
            ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' Rebinds the cached fields in case the read replaced or added the typed table's
            ' columns.
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds an XmlSchema object for this DataSet by writing the schema text into memory and
    ''' parsing it back.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream
        WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream must be rewound after writing, otherwise the reader starts at the end and
        ' finds no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read _
                    (New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Convenience overload that always rebinds the table's columns as well.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' The lookup is by the fixed name aVariationsSummary; if no such table exists the field
    ''' becomes Nothing, and if a table of that name exists but is not an
    ''' aVariationsSummaryDataTable the CType throws InvalidCastException.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        tableaVariationsSummary = CType(Me.Tables("aVariationsSummary"), aVariationsSummaryDataTable)
        ' Callers pass False when the table has already rebound its own columns, as the binary
        ' deserialization path does through the table's serialization constructor.
        If (initTable = True) Then
            If (Not (tableaVariationsSummary) Is Nothing) Then
                tableaVariationsSummary.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Attached to both the Tables and Relations collections; only Remove actions matter, because a
    ''' removed table must not stay reachable through the cached field, while additions are picked
    ''' up by the explicit InitVars calls elsewhere.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Shared schema provider for XML schema export: it adds this DataSet's full schema to the set
    ''' and returns a complex type whose content is a single wildcard element in the DataSet's
    ''' namespace. A fresh instance is built only to obtain that schema and namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As avwVariationSummaryDGDataSet = New avwVariationSummaryDGDataSet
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
    ''' Serialization constructor; passing False as the third argument asks the base not to build
    ''' the schema itself, so this constructor must create the typed table before any row data is
    ''' loaded.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' In binary form the base has already restored the tables as their own types, so only the
        ' cached table field needs rebinding (False skips the columns, which the table's own
        ' serialization constructor binds) and the change handlers must be reattached before
        ' returning.
        If (Me.IsBinarySerialized(info, context) = True) Then
            InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In XML form the schema arrives as a string under the key XmlSchema, and the branch taken
        ' mirrors ReadXmlSerializable but reads only a schema, not data.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ' Reading into a plain DataSet first yields untyped tables, from which the typed table
            ' copies its settings before the merge adds its columns.
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aVariationsSummary")) Is Nothing) Then
                Me.Tables.Add(New aVariationsSummaryDataTable(ds.Tables("aVariationsSummary")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            ' Without an inline schema the stored schema text is applied directly to this
            ' instance.
            ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the schema that now exists; it must come after the schema
        ' is built, since the rows need their columns in place.
        GetSerializationData(info, context)
        ' Handlers are attached last so the schema building above does not trigger SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler

    End Sub

    ''' <summary>
    ''' Builds the base schema and then adds DataSet-level extended properties. These are name and
    ''' value strings that nothing in this class reads back; they travel with the DataSet, for
    ''' example into the written XML schema. Add throws on a duplicate key, so this must run only
    ''' once per instance, as it does from the public constructor.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "avwVariationSummaryDGDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2112")
        Me.ExtendedProperties.Add("DataSetName", "avwVariationSummaryDGDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwVariationSummaryDGDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwVariationSummaryDG")
        Me.ExtendedProperties.Add("ObjectDescription", "avwVariationSummaryDG")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aVariationsSummary")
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
    ''' Sets the DataSet name and namespace used in written XML and in the schema methods above,
    ''' then creates the typed table, whose own constructor builds all twelve columns.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwVariationSummaryDGDataSet"
        Me.Namespace = "http://www.tempuri.org/avwVariationSummaryDG"
        Me.tableaVariationsSummary = New aVariationsSummaryDataTable
        Me.Tables.Add(Me.tableaVariationsSummary)
    End Sub

    ''' <summary>
    ''' Typed table for the variation summary rows; For Each over it yields its rows through the
    ''' IEnumerable implementation.
    ''' </summary>
    <System.Serializable()> _
    Public Class aVariationsSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references, filled either by InitClass when the columns are created here
        ''' or by InitVars when the columns came from a clone, a merge or deserialization; the typed
        ''' row properties read every value through them.
        ''' </summary>
        Private columnVariationSummaryID As DataColumn
        Private columnVariationSummaryNumber As DataColumn
        Private columnChargeTypeDescription As DataColumn
        Private columnChargeTypeRate As DataColumn
        Private columnVariationSummaryQuantity As DataColumn
        Private columnVariationSummaryQuoted As DataColumn
        Private columnVariationSummaryVariance As DataColumn
        Private columnVariationSummaryTotal As DataColumn
        Private columnVariationSummaryVarianceTotal As DataColumn
        Private columnJobID As DataColumn
        Private columnChargeTypeGroup As DataColumn
        Private columnChargeTypeOrder As DataColumn

        ''' <summary>
        ''' TableName is set first because the DataSet finds this table by the name
        ''' aVariationsSummary; InitClass then adds the columns inside BeginInit and EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aVariationsSummary"
            Me.BeginInit()
            InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copy constructor used when rebuilding from an untyped table; it copies only table-level
        ''' settings and no columns, which arrive later through Merge. It reads table.DataSet, so
        ''' the source table must belong to a DataSet, as both callers' tables do.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' CaseSensitive, Locale and Namespace are copied only when the source differs from its
            ' own DataSet; otherwise the new table is left to take those values from the DataSet
            ' it joins.
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their names as strings, so two culture objects with the same
            ' name count as equal.
            If (Not (table.Locale.ToString() = table.DataSet.Locale.ToString())) Then
                Me.Locale = table.Locale
            End If
            If (Not (table.Namespace = table.DataSet.Namespace)) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub


        ''' <summary>
        ''' Hidden from property browsers; it is simply the number of rows in the collection,
        ''' including rows marked deleted but not yet accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Default indexer by position; the cast works because NewRowFromBuilder makes every row in
        ''' this table an aVariationsSummaryRow, and an index outside 0 to Count minus 1 throws from
        ''' the Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As aVariationsSummaryRow
            Get
                Return CType(Me.Rows(index), aVariationsSummaryRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the underlying row collection, so For Each over the table visits each row as
        ''' an aVariationsSummaryRow in collection order.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Same pattern as the DataSet's Clone: the copied table's cached column fields are rebound
        ''' to its own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aVariationsSummaryDataTable = CType(MyBase.Clone, aVariationsSummaryDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must come from NewaVariationsSummaryRow on this table; the Rows collection
        ''' rejects a row that already belongs to a table.
        ''' </summary>
        Public Overloads Sub AddaVariationsSummaryRow(ByVal row As aVariationsSummaryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached: it has this table's columns, with DBNull in each column,
        ''' but is not in Rows until it is added.
        ''' </summary>
        Public Overloads Function NewaVariationsSummaryRow() As aVariationsSummaryRow
            Return CType(Me.NewRow, aVariationsSummaryRow)
        End Function

        ''' <summary>
        ''' Base NewRow calls this factory, which is how every row created for this table becomes
        ''' the typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aVariationsSummaryRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row type to use when it builds row arrays, so arrays it
        ''' returns hold aVariationsSummaryRow elements.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(aVariationsSummaryRow)
        End Function

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once, unlike Delete, which only marks
        ''' it deleted until changes are accepted.
        ''' </summary>
        Public Sub RemoveaVariationsSummaryRow(ByVal row As aVariationsSummaryRow)
            Me.Rows.Remove(row)
        End Sub


        ''' <summary>
        ''' Shared schema provider for exporting this table on its own. It adds the whole DataSet
        ''' schema to the set, then describes the table's content as any number of optional schema
        ''' elements followed by one required diffgram element, plus two fixed attributes naming the
        ''' namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As avwVariationSummaryDGDataSet = New avwVariationSummaryDGDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 with MaxOccurs at Decimal.MaxValue lets the schema part appear zero or
            ' more times without a practical upper limit.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' MinOccurs 1, with MaxOccurs left at its default of 1, requires exactly one diffgram
            ' element after the optional schema.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aVariationsSummaryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores the columns and rows from the serialized data, and InitVars then binds
        ''' the cached column fields to those restored columns.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Returns the cached column; it is Nothing on a table made by the copy constructor until
        ''' the merge has added the column and InitVars has run.
        ''' </summary>
        Public ReadOnly Property VariationSummaryIDColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryID
            End Get
        End Property

        Public ReadOnly Property VariationSummaryNumberColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryNumber
            End Get
        End Property

        Public ReadOnly Property ChargeTypeDescriptionColumn() As DataColumn
            Get
                Return Me.columnChargeTypeDescription
            End Get
        End Property

        Public ReadOnly Property ChargeTypeRateColumn() As DataColumn
            Get
                Return Me.columnChargeTypeRate
            End Get
        End Property

        Public ReadOnly Property VariationSummaryQuantityColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryQuantity
            End Get
        End Property

        Public ReadOnly Property VariationSummaryQuotedColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryQuoted
            End Get
        End Property

        Public ReadOnly Property VariationSummaryVarianceColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryVariance
            End Get
        End Property

        Public ReadOnly Property VariationSummaryTotalColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryTotal
            End Get
        End Property

        Public ReadOnly Property VariationSummaryVarianceTotalColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryVarianceTotal
            End Get
        End Property

        ''' <summary>
        ''' JobID column accessor; like every column getter here, it returns the object the typed
        ''' row class indexes with.
        ''' </summary>
        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Public ReadOnly Property ChargeTypeGroupColumn() As DataColumn
            Get
                Return Me.columnChargeTypeGroup
            End Get
        End Property

        Public ReadOnly Property ChargeTypeOrderColumn() As DataColumn
            Get
                Return Me.columnChargeTypeOrder
            End Get
        End Property

        ''' <summary>
        ''' Typed counterpart of RowChanged, raised by OnRowChanged after the base event so that
        ''' existing RowChanged listeners are notified first.
        ''' </summary>
        Public Event aVariationsSummaryRowChanged As aVariationsSummaryRowChangeEventHandler

        Public Event aVariationsSummaryRowChanging As aVariationsSummaryRowChangeEventHandler

        ''' <summary>
        ''' Raised after a row has been marked deleted; the row in the event arguments is still the
        ''' typed row, though reading its current values at that point fails because the row is
        ''' deleted.
        ''' </summary>
        Public Event aVariationsSummaryRowDeleted As aVariationsSummaryRowChangeEventHandler

        Public Event aVariationsSummaryRowDeleting As aVariationsSummaryRowChangeEventHandler

        ''' <summary>
        ''' Creates, fills and adds a row in one call. The twelve arguments go into ItemArray by
        ''' position, so their order must match the column order built in InitClass. For example,
        ''' the fourth argument lands in ChargeTypeRate and the tenth in JobID. Because every
        ''' parameter is a value or a string, this overload cannot store DBNull in the value-typed
        ''' columns; use the Set...Null methods for that.
        ''' </summary>
        Public Overloads Function AddaVariationsSummaryRow( _
                    ByVal variationSummaryID As Long, _
                    ByVal variationSummaryNumber As Decimal, _
                    ByVal chargeTypeDescription As String, _
                    ByVal chargeTypeRate As Decimal, _
                    ByVal variationSummaryQuantity As Decimal, _
                    ByVal variationSummaryQuoted As Decimal, _
                    ByVal variationSummaryVariance As Decimal, _
                    ByVal variationSummaryTotal As Decimal, _
                    ByVal variationSummaryVarianceTotal As Decimal, _
                    ByVal jobID As Long, _
                    ByVal chargeTypeGroup As String, _
                    ByVal chargeTypeOrder As Integer) As aVariationsSummaryRow
            Dim rowaVariationsSummaryRow As aVariationsSummaryRow = CType(Me.NewRow, aVariationsSummaryRow)
            ' Each value is converted to its column's type when ItemArray is set, for example the
            ' Long variationSummaryID into the Int64 column, and a string longer than 250
            ' characters is rejected by the MaxLength of the two string columns.
            rowaVariationsSummaryRow.ItemArray = New Object() {variationSummaryID, variationSummaryNumber, chargeTypeDescription, chargeTypeRate, variationSummaryQuantity, variationSummaryQuoted, variationSummaryVariance, variationSummaryTotal, variationSummaryVarianceTotal, jobID, chargeTypeGroup, chargeTypeOrder}
            ' Adding the row raises the change events, so typed RowChanging and RowChanged
            ' handlers run before this method returns.
            Me.Rows.Add(rowaVariationsSummaryRow)
            Return rowaVariationsSummaryRow
        End Function


        ''' <summary>
        ''' Rebinds each cached field by column name; a column missing from the table yields Nothing
        ''' for that field, and a row property that uses it then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnVariationSummaryID = MyBase.Columns("VariationSummaryID")
            Me.columnVariationSummaryNumber = MyBase.Columns("VariationSummaryNumber")
            Me.columnChargeTypeDescription = MyBase.Columns("ChargeTypeDescription")
            Me.columnChargeTypeRate = MyBase.Columns("ChargeTypeRate")
            Me.columnVariationSummaryQuantity = MyBase.Columns("VariationSummaryQuantity")
            Me.columnVariationSummaryQuoted = MyBase.Columns("VariationSummaryQuoted")
            Me.columnVariationSummaryVariance = MyBase.Columns("VariationSummaryVariance")
            Me.columnVariationSummaryTotal = MyBase.Columns("VariationSummaryTotal")
            Me.columnVariationSummaryVarianceTotal = MyBase.Columns("VariationSummaryVarianceTotal")
            Me.columnJobID = MyBase.Columns("JobID")
            Me.columnChargeTypeGroup = MyBase.Columns("ChargeTypeGroup")
            Me.columnChargeTypeOrder = MyBase.Columns("ChargeTypeOrder")
        End Sub

        ''' <summary>
        ''' Builds the twelve columns in a fixed order, which is the order ItemArray relies on in
        ''' AddaVariationsSummaryRow. Each column gets DBNull as its default, so a new row holds
        ''' DBNull everywhere until values are set. The extended properties are descriptive strings
        ''' only: the ReadOnly and AllowDBNulls entries do not set the DataColumn's own ReadOnly or
        ''' AllowDBNull, which stay at their defaults. Calling this a second time would add columns
        ''' with names that already exist.
        ''' </summary>
        Public Sub InitClass()
            ' VariationSummaryID is stored as Int64, matching the Long of the typed row property.
            Me.columnVariationSummaryID = New DataColumn("VariationSummaryID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnVariationSummaryID.Caption = "Variation Summary ID"
            Me.columnVariationSummaryID.DefaultValue = System.Convert.DBNull
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnVariationSummaryID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnVariationSummaryID.ExtendedProperties.Add("IsKey", "false")
            Me.columnVariationSummaryID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnVariationSummaryID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Description", "Variation Summary ID")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Length", "12")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Decimals", "0")
            Me.columnVariationSummaryID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnVariationSummaryID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnVariationSummaryID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryID")
            MyBase.Columns.Add(Me.columnVariationSummaryID)
            ' The CLR type is Decimal even though the extended property below says int, and the
            ' Decimal row property follows the CLR type.
            Me.columnVariationSummaryNumber = New DataColumn("VariationSummaryNumber", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnVariationSummaryNumber.Caption = "Variation Summary Number"
            Me.columnVariationSummaryNumber.DefaultValue = System.Convert.DBNull
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Description", "Variation Summary Number")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Length", "10")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Decimals", "5")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryNumber.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryNumber")
            MyBase.Columns.Add(Me.columnVariationSummaryNumber)
            ' Unlike the extended properties, MaxLength is enforced by the column itself, so a
            ' longer string throws when it is assigned.
            Me.columnChargeTypeDescription = New DataColumn("ChargeTypeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnChargeTypeDescription.Caption = "Charge Type Description"
            Me.columnChargeTypeDescription.MaxLength = 250
            Me.columnChargeTypeDescription.DefaultValue = System.Convert.DBNull
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Description", "Charge Type Description")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Length", "250")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.InternalName", "ChargeTypeDescription")
            MyBase.Columns.Add(Me.columnChargeTypeDescription)
            ' ChargeTypeRate is a Decimal column; its extended properties give two decimals, but
            ' the column stores whatever Decimal value is assigned.
            Me.columnChargeTypeRate = New DataColumn("ChargeTypeRate", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnChargeTypeRate.Caption = "Charge Type Rate"
            Me.columnChargeTypeRate.DefaultValue = System.Convert.DBNull
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnChargeTypeRate.ExtendedProperties.Add("IsKey", "false")
            Me.columnChargeTypeRate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnChargeTypeRate.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Description", "Charge Type Rate")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Length", "10")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Decimals", "2")
            Me.columnChargeTypeRate.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnChargeTypeRate.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnChargeTypeRate.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnChargeTypeRate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnChargeTypeRate.ExtendedProperties.Add("Deklarit.InternalName", "ChargeTypeRate")
            MyBase.Columns.Add(Me.columnChargeTypeRate)
            ' The quantity, quoted and variance columns that follow share one pattern: Decimal
            ' storage, DBNull default, five decimals recorded only as metadata.
            Me.columnVariationSummaryQuantity = New DataColumn("VariationSummaryQuantity", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnVariationSummaryQuantity.Caption = "Variation Summary Quantity"
            Me.columnVariationSummaryQuantity.DefaultValue = System.Convert.DBNull
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("IsKey", "false")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Description", "Variation Summary Quantity")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Length", "10")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Decimals", "5")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryQuantity.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryQuantity")
            MyBase.Columns.Add(Me.columnVariationSummaryQuantity)
            Me.columnVariationSummaryQuoted = New DataColumn("VariationSummaryQuoted", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnVariationSummaryQuoted.Caption = "Variation Summary Quoted"
            Me.columnVariationSummaryQuoted.DefaultValue = System.Convert.DBNull
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("IsKey", "false")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Description", "Variation Summary Quoted")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Length", "10")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Decimals", "5")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryQuoted.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryQuoted")
            MyBase.Columns.Add(Me.columnVariationSummaryQuoted)
            Me.columnVariationSummaryVariance = New DataColumn("VariationSummaryVariance", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnVariationSummaryVariance.Caption = "Variation Summary Variance"
            Me.columnVariationSummaryVariance.DefaultValue = System.Convert.DBNull
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("IsKey", "false")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Description", "Variation Summary Variance")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Length", "10")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Decimals", "5")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryVariance.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryVariance")
            MyBase.Columns.Add(Me.columnVariationSummaryVariance)
            ' The two total columns carry two decimals and a Currency domain in their metadata;
            ' both are stored as Decimal.
            Me.columnVariationSummaryTotal = New DataColumn("VariationSummaryTotal", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnVariationSummaryTotal.Caption = "Variation Summary Total"
            Me.columnVariationSummaryTotal.DefaultValue = System.Convert.DBNull
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("IsKey", "false")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Description", "Variation Summary Total")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Length", "10")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Decimals", "2")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryTotal.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryTotal")
            MyBase.Columns.Add(Me.columnVariationSummaryTotal)
            Me.columnVariationSummaryVarianceTotal = New DataColumn("VariationSummaryVarianceTotal", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnVariationSummaryVarianceTotal.Caption = "Variation Summary Variance Total"
            Me.columnVariationSummaryVarianceTotal.DefaultValue = System.Convert.DBNull
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("IsKey", "false")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Description", "Variation Summary Variance Total")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Length", "10")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Decimals", "2")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryVarianceTotal")
            MyBase.Columns.Add(Me.columnVariationSummaryVarianceTotal)
            ' JobID is stored as Int64, like VariationSummaryID.
            Me.columnJobID = New DataColumn("JobID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobID.Caption = "Job ID"
            Me.columnJobID.DefaultValue = System.Convert.DBNull
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobID.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobID.ExtendedProperties.Add("Description", "Job ID")
            Me.columnJobID.ExtendedProperties.Add("Length", "12")
            Me.columnJobID.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnJobID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.InternalName", "JobID")
            MyBase.Columns.Add(Me.columnJobID)
            ' Second string column; its 250-character MaxLength applies on assignment just as for
            ' ChargeTypeDescription.
            Me.columnChargeTypeGroup = New DataColumn("ChargeTypeGroup", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnChargeTypeGroup.Caption = "Charge Type Group"
            Me.columnChargeTypeGroup.MaxLength = 250
            Me.columnChargeTypeGroup.DefaultValue = System.Convert.DBNull
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("IsKey", "false")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Description", "Charge Type Group")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Length", "250")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Decimals", "0")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("IsInReader", "true")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnChargeTypeGroup.ExtendedProperties.Add("Deklarit.InternalName", "ChargeTypeGroup")
            MyBase.Columns.Add(Me.columnChargeTypeGroup)
            ' ChargeTypeOrder is the only column stored as Int32, and the only one whose metadata
            ' marks it as the key; no primary key or unique constraint is set on the table, so
            ' duplicate values are accepted.
            Me.columnChargeTypeOrder = New DataColumn("ChargeTypeOrder", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnChargeTypeOrder.Caption = "Charge Type Order"
            Me.columnChargeTypeOrder.DefaultValue = System.Convert.DBNull
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("IsKey", "true")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Description", "Charge Type Order")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Length", "5")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Decimals", "0")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("IsInReader", "true")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnChargeTypeOrder.ExtendedProperties.Add("Deklarit.InternalName", "ChargeTypeOrder")
            MyBase.Columns.Add(Me.columnChargeTypeOrder)
            ' Table-level metadata, including the order attribute naming ChargeTypeOrder; nothing
            ' in this class sorts rows by it, so row order is simply insertion or load order.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwVariationSummaryDG")
            Me.ExtendedProperties.Add("Description", "aVariationsSummary")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "ChargeTypeOrder")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")

        End Sub

        ''' <summary>
        ''' The base handler runs first, then the typed event is raised; the cast to
        ''' aVariationsSummaryRow holds because all of this table's rows are created through
        ''' NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aVariationsSummaryRowChanged(Me, New aVariationsSummaryRowChangeEvent(CType(e.Row, aVariationsSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a change is committed, so a handler that throws here stops the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aVariationsSummaryRowChanging(Me, New aVariationsSummaryRowChangeEvent(CType(e.Row, aVariationsSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Same ordering as OnRowChanged: base RowDeleted listeners first, then the typed event.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aVariationsSummaryRowDeleted(Me, New aVariationsSummaryRowChangeEvent(CType(e.Row, aVariationsSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the row is marked deleted, with the same wrapping as the other three
        ''' overrides.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aVariationsSummaryRowDeleting(Me, New aVariationsSummaryRowChangeEvent(CType(e.Row, aVariationsSummaryRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row exposing each column as a property of its CLR type, with an IsNull test and a
    ''' SetNull method for each column.
    ''' </summary>
    Public Class aVariationsSummaryRow
        Inherits DataRow

        ''' <summary>
        ''' The row's owning table, cast once at construction so each property can reach the cached
        ''' column objects without repeated casts.
        ''' </summary>
        Private tableaVariationsSummary As aVariationsSummaryDataTable

        ''' <summary>
        ''' Reached only through the table's NewRowFromBuilder, which is why Me.Table is always an
        ''' aVariationsSummaryDataTable here.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaVariationsSummary = CType(Me.Table, aVariationsSummaryDataTable)
        End Sub

        ''' <summary>
        ''' Reading a DBNull value fails the cast to Long; the getter turns that
        ''' InvalidCastException into a StrongTypingException, so callers should test
        ''' IsVariationSummaryIDNull first.
        ''' </summary>
        Public Property VariationSummaryID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.VariationSummaryIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value VariationSummaryID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Long)
                ' Stores the value in the Int64 column; the row's change events fire for this
                ' assignment.
                Me(Me.tableaVariationsSummary.VariationSummaryIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' True when the column holds DBNull, which is the state of every column in a newly created
        ''' row.
        ''' </summary>
        Public Function IsVariationSummaryIDNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryIDColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull, which the column accepts because its AllowDBNull setting was left at the
        ''' DataColumn default.
        ''' </summary>
        Public Sub SetVariationSummaryIDNull()
            Me(Me.tableaVariationsSummary.VariationSummaryIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal getter with the same DBNull rule: a null value raises StrongTypingException,
        ''' never zero.
        ''' </summary>
        Public Property VariationSummaryNumber() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.VariationSummaryNumberColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value VariationSummaryNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableaVariationsSummary.VariationSummaryNumberColumn) = Value
            End Set
        End Property

        Public Function IsVariationSummaryNumberNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryNumberColumn)
        End Function

        Public Sub SetVariationSummaryNumberNull()
            Me(Me.tableaVariationsSummary.VariationSummaryNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String getter; a DBNull value is reported through StrongTypingException rather than
        ''' returned as Nothing or an empty string.
        ''' </summary>
        Public Property ChargeTypeDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.ChargeTypeDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ChargeTypeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' A string longer than the column's 250-character MaxLength throws on assignment.
                Me(Me.tableaVariationsSummary.ChargeTypeDescriptionColumn) = Value
            End Set
        End Property

        Public Function IsChargeTypeDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.ChargeTypeDescriptionColumn)
        End Function

        Public Sub SetChargeTypeDescriptionNull()
            Me(Me.tableaVariationsSummary.ChargeTypeDescriptionColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same Decimal pattern as VariationSummaryNumber, applied to the rate column.
        ''' </summary>
        Public Property ChargeTypeRate() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.ChargeTypeRateColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ChargeTypeRate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableaVariationsSummary.ChargeTypeRateColumn) = Value
            End Set
        End Property

        Public Function IsChargeTypeRateNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.ChargeTypeRateColumn)
        End Function

        Public Sub SetChargeTypeRateNull()
            Me(Me.tableaVariationsSummary.ChargeTypeRateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal quantity; test IsVariationSummaryQuantityNull before reading a row that may not
        ''' have been filled.
        ''' </summary>
        Public Property VariationSummaryQuantity() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.VariationSummaryQuantityColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value VariationSummaryQuantity because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableaVariationsSummary.VariationSummaryQuantityColumn) = Value
            End Set
        End Property

        Public Function IsVariationSummaryQuantityNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryQuantityColumn)
        End Function

        Public Sub SetVariationSummaryQuantityNull()
            Me(Me.tableaVariationsSummary.VariationSummaryQuantityColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal quoted value, with the same getter, setter and null-test trio as the other
        ''' Decimal columns.
        ''' </summary>
        Public Property VariationSummaryQuoted() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.VariationSummaryQuotedColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value VariationSummaryQuoted because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableaVariationsSummary.VariationSummaryQuotedColumn) = Value
            End Set
        End Property

        Public Function IsVariationSummaryQuotedNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryQuotedColumn)
        End Function

        Public Sub SetVariationSummaryQuotedNull()
            Me(Me.tableaVariationsSummary.VariationSummaryQuotedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal variance; a DBNull value surfaces as StrongTypingException on read.
        ''' </summary>
        Public Property VariationSummaryVariance() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.VariationSummaryVarianceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value VariationSummaryVariance because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableaVariationsSummary.VariationSummaryVarianceColumn) = Value
            End Set
        End Property

        Public Function IsVariationSummaryVarianceNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryVarianceColumn)
        End Function

        Public Sub SetVariationSummaryVarianceNull()
            Me(Me.tableaVariationsSummary.VariationSummaryVarianceColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal total; nothing in this class computes it from the other columns, it holds
        ''' whatever value was loaded or set.
        ''' </summary>
        Public Property VariationSummaryTotal() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.VariationSummaryTotalColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value VariationSummaryTotal because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableaVariationsSummary.VariationSummaryTotalColumn) = Value
            End Set
        End Property

        Public Function IsVariationSummaryTotalNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryTotalColumn)
        End Function

        Public Sub SetVariationSummaryTotalNull()
            Me(Me.tableaVariationsSummary.VariationSummaryTotalColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal variance total, stored as given; no relation to the variance or total column is
        ''' enforced here.
        ''' </summary>
        Public Property VariationSummaryVarianceTotal() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.VariationSummaryVarianceTotalColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value VariationSummaryVarianceTotal because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableaVariationsSummary.VariationSummaryVarianceTotalColumn) = Value
            End Set
        End Property

        Public Function IsVariationSummaryVarianceTotalNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryVarianceTotalColumn)
        End Function

        Public Sub SetVariationSummaryVarianceTotalNull()
            Me(Me.tableaVariationsSummary.VariationSummaryVarianceTotalColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Long getter over the Int64 JobID column, raising StrongTypingException for DBNull.
        ''' </summary>
        Public Property JobID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.JobIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableaVariationsSummary.JobIDColumn) = Value
            End Set

        End Property

        Public Function IsJobIDNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.JobIDColumn)
        End Function

        Public Sub SetJobIDNull()
            Me(Me.tableaVariationsSummary.JobIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Second string property, with the same 250-character limit on assignment as
        ''' ChargeTypeDescription.
        ''' </summary>
        Public Property ChargeTypeGroup() As String
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.ChargeTypeGroupColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ChargeTypeGroup because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableaVariationsSummary.ChargeTypeGroupColumn) = Value
            End Set
        End Property

        Public Function IsChargeTypeGroupNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.ChargeTypeGroupColumn)
        End Function

        Public Sub SetChargeTypeGroupNull()
            Me(Me.tableaVariationsSummary.ChargeTypeGroupColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Integer getter over the Int32 column; as with the others, DBNull raises
        ''' StrongTypingException instead of returning zero.
        ''' </summary>
        Public Property ChargeTypeOrder() As Integer
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.ChargeTypeOrderColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ChargeTypeOrder because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableaVariationsSummary.ChargeTypeOrderColumn) = Value
            End Set
        End Property

        Public Function IsChargeTypeOrderNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.ChargeTypeOrderColumn)
        End Function

        ''' <summary>
        ''' Last of the SetNull methods; after it, reading ChargeTypeOrder throws until a value is
        ''' assigned again.
        ''' </summary>
        Public Sub SetChargeTypeOrderNull()
            Me(Me.tableaVariationsSummary.ChargeTypeOrderColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event arguments carrying the typed row and the DataRowAction taken from the base event; both
    ''' are fixed when the object is created.
    ''' </summary>
    Public Class aVariationsSummaryRowChangeEvent
        Inherits EventArgs

        Private eventRow As aVariationsSummaryRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aVariationsSummaryRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aVariationsSummaryRow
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

    ''' <summary>
    ''' Signature shared by the four typed row events of aVariationsSummaryDataTable.
    ''' </summary>
    Public Delegate Sub aVariationsSummaryRowChangeEventHandler( _
                ByVal sender As Object, _
                ByVal e As aVariationsSummaryRowChangeEvent)

End Class
