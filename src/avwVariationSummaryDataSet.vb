' Defines a typed DataSet that holds a single table, aVariationsSummary, whose rows carry a long
' ID, a charge description and seven decimal amounts. The outer class builds the table through
' InitClass and InitClassBase and keeps a cached reference to it. InitVars re-reads that
' reference, and the table's cached column fields, by name after cloning, XML reading,
' deserialization or removal of a table. The table creates typed aVariationsSummaryRow objects
' through NewRowFromBuilder, and their properties read and write through the table's cached
' columns. Base row-change notifications are raised again as typed events carrying an
' aVariationsSummaryRowChangeEvent. Serialization handles both the schema-included and
' schema-excluded forms in ReadXmlSerializable and in the serialization constructor.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The Serializable attribute works together with the protected constructor taking
''' SerializationInfo, which rebuilds the typed table from either the binary or the XML-schema form.
''' </summary>
<Serializable()> _
Public Class avwVariationSummaryDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the typed table. It is valid only while InitVars has run since the last
    ''' change to Tables; otherwise it can point at a table that is no longer in this DataSet. It is
    ''' Nothing when no table named aVariationsSummary is present.
    ''' </summary>
    Private tableaVariationsSummary As aVariationsSummaryDataTable
    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode property, starting at
    ''' IncludeSchema. ReadXmlSerializable and the serialization constructor do not read it; they
    ''' decide the mode from the incoming reader or SerializationInfo.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Returns the cached field rather than looking the table up. After a Reset, a failed lookup or
    ''' a table removal it therefore yields Nothing, not an exception.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aVariationsSummary() As aVariationsSummaryDataTable
        Get
            Return Me.tableaVariationsSummary
        End Get
    End Property

    ''' <summary>
    ''' The order matters. BeginInit and EndInit bracket the schema build, InitClass creates the
    ''' table and the DataSet extended properties, and the SchemaChanged handler is attached only
    ''' afterwards so that later removals of tables or relations refresh the cached table reference.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Overridden only to keep the value in a private field; getting it returns exactly what was
    ''' last set.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal Value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to mark the base collection as hidden from designer serialization; the
    ''' returned collection is the base one.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Shadowed, like Tables, only to hide the base collection from designer serialization.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base property; the DefaultValue attribute tells designers
    ''' that True need not be persisted.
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
    ''' Rebuilds the table through InitClassBase alone. Unlike the public constructor, this path
    ''' therefore adds none of the DataSet-level extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub


    ''' <summary>
    ''' The base Clone copies the schema into a new instance. InitVars then looks the table up by
    ''' name in the clone's own Tables, so the clone's cached table and column fields point at its
    ''' own objects.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As avwVariationSummaryDataSet = CType(MyBase.Clone, avwVariationSummaryDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the serializer from writing the Tables collection as a separate
    ''' member.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps the Relations collection out of designer serialization, the same way
    ''' as Tables.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Always returns False, so the typed table property is never serialized as its own member.
    ''' </summary>
    Private Function ShouldSerializeaVariationsSummary() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads this DataSet from XML in one of two ways, depending on whether the incoming XML
    ''' carries its own schema. Both ways end with InitVars so the cached fields match the tables
    ''' actually present afterwards.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the table the constructor created. Without it, adding a second table
            ' named aVariationsSummary in the same namespace would throw a DuplicateNameException.
            Me.Reset()
            ' The XML is first loaded into an untyped DataSet, so its schema and rows can be
            ' inspected before being copied into the typed table.
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            ' When the incoming XML has no table of this name, none is added. The
            ' aVariationsSummary property then returns Nothing after InitVars.
            If (Not (ds.Tables.Item("aVariationsSummary")) Is Nothing) Then
                ' The copy constructor takes only table-level settings such as name, prefix and
                ' capacity. The columns and rows arrive later, in the Merge call.
                Me.Tables.Add(New aVariationsSummaryDataTable(ds.Tables.Item("aVariationsSummary")))
            End If
            ' The DataSet-level settings are copied before Merge, so the merged data is compared
            ' under the incoming locale and case sensitivity.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With preserveChanges False and MissingSchemaAction.Add, Merge adds the incoming
            ' columns to the same-named typed table and copies all rows into it.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' This must come after Merge. Before it, the typed table has no columns yet, and every
            ' cached column field would be Nothing.
            Me.InitVars()
        Else
            ' Clears the ExtendedProperties that InitClass added before the incoming XML is read
            ' into this instance, and puts them back afterwards for any key the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear()
            ' In this branch the existing typed table and its columns stay in place, and the XML
            ' supplies the data against them.
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' Rebinds the cached table and column fields in case ReadXml added or replaced tables.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds the schema by writing it to memory with WriteXmlSchema and parsing it back as an
    ''' XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As New MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream after writing; otherwise XmlSchema.Read would start at the end and
        ' find nothing to parse.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that also rebinds the table's column fields, which most callers need after the
    ''' table set has changed.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' When initTable is False only the DataSet's table reference is refreshed. The binary
    ''' deserialization path uses this because the table's own deserialization constructor has
    ''' already run its InitVars.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' Item returns Nothing for a name that is not present, which leaves the field Nothing. A
        ' table of that name but of another class would fail the CType here.
        Me.tableaVariationsSummary = CType(Me.Tables.Item("aVariationsSummary"), aVariationsSummaryDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaVariationsSummary) Is Nothing) Then
                Me.tableaVariationsSummary.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals trigger a refresh; additions are ignored. For example,
    ''' Tables.Remove("aVariationsSummary") makes InitVars set the cached table to Nothing, so the
    ''' property stops returning a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub


    ''' <summary>
    ''' Creates a full instance, adds its serialized schema to xs, and returns a complex type whose
    ''' content is a single xs:any element restricted to the DataSet's namespace. The element's real
    ''' shape is therefore described by the schema added to the set.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New avwVariationSummaryDataSet()
        Dim type As New XmlSchemaComplexType()
        Dim sequence As New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Deserialization constructor. Passing False as constructSchema means the base does not build
    ''' the schema, so this constructor rebuilds it from the binary or XML form before loading the
    ''' data.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' In the binary form the base constructor has already restored the tables. Only the cached
        ' table reference is rebound, the handlers are attached, and the method returns before any
        ' XmlSchema entry is read.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XML form stores the schema as a string under the key XmlSchema; the row data is read
        ' separately, later, by GetSerializationData.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' This mirrors the IncludeSchema branch of ReadXmlSerializable, but it reads only a
        ' schema. No Reset is needed because this constructor never ran InitClass, so no table of
        ' that name exists yet.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables.Item("aVariationsSummary")) Is Nothing) Then
                Me.Tables.Add(New aVariationsSummaryDataTable(ds.Tables.Item("aVariationsSummary")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' The DataSet being merged holds a schema only, so this Merge adds columns to the
            ' typed table but no rows.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' In the ExcludeSchema form the schema string is read directly into this instance
            ' without building a separate typed table first.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema step, because the rows need their columns to
        ' exist.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, so the table additions made during reconstruction above do
        ' not go through SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Runs once per new instance. ExtendedProperties.Add throws ArgumentException on a duplicate
    ''' key, so calling this again on the same instance would fail at the first Add.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        ' These are plain string key and value pairs for consumers of the DataSet; no code in this
        ' class reads them back.
        Me.ExtendedProperties.Add("DataAdapterName", "avwVariationSummaryDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2110")
        Me.ExtendedProperties.Add("DataSetName", "avwVariationSummaryDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwVariationSummaryDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwVariationSummary")
        Me.ExtendedProperties.Add("ObjectDescription", "avwVariationSummary")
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
    ''' Sets the DataSet name and namespace, then creates the typed table and registers it, keeping
    ''' the cached field and the Tables entry the same object.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwVariationSummaryDataSet"
        Me.Namespace = "http://www.tempuri.org/avwVariationSummary"
        ' The table's parameterless constructor runs its own InitClass, so all nine columns exist
        ' before the table is added.
        Me.tableaVariationsSummary = New aVariationsSummaryDataTable()
        Me.Tables.Add(Me.tableaVariationsSummary)
    End Sub

    ''' <summary>
    ''' Typed table that owns the nine columns, creates typed rows, and raises typed copies of the
    ''' base row events. It implements IEnumerable over its Rows collection.
    ''' </summary>
    <Serializable()> _
    Public Class aVariationsSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references that the row properties index through. InitClass sets them for
        ''' a new table, and InitVars sets them by name after clone, deserialization or merge; any
        ''' column missing by name leaves its field Nothing.
        ''' </summary>
        Private columnVariationSummaryID As DataColumn
        Private columnChargeTypeDescription As DataColumn
        Private columnChargeTypeRate As DataColumn
        Private columnVariationSummaryCharge As DataColumn
        Private columnVariationSummaryQuantity As DataColumn
        Private columnVariationSummaryQuoted As DataColumn
        Private columnVariationSummaryVariance As DataColumn
        Private columnVariationSummaryTotal As DataColumn
        Private columnVariationSummaryVarianceTotal As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass, so the table is already named when it is added to a
        ''' DataSet such as in InitClassBase.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aVariationsSummary"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies settings from an untyped table but adds no columns; callers merge the columns in
        ''' afterwards. The source table must belong to a DataSet, because its DataSet properties
        ''' are read here.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' CaseSensitive is set only when the source table overrode its DataSet's value.
            ' Otherwise this table keeps inheriting the value from the DataSet it joins.
            If Not table.CaseSensitive = table.DataSet.CaseSensitive Then Me.CaseSensitive = table.CaseSensitive
            ' Locales are compared by culture name, so a table whose locale is "fr-FR" inside a
            ' DataSet using "en-US" gets its own locale; equal names leave the inherited one.
            If Not table.Locale.ToString() = table.DataSet.Locale.ToString() Then Me.Locale = table.Locale
            ' The namespace follows the same rule: it is copied only where the source table
            ' differs from its DataSet.
            If Not table.Namespace = table.DataSet.Namespace Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Counts every entry in Rows, including rows marked Deleted that have not yet been
        ''' accepted. It can therefore exceed the number of rows a view would show.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at a zero-based position. Out-of-range indexes fail inside Rows with the
        ''' collection's own exception.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aVariationsSummaryRow
            Get
                Return CType(Me.Rows(index), aVariationsSummaryRow)
            End Get
        End Property

        ''' <summary>
        ''' Each of the four typed events is raised from the matching On... override after the base
        ''' class has raised its untyped event.
        ''' </summary>
        Public Event aVariationsSummaryRowChanged As aVariationsSummaryRowChangeEventHandler

        Public Event aVariationsSummaryRowChanging As aVariationsSummaryRowChangeEventHandler

        Public Event aVariationsSummaryRowDeleted As aVariationsSummaryRowChangeEventHandler

        Public Event aVariationsSummaryRowDeleting As aVariationsSummaryRowChangeEventHandler

        ''' <summary>
        ''' Enumerates the underlying Rows collection, deleted rows included. Items come back as
        ''' Object, so callers cast to aVariationsSummaryRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Calls InitVars on the clone so its column fields reference the clone's own columns, not
        ''' this table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aVariationsSummaryDataTable = CType(MyBase.Clone(), aVariationsSummaryDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must have been created by this table. Rows.Add rejects a row that already
        ''' belongs to a table or that came from another one.
        ''' </summary>
        Public Overloads Sub AddaVariationsSummaryRow(ByVal row As aVariationsSummaryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder below, which is what makes this cast succeed. The
        ''' row is detached until it is added, and all its columns start as DBNull.
        ''' </summary>
        Public Function NewaVariationsSummaryRow() As aVariationsSummaryRow
            Return CType(Me.NewRow(), aVariationsSummaryRow)
        End Function

        ''' <summary>
        ''' This hook makes every row this table creates an aVariationsSummaryRow. The casts in
        ''' Item, NewaVariationsSummaryRow and the event overrides depend on it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aVariationsSummaryRow(builder)
        End Function

        ''' <summary>
        ''' Reports the typed row class to the base DataTable, which uses it for row type checks.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aVariationsSummaryRow)
        End Function

        Public Sub RemoveaVariationsSummaryRow(ByVal row As aVariationsSummaryRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Adds the DataSet schema to xs and returns a type whose content is any number of lax XML
        ''' Schema elements followed by one diffgram element. The attributes namespace and
        ''' tableTypeName have fixed values.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As avwVariationSummaryDataSet = New avwVariationSummaryDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how XmlSchemaParticle expresses an unbounded maxOccurs.
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aVariationsSummaryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns from the serialized data, and InitVars then
        ''' binds the cached column fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Each column property returns the cached field. It is Nothing if InitVars found no column
        ''' of that name.
        ''' </summary>
        Public ReadOnly Property VariationSummaryIDColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryID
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

        Public ReadOnly Property VariationSummaryChargeColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryCharge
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
        ''' The ItemArray order must match the column order in InitClass: ID, description, rate,
        ''' charge, quantity, quoted, variance, total, variance total. For example,
        ''' AddaVariationsSummaryRow(7, "Labour", 45D, 90D, 2D, 100D, -10D, 90D, -10D) puts 45 in
        ''' ChargeTypeRate and -10 in both variance columns.
        ''' </summary>
        Public Overloads Function AddaVariationsSummaryRow(ByVal variationSummaryID As Long, ByVal chargeTypeDescription As String, _
                ByVal chargeTypeRate As Decimal, ByVal variationSummaryCharge As Decimal, ByVal variationSummaryQuantity As Decimal, ByVal variationSummaryQuoted As Decimal, _
                ByVal variationSummaryVariance As Decimal, ByVal variationSummaryTotal As Decimal, ByVal variationSummaryVarianceTotal As Decimal) As aVariationsSummaryRow
            Dim rowaVariationsSummaryRow As aVariationsSummaryRow = CType(Me.NewRow(), aVariationsSummaryRow)
            ' Assigning ItemArray converts and checks each value against its column. A description
            ' longer than the 250-character MaxLength throws ArgumentException, and the row is
            ' then never added.
            rowaVariationsSummaryRow.ItemArray = New Object() {variationSummaryID, chargeTypeDescription, chargeTypeRate, variationSummaryCharge, variationSummaryQuantity, variationSummaryQuoted, variationSummaryVariance, variationSummaryTotal, variationSummaryVarianceTotal}
            Me.Rows.Add(rowaVariationsSummaryRow)
            Return rowaVariationsSummaryRow
        End Function

        ''' <summary>
        ''' Binds each field by column name. DataColumnCollection returns Nothing for an unknown
        ''' name, so a schema lacking a column leaves that field Nothing, and the matching row
        ''' property then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnVariationSummaryID = MyBase.Columns("VariationSummaryID")
            Me.columnChargeTypeDescription = MyBase.Columns("ChargeTypeDescription")
            Me.columnChargeTypeRate = MyBase.Columns("ChargeTypeRate")
            Me.columnVariationSummaryCharge = MyBase.Columns("VariationSummaryCharge")
            Me.columnVariationSummaryQuantity = MyBase.Columns("VariationSummaryQuantity")
            Me.columnVariationSummaryQuoted = MyBase.Columns("VariationSummaryQuoted")
            Me.columnVariationSummaryVariance = MyBase.Columns("VariationSummaryVariance")
            Me.columnVariationSummaryTotal = MyBase.Columns("VariationSummaryTotal")
            Me.columnVariationSummaryVarianceTotal = MyBase.Columns("VariationSummaryVarianceTotal")
        End Sub

        ''' <summary>
        ''' Builds the nine columns in their fixed order. A second call on the same table would
        ''' throw DuplicateNameException at the first Columns.Add.
        ''' </summary>
        Public Sub InitClass()
            ' An empty expression keeps the column a stored value rather than a computed one.
            ' DBNull as the default means a new row reads as null until it is assigned.
            Me.columnVariationSummaryID = New DataColumn("VariationSummaryID", GetType(Long), "", MappingType.Element)
            Me.columnVariationSummaryID.Caption = "Variation Summary ID"
            Me.columnVariationSummaryID.DefaultValue = Convert.DBNull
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
            ' The AllowDBNulls entry is only metadata. The DataColumn's own AllowDBNull is not set
            ' here, so the table still accepts DBNull in this column.
            Me.columnVariationSummaryID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryID.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryID")
            MyBase.Columns.Add(Me.columnVariationSummaryID)
            Me.columnChargeTypeDescription = New DataColumn("ChargeTypeDescription", GetType(String), "", MappingType.Element)
            Me.columnChargeTypeDescription.Caption = "Charge Type Description"
            ' MaxLength is enforced by the DataColumn itself, so writing a longer string through
            ' the row property or ItemArray throws.
            Me.columnChargeTypeDescription.MaxLength = 250
            Me.columnChargeTypeDescription.DefaultValue = Convert.DBNull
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
            ' Decimal columns keep exact values; the Length and Decimals entries below are
            ' descriptive only and do not round or limit what is stored.
            Me.columnChargeTypeRate = New DataColumn("ChargeTypeRate", GetType(Decimal), "", MappingType.Element)
            Me.columnChargeTypeRate.Caption = "Charge Type Rate"
            Me.columnChargeTypeRate.DefaultValue = Convert.DBNull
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
            Me.columnVariationSummaryCharge = New DataColumn("VariationSummaryCharge", GetType(Decimal), "", MappingType.Element)
            Me.columnVariationSummaryCharge.Caption = "Variation Summary Quoted"
            Me.columnVariationSummaryCharge.DefaultValue = Convert.DBNull
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("IsKey", "false")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Description", "Variation Summary Quoted")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Length", "10")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Decimals", "2")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("IsInReader", "true")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnVariationSummaryCharge.ExtendedProperties.Add("Deklarit.InternalName", "VariationSummaryCharge")
            MyBase.Columns.Add(Me.columnVariationSummaryCharge)
            Me.columnVariationSummaryQuantity = New DataColumn("VariationSummaryQuantity", GetType(Decimal), "", MappingType.Element)
            Me.columnVariationSummaryQuantity.Caption = "Variation Summary Quantity"
            Me.columnVariationSummaryQuantity.DefaultValue = Convert.DBNull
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
            Me.columnVariationSummaryQuoted = New DataColumn("VariationSummaryQuoted", GetType(Decimal), "", MappingType.Element)
            Me.columnVariationSummaryQuoted.Caption = "Variation Summary Quoted"
            Me.columnVariationSummaryQuoted.DefaultValue = Convert.DBNull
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
            Me.columnVariationSummaryVariance = New DataColumn("VariationSummaryVariance", GetType(Decimal), "", MappingType.Element)
            Me.columnVariationSummaryVariance.Caption = "Variation Summary Variance"
            Me.columnVariationSummaryVariance.DefaultValue = Convert.DBNull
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
            Me.columnVariationSummaryTotal = New DataColumn("VariationSummaryTotal", GetType(Decimal), "", MappingType.Element)
            Me.columnVariationSummaryTotal.Caption = "Variation Summary Total"
            Me.columnVariationSummaryTotal.DefaultValue = Convert.DBNull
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
            Me.columnVariationSummaryVarianceTotal = New DataColumn("VariationSummaryVarianceTotal", GetType(Decimal), "", MappingType.Element)
            Me.columnVariationSummaryVarianceTotal.Caption = "Variation Summary Variance Total"
            Me.columnVariationSummaryVarianceTotal.DefaultValue = Convert.DBNull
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
            ' Table-level metadata, like the column entries; nothing in this class reads these
            ' values.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwVariationSummary")
            Me.ExtendedProperties.Add("Description", "aVariationsSummary")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base runs first, so untyped RowChanged handlers see the change before the typed
        ''' event. The cast relies on NewRowFromBuilder having created every row in this table.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aVariationsSummaryRowChanged(Me, New aVariationsSummaryRowChangeEvent(CType(e.Row, aVariationsSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a change is committed. An exception thrown from a handler propagates out
        ''' of the edit that triggered it.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aVariationsSummaryRowChanging(Me, New aVariationsSummaryRowChangeEvent(CType(e.Row, aVariationsSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Fires after a row is marked Deleted; its current values can no longer be read through
        ''' the typed properties.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aVariationsSummaryRowDeleted(Me, New aVariationsSummaryRowChangeEvent(CType(e.Row, aVariationsSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Fires before deletion, while the row's values are still readable.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aVariationsSummaryRowDeleting(Me, New aVariationsSummaryRowChangeEvent(CType(e.Row, aVariationsSummaryRow), e.Action))
        End Sub

    End Class


    ''' <summary>
    ''' Typed row whose properties index through the cached column fields of the table that created
    ''' it.
    ''' </summary>
    Public Class aVariationsSummaryRow
        Inherits DataRow

        ''' <summary>
        ''' Captured once in the constructor. The properties therefore depend on that table's column
        ''' fields being bound by InitClass or InitVars.
        ''' </summary>
        Private tableaVariationsSummary As aVariationsSummaryDataTable

        ''' <summary>
        ''' Friend, so only code in this assembly, such as NewRowFromBuilder, creates rows. The
        ''' builder ties the row to its table before the cast.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaVariationsSummary = CType(Me.Table, aVariationsSummaryDataTable)
        End Sub

        ''' <summary>
        ''' The getter casts the stored value. DBNull cannot become Long, so the
        ''' InvalidCastException is rethrown as StrongTypingException; call IsVariationSummaryIDNull
        ''' first to avoid it. The setter writes through the DataRow indexer, which raises the
        ''' table's change events.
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
                Me(Me.tableaVariationsSummary.VariationSummaryIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' This is the safe check before reading the typed property, since reading a null value
        ''' throws.
        ''' </summary>
        Public Function IsVariationSummaryIDNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull through the indexer, which raises the same change events as any other
        ''' assignment.
        ''' </summary>
        Public Sub SetVariationSummaryIDNull()
            Me(Me.tableaVariationsSummary.VariationSummaryIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same pattern as the ID; a DBNull description fails the String cast and
        ''' surfaces as StrongTypingException.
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
                Me(Me.tableaVariationsSummary.ChargeTypeDescriptionColumn) = Value
            End Set
        End Property

        Public Function IsChargeTypeDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.ChargeTypeDescriptionColumn)
        End Function

        Public Sub SetChargeTypeDescriptionNull()
            Me(Me.tableaVariationsSummary.ChargeTypeDescriptionColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal getter with the same null handling. Reading 0 means a stored zero, never a null,
        ''' because a null value throws instead.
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
            Me(Me.tableaVariationsSummary.ChargeTypeRateColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern; check IsVariationSummaryChargeNull before reading, because a new row
        ''' starts with DBNull here.
        ''' </summary>
        Public Property VariationSummaryCharge() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaVariationsSummary.VariationSummaryChargeColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value VariationSummaryCharge because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableaVariationsSummary.VariationSummaryChargeColumn) = Value
            End Set
        End Property

        Public Function IsVariationSummaryChargeNull() As Boolean
            Return Me.IsNull(Me.tableaVariationsSummary.VariationSummaryChargeColumn)
        End Function

        Public Sub SetVariationSummaryChargeNull()
            Me(Me.tableaVariationsSummary.VariationSummaryChargeColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern. The quantity holds whatever Decimal was assigned, with no rounding to the
        ''' Decimals metadata.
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
            Me(Me.tableaVariationsSummary.VariationSummaryQuantityColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same null-checked pattern as the other Decimal properties.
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
            Me(Me.tableaVariationsSummary.VariationSummaryQuotedColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern; negative values are stored as given, since nothing here restricts the
        ''' sign.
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
            Me(Me.tableaVariationsSummary.VariationSummaryVarianceColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern. The total is stored as given and is not computed from rate or quantity,
        ''' because the column has no expression.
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
            Me(Me.tableaVariationsSummary.VariationSummaryTotalColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern. The variance total is an independent stored value, not derived from the
        ''' variance column.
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
            Me(Me.tableaVariationsSummary.VariationSummaryVarianceTotalColumn) = Convert.DBNull
        End Sub

    End Class


    ''' <summary>
    ''' Carries the typed row and the DataRowAction for the four typed table events; both are fixed
    ''' at construction.
    ''' </summary>
    Public Class aVariationsSummaryRowChangeEvent
        Inherits EventArgs

        Private eventRow As aVariationsSummaryRow
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores the row and action as given; no validation is done, so a Nothing row is passed
        ''' through unchanged.
        ''' </summary>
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
    ''' Signature for handlers of the four typed row events. The sender is the
    ''' aVariationsSummaryDataTable that raised the event.
    ''' </summary>
    Public Delegate Sub aVariationsSummaryRowChangeEventHandler(ByVal sender As Object, ByVal e As aVariationsSummaryRowChangeEvent)


End Class
