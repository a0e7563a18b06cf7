' Defines a strongly typed ADO.NET DataSet that holds one table of job-part rows, and adds typed
' columns, typed row properties and typed row-change events on top of the plain DataSet, DataTable
' and DataRow classes. The dataset builds its table in the constructor and keeps a field pointing
' at it. InitVars re-reads that field whenever the table object may have been replaced: after
' cloning, XML reading, deserialization, or removal from the Tables collection. The table caches
' its twelve columns in fields that its own InitVars re-reads by column name, and each row caches
' its owning table so the typed properties can index by those column objects. Metadata for other
' code is attached as string-valued extended properties on the dataset, the table and each column.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema


''' <summary>
''' Marked Serializable so the dataset can pass through runtime serialization, which rebuilds it
''' through the protected constructor that takes SerializationInfo and StreamingContext.
''' </summary>
<Serializable()> _
Public Class avwJobPartsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the typed table, set by InitClassBase and re-read by InitVars. It is
    ''' Nothing whenever Tables holds no table named aJobParts, for example after that table has
    ''' been removed.
    ''' </summary>
    Private tableaJobParts As aJobPartsDataTable

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the whole setup, so the base DataSet treats table creation
        ' and property assignment as one initialization step.
        Me.BeginInit()
        Me.InitClass()
        ' The handlers are attached only after InitClass has added the table, so building the
        ' schema never reaches SchemaChanged. From then on, a removal from Tables or Relations
        ' re-syncs the cached table field.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Returns the cached field rather than looking the table up, so it is only correct while
    ''' InitVars has been run after every change to Tables. Content visibility tells the designer
    ''' serializer to serialize the table's contents instead of a reference to it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aJobParts() As aJobPartsDataTable
        Get
            Return Me.tableaJobParts
        End Get
    End Property

    ''' <summary>
    ''' The base DataSet reads this property when it serializes the instance. The backing field
    ''' starts at IncludeSchema, so the schema travels with the data unless a caller switches to
    ''' ExcludeSchema.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it hands back the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as Tables: hidden from designer serialization, and otherwise a pass-through to
    ''' the base collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadowed to declare True as the designer default; both accessors pass straight through to
    ''' the base property.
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

    ''' <summary>
    ''' The base DataSet calls this when it needs the schema of a derived instance. It runs
    ''' InitClassBase only, so the instance gets its name, namespace and empty typed table, but none
    ''' of the dataset-level extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()

        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    Public Overrides Function Clone() As DataSet

        ' The base clone produces a new instance of this type whose Tables collection holds tables
        ' other than the ones this instance's field points at. InitVars therefore re-reads the
        ' clone's field, and its table's column fields, from the clone's own collections before
        ' the clone is returned.
        Dim dataSet As avwJobPartsDataSet = CType(MyBase.Clone, avwJobPartsDataSet)
        dataSet.InitVars()
        Return dataSet
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from emitting code for Tables and Relations, because the
    ''' constructor already rebuilds both from InitClass.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Same reason as ShouldSerializeTables: the relations come from the constructor, not from
    ''' designer-generated code.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Found by the designer through the ShouldSerialize-plus-property-name convention, which works
    ''' on private members. Returning False keeps the aJobParts table out of generated code.
    ''' </summary>
    Private Function ShouldSerializeaJobParts() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Runs when the dataset is read through its XML serialization hook. The mode is taken from the
    ''' incoming XML, so the same instance can accept both schema-carrying and data-only payloads.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)

        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties Tables and Relations, which discards the table that InitClass built;
            ' from here on the schema comes from the XML alone.
            Me.Reset()

            ' The XML is read into an untyped scratch dataset first, so its schema and data can be
            ' inspected before anything is copied into this instance.
            Dim dataSet As DataSet = New DataSet()
            dataSet.ReadXml(reader)
            ' Only a table named exactly aJobParts is recreated as the typed class. The typed
            ' shell copies table-level settings but no columns; its columns and rows arrive with
            ' the Merge below. Other tables in the XML are added by Merge as plain DataTables.
            If (dataSet.Tables("aJobParts") IsNot Nothing) Then
                Me.Tables.Add(New aJobPartsDataTable(dataSet.Tables("aJobParts")))
            End If

            ' Dataset-level settings are copied before the Merge, so Locale, CaseSensitive and
            ' EnforceConstraints from the XML are already in force while the rows are merged in.
            Me.DataSetName = dataSet.DataSetName
            Me.Prefix = dataSet.Prefix
            Me.Namespace = dataSet.Namespace
            Me.Locale = dataSet.Locale
            Me.CaseSensitive = dataSet.CaseSensitive
            Me.EnforceConstraints = dataSet.EnforceConstraints
            ' preserveChanges False lets incoming values win, and MissingSchemaAction.Add creates
            ' the columns that the empty typed shell does not yet have.
            Me.Merge(dataSet, False, MissingSchemaAction.Add)
            ' The table field and its twelve column fields were still unset or stale until the
            ' Merge created the columns, so InitVars must come last in this branch.
            Me.InitVars()
        Else
            ' Removes the entries InitClass added, and puts them back after the read for any key
            ' the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            ' Because the collection is emptied before the read, a key present both here and in
            ' the XML ends with the XML's value. For example, a CachePriority entry in the XML
            ' replaces the Medium that InitClass set, while an ObjectName the XML lacks keeps the
            ' value from InitClass.
            Me.ExtendedProperties.Clear()
            ' In this branch the existing typed table stays in place and ReadXml loads into it,
            ' with the schema assumed to match the one InitClass built.
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' Re-syncs the cached table and column fields in case the read added or replaced the
            ' aJobParts table or its columns.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces the dataset's schema as an XmlSchema object by writing it to memory and parsing it
    ''' back.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema

        Dim stream As global.System.IO.MemoryStream = New global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New global.System.Xml.XmlTextWriter(stream, Nothing))
        ' Writing leaves the stream positioned at its end; rewinding to 0 lets XmlSchema.Read see
        ' the content that was just written.
        stream.Position = 0
        Return global.System.Xml.Schema.XmlSchema.Read(New global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that re-syncs both the dataset's table field and that table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' With initTable False, only the dataset's field is refreshed and the table's column fields
    ''' are left as they are. The binary deserialization path uses this because the table's own
    ''' deserialization constructor has already run its InitVars.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' CType of Nothing yields Nothing, so a missing table leaves the field empty. A table with
        ' this name that is not an aJobPartsDataTable cannot be cast here.
        Me.tableaJobParts = CType(MyBase.Tables("aJobParts"), aJobPartsDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaJobParts) Is Nothing) Then
                Me.tableaJobParts.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wired to both Tables and Relations. Adds are ignored, because only a removal can leave the
    ''' cached field pointing at a table that is gone; after that removal, InitVars sets the field
    ''' to Nothing.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds the dataset's full schema to the given set and returns a complex type whose only
    ''' content is a wildcard in the dataset's namespace, so consumers find the real shape in the
    ''' added schema. Each call builds a fresh instance just to obtain that schema and namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType

        Dim ds As avwJobPartsDataSet = New avwJobPartsDataSet()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As XmlSchemaAny = New XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Deserialization constructor. Passing False to the base tells it not to build the schema
    ''' itself; this constructor decides how to rebuild it from the serialized form.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)

        ' In binary form the base constructor has already restored the tables and their data, so
        ' only the cached field and the change handlers need to be set up.
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' The table's column fields were already bound by the table's own deserialization
            ' constructor, so only the dataset's field is refreshed.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If

        ' In XML form the serialization payload carries the schema as a string under the XmlSchema
        ' key, and the data separately.
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
        ' With IncludeSchema, the schema is parsed into a scratch dataset and copied across in the
        ' same way as ReadXmlSerializable does: a typed shell for aJobParts, dataset-level
        ' settings, then a Merge that supplies the columns.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aJobParts")) Is Nothing) Then
                Me.Tables.Add(New aJobPartsDataTable(ds.Tables("aJobParts")))
            End If

            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' With ExcludeSchema, the schema string is read directly into this instance.
            Me.ReadXmlSchema(New XmlTextReader(New global.System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the schema built above, so it must come after either
        ' branch has finished building the tables.
        Me.GetSerializationData(info, context)

        ' Handlers are attached last, after the schema and data are in place, matching the order
        ' in the public constructor.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Backing field for SchemaSerializationMode, defaulting to IncludeSchema.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Must run only once per instance: ExtendedProperties rejects a key that is already present,
    ''' so a second call would fail at the first Add. InitClassBase runs first so the table exists
    ''' before the metadata is attached.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        ' The dataset-level entries are plain strings stored for other code to read; nothing in
        ' this class reads them back.
        Me.ExtendedProperties.Add("DataAdapterName", "avwJobPartsDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2132")
        Me.ExtendedProperties.Add("DataSetName", "avwJobPartsDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwJobPartsDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwJobParts")
        Me.ExtendedProperties.Add("ObjectDescription", "avwJobParts")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aJobParts")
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
    ''' Shared by the constructor through InitClass and by InitializeDerivedDataSet. It sets the
    ''' dataset name and namespace and creates the one typed table.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwJobPartsDataSet"
        Me.Namespace = "http://www.tempuri.org/avwJobParts"

        ' The field is assigned before the table is added, so no InitVars call is needed here. The
        ' new table has already bound its own column fields in its constructor.
        Me.tableaJobParts = New aJobPartsDataTable()
        Me.Tables.Add(Me.tableaJobParts)
    End Sub

    ''' <summary>
    ''' Typed table for the job-part rows. It owns the twelve column definitions, makes every row an
    ''' aJobPartsRow, and re-raises the base row events as typed events.
    ''' </summary>
    <Serializable()> _
    Public Class aJobPartsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column objects, one per column. They are set by InitClass when the table is
        ''' built, and re-read by name in InitVars after cloning, deserialization or a merge.
        ''' </summary>
        Private columnJobPartID As DataColumn

        Private columnPartNumber As DataColumn

        Private columnPartName As DataColumn

        Private columnPartDescription As DataColumn

        Private columnJobPartLength As DataColumn

        Private columnJobPartWeld1 As DataColumn

        Private columnJobPartWeld2 As DataColumn

        Private columnJobPartWeld3 As DataColumn

        Private columnJobPartWeld4 As DataColumn

        Private columnJobPartWeld5 As DataColumn

        Private columnJobPartHeatCertificate As DataColumn

        Private columnJobPartBatchNumber As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass so the columns are created on a table that already has
        ''' its final name; BeginInit and EndInit bracket the column setup.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aJobParts"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Builds an empty typed shell from an untyped table read from XML. It copies table-level
        ''' settings but no columns or rows; the caller's Merge supplies those, and the source table
        ''' must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' CaseSensitive, Locale and Namespace are copied only when the source table overrides
            ' its DataSet's value, so a value inherited from the dataset stays inherited in the
            ' typed table.
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared through their culture names. A source table using en-US inside
            ' a dataset using fr-FR gets en-US set explicitly here, while matching names leave the
            ' typed table following its new dataset.
            If (Not (table.Locale.ToString = table.DataSet.Locale.ToString)) Then
                Me.Locale = table.Locale
            End If
            If (Not (table.Namespace = table.DataSet.Namespace)) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix, MinimumCapacity and DisplayExpression are copied unconditionally because
            ' they have no dataset-level counterpart.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Rows.Count includes rows that are marked Deleted but not yet accepted. Browsable False
        ''' hides the property from property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes straight into Rows; an out-of-range index fails there. The cast always succeeds
        ''' because NewRowFromBuilder makes every row of this table an aJobPartsRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aJobPartsRow
            Get
                Return CType(Me.Rows(index), aJobPartsRow)
            End Get
        End Property

        ''' <summary>
        ''' The four typed events are raised from the On... overrides below, after the base class
        ''' has raised its untyped counterparts.
        ''' </summary>
        Public Event aJobPartsRowChanged As aJobPartsRowChangeEventHandler

        Public Event aJobPartsRowChanging As aJobPartsRowChangeEventHandler

        Public Event aJobPartsRowDeleted As aJobPartsRowChangeEventHandler

        Public Event aJobPartsRowDeleting As aJobPartsRowChangeEventHandler

        ''' <summary>
        ''' Enumerates Rows, so the items are DataRow-typed objects that are all aJobPartsRow
        ''' instances, including rows in the Deleted state.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            ' As with the dataset clone, the column fields are re-read by name from the clone's
            ' own Columns, so they do not point at this table's column objects.
            Dim cln As aJobPartsDataTable = CType(MyBase.Clone, aJobPartsDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Adds a row made by NewaJobPartsRow on this table. A row that already belongs to another
        ''' table is rejected by Rows.Add.
        ''' </summary>
        Public Overloads Sub AddaJobPartsRow(ByVal row As aJobPartsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose twelve columns start as DBNull because each column's
        ''' DefaultValue is DBNull. Reading a typed property before setting it throws.
        ''' </summary>
        Public Function NewaJobPartsRow() As aJobPartsRow
            Return CType(Me.NewRow, aJobPartsRow)
        End Function

        ''' <summary>
        ''' This hook is what makes every row of the table an aJobPartsRow: rows from NewRow,
        ''' ReadXml, Merge and deserialization are all built here.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aJobPartsRow(builder)
        End Function

        ''' <summary>
        ''' The base table uses this type when it creates arrays of rows, so those arrays hold
        ''' aJobPartsRow elements.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(aJobPartsRow)
        End Function

        ''' <summary>
        ''' Rows.Remove detaches the row outright instead of marking it Deleted, so no pending
        ''' delete is left behind for an adapter to send.
        ''' </summary>
        Public Sub RemoveaJobPartsRow(ByVal row As aJobPartsRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Builds the schema type describing this table for schema export. It adds the owning
        ''' dataset's full schema to the set and then describes the table element by wildcards and
        ''' two fixed attributes.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType

            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As avwJobPartsDataSet = New avwJobPartsDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            ' First wildcard: any number of elements from the XML Schema namespace, zero upward;
            ' Decimal.MaxValue is the schema object model's value for unbounded.
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            ' Second wildcard: exactly one element from the diffgram namespace, since MinOccurs is
            ' 1 and MaxOccurs keeps its default of 1. Lax processing validates only what a known
            ' schema covers.
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            ' The fixed attributes carry the dataset namespace and the typed table's class name,
            ' so a consumer can match the element back to this class.
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aJobPartsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores columns and rows from the serialized data, and InitVars
        ''' then binds the column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Each column property returns the cached field. It is Nothing before InitClass or
        ''' InitVars has run, or when no column of that name exists.
        ''' </summary>
        Public ReadOnly Property JobPartIDColumn() As DataColumn
            Get
                Return Me.columnJobPartID
            End Get
        End Property

        Public ReadOnly Property PartNumberColumn() As DataColumn
            Get
                Return Me.columnPartNumber
            End Get
        End Property

        Public ReadOnly Property PartNameColumn() As DataColumn
            Get
                Return Me.columnPartName
            End Get
        End Property

        Public ReadOnly Property PartDescriptionColumn() As DataColumn
            Get
                Return Me.columnPartDescription
            End Get
        End Property

        Public ReadOnly Property JobPartLengthColumn() As DataColumn
            Get
                Return Me.columnJobPartLength
            End Get
        End Property

        Public ReadOnly Property JobPartWeld1Column() As DataColumn
            Get
                Return Me.columnJobPartWeld1
            End Get
        End Property

        Public ReadOnly Property JobPartWeld2Column() As DataColumn
            Get
                Return Me.columnJobPartWeld2
            End Get
        End Property

        Public ReadOnly Property JobPartWeld3Column() As DataColumn
            Get
                Return Me.columnJobPartWeld3
            End Get
        End Property

        Public ReadOnly Property JobPartWeld4Column() As DataColumn
            Get
                Return Me.columnJobPartWeld4
            End Get
        End Property

        Public ReadOnly Property JobPartWeld5Column() As DataColumn
            Get
                Return Me.columnJobPartWeld5
            End Get
        End Property

        Public ReadOnly Property JobPartHeatCertificateColumn() As DataColumn
            Get
                Return Me.columnJobPartHeatCertificate
            End Get
        End Property

        Public ReadOnly Property JobPartBatchNumberColumn() As DataColumn
            Get
                Return Me.columnJobPartBatchNumber
            End Get
        End Property

        ''' <summary>
        ''' Creates, fills and adds a row in one call. The arguments are loaded through ItemArray,
        ''' so their order must match the order in which InitClass adds the columns.
        ''' </summary>
        Public Overloads Function AddaJobPartsRow(ByVal jobPartID As Long, ByVal partNumber As String, ByVal partName As String, ByVal partDescription As String, ByVal jobPartLength As Decimal, ByVal jobPartWeld1 As Long, ByVal jobPartWeld2 As Long, ByVal jobPartWeld3 As Long, ByVal jobPartWeld4 As Long, ByVal jobPartWeld5 As Long, ByVal jobPartHeatCertificate As String, ByVal jobPartBatchNumber As String) As aJobPartsRow

            Dim rowaJobPartsRow As aJobPartsRow = CType(Me.NewRow, aJobPartsRow)
            ' Position maps to column index: jobPartID fills JobPartID, partNumber fills
            ' PartNumber, and so on to jobPartBatchNumber as the twelfth. Each value is converted
            ' to the type of its column, and an unconvertible value fails here before the row is
            ' added.
            rowaJobPartsRow.ItemArray = New Object() {jobPartID, partNumber, partName, partDescription, jobPartLength, jobPartWeld1, jobPartWeld2, jobPartWeld3, jobPartWeld4, jobPartWeld5, jobPartHeatCertificate, jobPartBatchNumber}
            Me.Rows.Add(rowaJobPartsRow)
            Return rowaJobPartsRow
        End Function

        ''' <summary>
        ''' Looks the columns up by name, so it stays correct after Clone, deserialization or Merge
        ''' have produced new column objects. A name that is absent leaves its field as Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnJobPartID = MyBase.Columns("JobPartID")
            Me.columnPartNumber = MyBase.Columns("PartNumber")
            Me.columnPartName = MyBase.Columns("PartName")
            Me.columnPartDescription = MyBase.Columns("PartDescription")
            Me.columnJobPartLength = MyBase.Columns("JobPartLength")
            Me.columnJobPartWeld1 = MyBase.Columns("JobPartWeld1")
            Me.columnJobPartWeld2 = MyBase.Columns("JobPartWeld2")
            Me.columnJobPartWeld3 = MyBase.Columns("JobPartWeld3")
            Me.columnJobPartWeld4 = MyBase.Columns("JobPartWeld4")
            Me.columnJobPartWeld5 = MyBase.Columns("JobPartWeld5")
            Me.columnJobPartHeatCertificate = MyBase.Columns("JobPartHeatCertificate")
            Me.columnJobPartBatchNumber = MyBase.Columns("JobPartBatchNumber")
        End Sub

        ''' <summary>
        ''' Must run only once per table: calling it again would add columns whose names already
        ''' exist, which the column collection rejects. It also fixes the column order that
        ''' AddaJobPartsRow relies on.
        ''' </summary>
        Public Sub InitClass()
            ' An empty expression and MappingType.Element make this a stored column written as an
            ' XML element.
            Me.columnJobPartID = New DataColumn("JobPartID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobPartID.Caption = "Job Part ID"

            ' DBNull as the default makes new rows start empty in this column rather than at 0.
            Me.columnJobPartID.DefaultValue = System.Convert.DBNull
            ' The column's extended properties are plain string metadata. They do not change the
            ' DataColumn's own settings, such as ReadOnly, AllowDBNull or AutoIncrement, which
            ' keep their defaults here.
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnJobPartID.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobPartID.ExtendedProperties.Add("Description", "Job Part ID")
            Me.columnJobPartID.ExtendedProperties.Add("Length", "12")
            Me.columnJobPartID.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobPartID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnJobPartID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartID.ExtendedProperties.Add("Deklarit.InternalName", "JobPartID")
            MyBase.Columns.Add(Me.columnJobPartID)
            ' String columns in this table are capped with MaxLength 250, so the column refuses a
            ' longer string when it is assigned.
            Me.columnPartNumber = New DataColumn("PartNumber", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPartNumber.Caption = "Part Number"

            Me.columnPartNumber.MaxLength = 250
            Me.columnPartNumber.DefaultValue = System.Convert.DBNull
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPartNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnPartNumber.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPartNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPartNumber.ExtendedProperties.Add("Description", "Part Number")
            Me.columnPartNumber.ExtendedProperties.Add("Length", "250")
            Me.columnPartNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnPartNumber.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPartNumber.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnPartNumber.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPartNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPartNumber.ExtendedProperties.Add("Deklarit.InternalName", "PartNumber")
            MyBase.Columns.Add(Me.columnPartNumber)
            Me.columnPartName = New DataColumn("PartName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPartName.Caption = "Part Name"

            Me.columnPartName.MaxLength = 250
            Me.columnPartName.DefaultValue = System.Convert.DBNull
            Me.columnPartName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPartName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPartName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPartName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPartName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPartName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPartName.ExtendedProperties.Add("IsKey", "false")
            Me.columnPartName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPartName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPartName.ExtendedProperties.Add("Description", "Part Name")
            Me.columnPartName.ExtendedProperties.Add("Length", "250")
            Me.columnPartName.ExtendedProperties.Add("Decimals", "0")
            Me.columnPartName.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPartName.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnPartName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPartName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPartName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPartName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPartName.ExtendedProperties.Add("Deklarit.InternalName", "PartName")
            MyBase.Columns.Add(Me.columnPartName)
            Me.columnPartDescription = New DataColumn("PartDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPartDescription.Caption = "Part Description"

            Me.columnPartDescription.MaxLength = 250
            Me.columnPartDescription.DefaultValue = System.Convert.DBNull
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPartDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnPartDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPartDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPartDescription.ExtendedProperties.Add("Description", "Part Description")
            Me.columnPartDescription.ExtendedProperties.Add("Length", "250")
            Me.columnPartDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnPartDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPartDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnPartDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPartDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPartDescription.ExtendedProperties.Add("Deklarit.InternalName", "PartDescription")
            MyBase.Columns.Add(Me.columnPartDescription)
            ' Stored as Decimal, so the row property reads and writes Decimal values.
            Me.columnJobPartLength = New DataColumn("JobPartLength", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnJobPartLength.Caption = "Job Part Length"

            Me.columnJobPartLength.DefaultValue = System.Convert.DBNull
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartLength.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartLength.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartLength.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobPartLength.ExtendedProperties.Add("Description", "Job Part Length")
            Me.columnJobPartLength.ExtendedProperties.Add("Length", "10")
            Me.columnJobPartLength.ExtendedProperties.Add("Decimals", "2")
            Me.columnJobPartLength.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartLength.ExtendedProperties.Add("DomainType", "DoubleType")
            Me.columnJobPartLength.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartLength.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartLength.ExtendedProperties.Add("Deklarit.InternalName", "JobPartLength")
            MyBase.Columns.Add(Me.columnJobPartLength)
            ' The five weld columns are defined the same way: Int64 values defaulting to DBNull.
            Me.columnJobPartWeld1 = New DataColumn("JobPartWeld1", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobPartWeld1.Caption = "Job Part Weld1"

            Me.columnJobPartWeld1.DefaultValue = System.Convert.DBNull
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartWeld1.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartWeld1.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartWeld1.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Description", "Job Part Weld1")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Length", "12")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobPartWeld1.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartWeld1.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnJobPartWeld1.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartWeld1.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartWeld1.ExtendedProperties.Add("Deklarit.InternalName", "JobPartWeld1")
            MyBase.Columns.Add(Me.columnJobPartWeld1)
            Me.columnJobPartWeld2 = New DataColumn("JobPartWeld2", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobPartWeld2.Caption = "Job Part Weld2"

            Me.columnJobPartWeld2.DefaultValue = System.Convert.DBNull
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartWeld2.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartWeld2.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartWeld2.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Description", "Job Part Weld2")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Length", "12")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobPartWeld2.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartWeld2.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnJobPartWeld2.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartWeld2.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartWeld2.ExtendedProperties.Add("Deklarit.InternalName", "JobPartWeld2")
            MyBase.Columns.Add(Me.columnJobPartWeld2)
            Me.columnJobPartWeld3 = New DataColumn("JobPartWeld3", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobPartWeld3.Caption = "Job Part Weld3"

            Me.columnJobPartWeld3.DefaultValue = System.Convert.DBNull
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartWeld3.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartWeld3.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartWeld3.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Description", "Job Part Weld3")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Length", "12")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobPartWeld3.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartWeld3.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnJobPartWeld3.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartWeld3.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartWeld3.ExtendedProperties.Add("Deklarit.InternalName", "JobPartWeld3")
            MyBase.Columns.Add(Me.columnJobPartWeld3)
            Me.columnJobPartWeld4 = New DataColumn("JobPartWeld4", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobPartWeld4.Caption = "Job Part Weld4"

            Me.columnJobPartWeld4.DefaultValue = System.Convert.DBNull
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartWeld4.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartWeld4.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartWeld4.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Description", "Job Part Weld4")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Length", "12")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobPartWeld4.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartWeld4.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnJobPartWeld4.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartWeld4.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartWeld4.ExtendedProperties.Add("Deklarit.InternalName", "JobPartWeld4")
            MyBase.Columns.Add(Me.columnJobPartWeld4)
            Me.columnJobPartWeld5 = New DataColumn("JobPartWeld5", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobPartWeld5.Caption = "Job Part Weld5"

            Me.columnJobPartWeld5.DefaultValue = System.Convert.DBNull
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartWeld5.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartWeld5.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartWeld5.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Description", "Job Part Weld5")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Length", "12")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobPartWeld5.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartWeld5.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnJobPartWeld5.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartWeld5.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartWeld5.ExtendedProperties.Add("Deklarit.InternalName", "JobPartWeld5")
            MyBase.Columns.Add(Me.columnJobPartWeld5)
            ' Like the other string columns, the heat certificate is capped at 250 characters.
            Me.columnJobPartHeatCertificate = New DataColumn("JobPartHeatCertificate", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnJobPartHeatCertificate.Caption = "Job Part Heat Certificate"

            Me.columnJobPartHeatCertificate.MaxLength = 250
            Me.columnJobPartHeatCertificate.DefaultValue = System.Convert.DBNull
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Description", "Job Part Heat Certificate")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Length", "250")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartHeatCertificate.ExtendedProperties.Add("Deklarit.InternalName", "JobPartHeatCertificate")
            MyBase.Columns.Add(Me.columnJobPartHeatCertificate)
            ' Last column added, so it is the twelfth ItemArray slot used by AddaJobPartsRow.
            Me.columnJobPartBatchNumber = New DataColumn("JobPartBatchNumber", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnJobPartBatchNumber.Caption = "Job Part Batch Number"

            Me.columnJobPartBatchNumber.MaxLength = 250
            Me.columnJobPartBatchNumber.DefaultValue = System.Convert.DBNull
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Description", "Job Part Batch Number")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Length", "250")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobPartBatchNumber.ExtendedProperties.Add("Deklarit.InternalName", "JobPartBatchNumber")
            MyBase.Columns.Add(Me.columnJobPartBatchNumber)
            ' Table-level metadata is added after all columns. Like the column entries, these keys
            ' can be added only once per table.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwJobParts")
            Me.ExtendedProperties.Add("Description", "aJobParts")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base handler runs first, so untyped listeners see the change before the typed event
        ''' fires. The cast is safe because every row of this table is an aJobPartsRow.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aJobPartsRowChanged(Me, New aJobPartsRowChangeEvent(CType(e.Row, aJobPartsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is committed; like the base event, a handler that throws stops
        ''' the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aJobPartsRowChanging(Me, New aJobPartsRowChangeEvent(CType(e.Row, aJobPartsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised after a delete. The row is then in the Deleted state, so reading its typed
        ''' properties fails unless the original version is requested through the base indexer.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aJobPartsRowDeleted(Me, New aJobPartsRowChangeEvent(CType(e.Row, aJobPartsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a delete, while the row's current values can still be read through the
        ''' typed properties.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aJobPartsRowDeleting(Me, New aJobPartsRowChangeEvent(CType(e.Row, aJobPartsRow), e.Action))
        End Sub
    End Class

    ''' <summary>
    ''' Typed row. Each column gets a property that converts the stored value to its .NET type, plus
    ''' IsXNull and SetXNull helpers, because the properties cannot return DBNull.
    ''' </summary>
    Public Class aJobPartsRow
        Inherits DataRow

        ''' <summary>
        ''' The owning table, cached at construction so the properties can index by its column
        ''' fields instead of by name.
        ''' </summary>
        Private tableaJobParts As aJobPartsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table, so Me.Table is the
            ' aJobPartsDataTable that called NewRowFromBuilder.
            Me.tableaJobParts = CType(Me.Table, aJobPartsDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value cannot be converted to Long, so the getter turns the InvalidCastException
        ''' into a StrongTypingException; callers check IsJobPartIDNull first.
        ''' </summary>
        Public Property JobPartID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaJobParts.JobPartIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobParts.JobPartIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True while the column holds DBNull, which is the state of every new row until a value is
        ''' set.
        ''' </summary>
        Public Function IsJobPartIDNull() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull in the column, which the Long property cannot represent.
        ''' </summary>
        Public Sub SetJobPartIDNull()
            Me(Me.tableaJobParts.JobPartIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' CStr on DBNull raises InvalidCastException, which the getter rethrows as
        ''' StrongTypingException; the setter is subject to the column's 250-character cap.
        ''' </summary>
        Public Property PartNumber() As String
            Get
                Try
                    Return CStr(Me(Me.tableaJobParts.PartNumberColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PartNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobParts.PartNumberColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Use before reading PartNumber to avoid the exception for DBNull.
        ''' </summary>
        Public Function IsPartNumberNull() As Boolean
            Return Me.IsNull(Me.tableaJobParts.PartNumberColumn)
        End Function

        Public Sub SetPartNumberNull()
            Me(Me.tableaJobParts.PartNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same conversion and null handling as PartNumber, with the same 250-character cap.
        ''' </summary>
        Public Property PartName() As String
            Get
                Try
                    Return CStr(Me(Me.tableaJobParts.PartNameColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PartName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobParts.PartNameColumn) = value
            End Set
        End Property

        Public Function IsPartNameNull() As Boolean
            Return Me.IsNull(Me.tableaJobParts.PartNameColumn)
        End Function

        Public Sub SetPartNameNull()
            Me(Me.tableaJobParts.PartNameColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same conversion and null handling as the other string properties, with the same
        ''' 250-character cap.
        ''' </summary>
        Public Property PartDescription() As String
            Get
                Try
                    Return CStr(Me(Me.tableaJobParts.PartDescriptionColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PartDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobParts.PartDescriptionColumn) = value
            End Set
        End Property

        Public Function IsPartDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaJobParts.PartDescriptionColumn)
        End Function

        Public Sub SetPartDescriptionNull()
            Me(Me.tableaJobParts.PartDescriptionColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Reads the Decimal column; DBNull again becomes a StrongTypingException.
        ''' </summary>
        Public Property JobPartLength() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaJobParts.JobPartLengthColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartLength because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaJobParts.JobPartLengthColumn) = value
            End Set
        End Property

        Public Function IsJobPartLengthNull() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartLengthColumn)
        End Function

        Public Sub SetJobPartLengthNull()
            Me(Me.tableaJobParts.JobPartLengthColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The five weld properties share one pattern: Long values, with DBNull reported through a
        ''' StrongTypingException.
        ''' </summary>
        Public Property JobPartWeld1() As Long
            Get
                Try
                    Return CType(Me(Me.tableaJobParts.JobPartWeld1Column), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartWeld1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobParts.JobPartWeld1Column) = value
            End Set
        End Property

        Public Function IsJobPartWeld1Null() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartWeld1Column)
        End Function

        Public Sub SetJobPartWeld1Null()
            Me(Me.tableaJobParts.JobPartWeld1Column) = System.Convert.DBNull
        End Sub

        Public Property JobPartWeld2() As Long
            Get
                Try
                    Return CType(Me(Me.tableaJobParts.JobPartWeld2Column), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartWeld2 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobParts.JobPartWeld2Column) = value
            End Set
        End Property

        Public Function IsJobPartWeld2Null() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartWeld2Column)
        End Function

        Public Sub SetJobPartWeld2Null()
            Me(Me.tableaJobParts.JobPartWeld2Column) = System.Convert.DBNull
        End Sub

        Public Property JobPartWeld3() As Long
            Get
                Try
                    Return CType(Me(Me.tableaJobParts.JobPartWeld3Column), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartWeld3 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobParts.JobPartWeld3Column) = value
            End Set
        End Property

        Public Function IsJobPartWeld3Null() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartWeld3Column)
        End Function

        Public Sub SetJobPartWeld3Null()
            Me(Me.tableaJobParts.JobPartWeld3Column) = System.Convert.DBNull
        End Sub

        Public Property JobPartWeld4() As Long
            Get
                Try
                    Return CType(Me(Me.tableaJobParts.JobPartWeld4Column), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartWeld4 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobParts.JobPartWeld4Column) = value
            End Set
        End Property

        Public Function IsJobPartWeld4Null() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartWeld4Column)
        End Function

        Public Sub SetJobPartWeld4Null()
            Me(Me.tableaJobParts.JobPartWeld4Column) = System.Convert.DBNull
        End Sub

        Public Property JobPartWeld5() As Long
            Get
                Try
                    Return CType(Me(Me.tableaJobParts.JobPartWeld5Column), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartWeld5 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobParts.JobPartWeld5Column) = value
            End Set
        End Property

        Public Function IsJobPartWeld5Null() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartWeld5Column)
        End Function

        Public Sub SetJobPartWeld5Null()
            Me(Me.tableaJobParts.JobPartWeld5Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String property over the heat-certificate column, with the same DBNull handling and
        ''' 250-character cap.
        ''' </summary>
        Public Property JobPartHeatCertificate() As String
            Get
                Try
                    Return CStr(Me(Me.tableaJobParts.JobPartHeatCertificateColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartHeatCertificate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobParts.JobPartHeatCertificateColumn) = value
            End Set
        End Property

        Public Function IsJobPartHeatCertificateNull() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartHeatCertificateColumn)
        End Function

        Public Sub SetJobPartHeatCertificateNull()
            Me(Me.tableaJobParts.JobPartHeatCertificateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String property over the batch-number column, with the same DBNull handling and
        ''' 250-character cap.
        ''' </summary>
        Public Property JobPartBatchNumber() As String
            Get
                Try
                    Return CStr(Me(Me.tableaJobParts.JobPartBatchNumberColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobPartBatchNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobParts.JobPartBatchNumberColumn) = value
            End Set
        End Property

        Public Function IsJobPartBatchNumberNull() As Boolean
            Return Me.IsNull(Me.tableaJobParts.JobPartBatchNumberColumn)
        End Function

        Public Sub SetJobPartBatchNumberNull()
            Me(Me.tableaJobParts.JobPartBatchNumberColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event data for the four typed row events. It carries the row already cast to aJobPartsRow
    ''' together with the base event's DataRowAction.
    ''' </summary>
    Public Class aJobPartsRowChangeEvent
        Inherits EventArgs

        Private eventRow As aJobPartsRow

        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores both values unchanged; neither is checked for Nothing.
        ''' </summary>
        Public Sub New(ByVal row As aJobPartsRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aJobPartsRow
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
    ''' Handler type shared by all four typed row events on aJobPartsDataTable.
    ''' </summary>
    Public Delegate Sub aJobPartsRowChangeEventHandler(ByVal sender As Object, ByVal e As aJobPartsRowChangeEvent)
End Class
