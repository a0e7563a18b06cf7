' Holds quote material lines in memory as a strongly typed DataSet with a single table. Each row
' carries a part, a unit quantity, unit and total costs, per-unit and total areas, a selection
' flag, notes, a markup and a job section, keyed by an auto-numbered ID. The dataset builds its
' table in its constructor, and the table's InitClass defines the columns and primary key.
' Whenever tables are cloned, deserialized, read from XML or removed, InitVars rebinds the cached
' table and column fields to the live objects. Typed rows read and write values through those
' cached columns, and the table re-raises each row change as a typed event.
Option Strict Off
Option Explicit On

''' <summary>
''' Serializable so the dataset can travel through binary or XML serialization; both paths end in
''' the protected constructor that takes SerializationInfo, which rebuilds the schema before loading
''' data.
''' </summary>
<System.Serializable()> _
Public Class aQuoteMaterialsDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the typed table inside Tables. Only InitClassBase and InitVars assign
    ''' it, so after any change to Tables it must be refreshed through InitVars, or the
    ''' aQuoteMaterials property hands out a table no longer in this dataset.
    ''' </summary>
    Private tableaQuoteMaterials As aQuoteMaterialsDataTable

    ''' <summary>
    ''' Backs the overridden SchemaSerializationMode property. Starting at IncludeSchema means the
    ''' schema is written together with the data unless a caller switches it.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility tells the designer to persist the table's contents rather than a new
    ''' table reference; the table object itself is created by the constructor.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aQuoteMaterials() As aQuoteMaterialsDataTable
        Get
            ' Returns the cached field, not a lookup in Tables, so it is Nothing after the table
            ' has been removed and SchemaChanged has run InitVars.
            Return Me.tableaQuoteMaterials
        End Get
    End Property

    ''' <summary>
    ''' Builds an empty dataset: the schema is created inside BeginInit/EndInit so constraint checks
    ''' and events are deferred until the table and its columns are complete.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        ' InitClass runs before the handlers are attached, so the initial Tables.Add in
        ' InitClassBase does not reach SchemaChanged.
        Me.InitClass()
        ' One handler is shared by both the table and the relation collections; it reacts only to
        ' removals.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Overrides the base property so the chosen mode is stored per instance; the base class reads
    ''' this property when it writes the dataset out.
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
    ''' Shadows the base collection only to hide it from designer serialization; it returns the same
    ''' collection object as MyBase.Tables.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as Tables: the designer must not write relations out separately because the
    ''' constructor rebuilds the schema.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(True) matches the base default, so the designer persists this property only
    ''' when it has been turned off.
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
    ''' The base class calls this when it needs the schema of a derived dataset rebuilt. Only
    ''' InitClassBase runs here, so the name, namespace and table are recreated but the
    ''' dataset-level extended properties added by InitClass are not.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' MyBase.Clone copies the schema into a new instance of this type; the copy's cached table and
    ''' column fields must then be rebound by InitVars, otherwise they would be Nothing or point at
    ''' tables that are not in the clone.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As aQuoteMaterialsDataSet = CType(MyBase.Clone, aQuoteMaterialsDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing the Tables collection; the constructor
    ''' recreates it.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing the Relations collection.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing the aQuoteMaterials property value.
    ''' </summary>
    Private Function ShouldSerializeaQuoteMaterials() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads the dataset from XML. DetermineSchemaSerializationMode inspects the reader: with
    ''' IncludeSchema the schema in the stream replaces the current one; otherwise the existing
    ''' schema is kept and only data is read into it.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = _
            System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the current tables and relations so the table read from the stream
            ' replaces the one the constructor built; the removal fires SchemaChanged, which
            ' clears the cached table field until InitVars runs again below.
            Me.Reset()
            ' The stream is first loaded into a plain DataSet so its schema and data can be
            ' inspected before anything is copied into this typed dataset.
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            ' A typed table is created only when the stream contains a table named
            ' aQuoteMaterials; if it does not, this dataset ends with no such table and the
            ' aQuoteMaterials property returns Nothing.
            If (Not (ds.Tables("aQuoteMaterials")) Is Nothing) Then
                ' The table copy constructor takes over only table-level settings such as name,
                ' prefix and capacity; the columns and rows arrive in the Merge call below.
                Me.Tables.Add(New aQuoteMaterialsDataTable(ds.Tables("aQuoteMaterials")))
            End If
            ' Dataset-level settings are copied one by one because Merge brings tables and rows
            ' but not these properties.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' Assigned before Merge, so the incoming data is checked against constraints exactly
            ' as the source dataset required.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False and MissingSchemaAction.Add: columns the typed table lacks are
            ' added from the source, and incoming values overwrite current ones.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Runs after Merge because only then does the typed table hold the columns that its
            ' cached column fields must point to.
            Me.InitVars()
        Else
            ' ExcludeSchema path: the dataset's own extended properties are saved because ReadXml
            ' can replace them with properties carried in the stream.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            ' Saved entries are restored only for keys the stream did not supply, so on a
            ' duplicate key the stream's value wins. For example, if the stream brings ObjectName
            ' but not DataAdapterName, ObjectName keeps the stream's value and DataAdapterName
            ' gets back the saved one.
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' Rebinds cached fields in case ReadXml changed the tables or columns.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces the dataset's XSD as an XmlSchema object by writing it into a memory stream and
    ''' parsing it back.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The writer leaves the stream positioned at its end; rewinding to 0 lets XmlSchema.Read
        ' see the whole document instead of an empty input.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Convenience overload that also rebinds the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Refreshes the cached table field from Tables; initTable decides whether the table's own
    ''' column fields are rebound too. The binary deserialization path passes False because the
    ''' table's own deserialization constructor has already called its InitVars.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' Tables looks the table up by name and yields Nothing when absent; CType then fails with
        ' InvalidCastException if a table of that name exists but is a plain DataTable rather than
        ' the typed one.
        Me.tableaQuoteMaterials = CType(Me.Tables("aQuoteMaterials"), aQuoteMaterialsDataTable)
        If (initTable = True) Then
            ' Guards the case where the table is missing, such as after removal or an XML stream
            ' without this table.
            If (Not (Me.tableaQuoteMaterials) Is Nothing) Then
                Me.tableaQuoteMaterials.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handler for changes to Tables and Relations. Only removals trigger a rebind; code paths that
    ''' add tables call InitVars themselves after adding.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Supplies an XML schema type for the dataset: it builds a full instance only to obtain its
    ''' schema, adds that schema to the caller's set and returns a complex type whose content is a
    ''' single xs:any element from the dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As aQuoteMaterialsDataSet = New aQuoteMaterialsDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        ' Adding the complete schema to the set is what lets the open xs:any below be resolved
        ' against the real table and column definitions.
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        ' Ties the wildcard to the namespace set in InitClassBase, so only elements from this
        ' dataset's schema match.
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Deserialization constructor. The base is told not to construct the schema itself, so this
    ''' code chooses between the binary and XML formats and rebuilds the schema before data is
    ''' loaded.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' Binary format: the base constructor has already restored tables and data, so only the
        ' cached fields are rebound and the schema-change handlers attached.
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' False skips the table-level rebind because the typed table's deserialization
            ' constructor already ran its own InitVars.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
        Else
            ' In the XML format the schema travels as a string entry named XmlSchema, separate
            ' from the data.
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
            ' With IncludeSchema the schema is parsed into a scratch DataSet first, mirroring
            ' ReadXmlSerializable, so a typed table can be created from it.
            If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
                Dim ds As System.Data.DataSet = New System.Data.DataSet()
                Dim schemaReader As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema))
                ' Prohibit makes the reader raise an XmlException on any DOCTYPE in the schema
                ' string instead of processing it.
                schemaReader.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                ds.ReadXmlSchema(schemaReader)
                ' A typed table is added only when the schema defines aQuoteMaterials; the copy
                ' constructor copies table settings and Merge adds the columns.
                If (Not (ds.Tables("aQuoteMaterials")) Is Nothing) Then
                    Me.Tables.Add(New aQuoteMaterialsDataTable(ds.Tables("aQuoteMaterials")))
                End If
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                ' Merging the schema-only dataset brings the columns and constraints into this
                ' dataset; no rows exist yet at this point.
                Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
                ' Rebinds after the merge so column fields are set before GetSerializationData
                ' loads rows.
                Me.InitVars()
            Else
                ' ExcludeSchema: the schema string is read straight into this dataset, again with
                ' DTD processing prohibited.
                Dim schemaReader As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema))
                schemaReader.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                Me.ReadXmlSchema(schemaReader)
            End If
            ' Loads the rows from the serialization info; it must follow the schema steps, since
            ' rows need their columns to exist.
            Me.GetSerializationData(info, context)
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            ' MyBase.Tables and Me.Tables return the same collection, so the handler covers the
            ' same table set as in the other constructors.
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        End If
    End Sub

    ''' <summary>
    ''' Creates the schema and then records dataset-level metadata as extended properties; DataSet
    ''' writes these into the XSD as msprop attributes, so they travel with the schema.
    ''' ExtendedProperties.Add throws on a duplicate key, so this must run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        ' These entries are plain string metadata stored on the dataset; the code shown here never
        ' reads them back.
        Me.ExtendedProperties.Add("DataAdapterName", "aQuoteMaterialsDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2119")
        Me.ExtendedProperties.Add("DataSetName", "aQuoteMaterialsDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaQuoteMaterialsDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "aQuoteMaterials")
        Me.ExtendedProperties.Add("ObjectDescription", "aQuoteMaterials")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        Me.ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Sets the dataset name and XML namespace, creates the typed table and adds it. The namespace
    ''' set here is what GetTypedDataSetSchema and the table's schema method copy into their
    ''' wildcard and fixed attribute.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "aQuoteMaterialsDataSet"
        Me.Namespace = "http://www.tempuri.org/aQuoteMaterials"
        Me.tableaQuoteMaterials = New aQuoteMaterialsDataTable()
        ' Adding the table to Tables is what attaches it to this dataset; the cached field alone
        ' would leave it detached.
        Me.Tables.Add(Me.tableaQuoteMaterials)
    End Sub

    ''' <summary>
    ''' Signature for the four typed row events raised by the table; handlers receive the typed row
    ''' instead of a plain DataRow.
    ''' </summary>
    Public Delegate Sub aQuoteMaterialsRowChangeEventHandler(ByVal sender As Object, ByVal e As aQuoteMaterialsRowChangeEvent)

    ''' <summary>
    ''' Typed table of quote material rows. It creates typed rows, caches its eleven column objects
    ''' in fields, and wraps each base row event in a typed event.
    ''' </summary>
    <System.Serializable()> _
    Public Class aQuoteMaterialsDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column objects. InitClass fills them when the table builds its own schema;
        ''' InitVars refills them by name when columns come from cloning, merging or
        ''' deserialization.
        ''' </summary>
        Private columnQuoteMaterialID As System.Data.DataColumn
        Private columnPartID As System.Data.DataColumn
        Private columnQuoteMaterialUnit As System.Data.DataColumn
        Private columnQuoteMaterialUnitCost As System.Data.DataColumn
        Private columnQuoteMaterialTotalCost As System.Data.DataColumn
        Private columnQuoteMaterialSqm As System.Data.DataColumn
        Private columnQuoteMaterialTotalSqm As System.Data.DataColumn
        Private columnQuoteMaterialIsSelected As System.Data.DataColumn
        Private columnQuoteMaterialNotes As System.Data.DataColumn
        Private columnQuoteMaterialMarkup As System.Data.DataColumn
        Private columnJobSectionID As System.Data.DataColumn

        ''' <summary>
        ''' Builds a complete table with its own columns. TableName is set first so the table is
        ''' named before the schema is created inside BeginInit/EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aQuoteMaterials"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copy constructor used when a schema is read from XML: it takes table-level settings only
        ''' and creates no columns; callers then merge the columns and rows in. It reads
        ''' table.DataSet, so the source table must belong to a dataset.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New(table.TableName)
            ' CaseSensitive, Locale and Namespace are copied only when they differ from the
            ' source's dataset; otherwise the new table keeps inheriting them from the dataset it
            ' joins.
            If (table.CaseSensitive _
                        <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name, so two separate CultureInfo objects for the
            ' same culture count as equal and nothing is copied.
            If (table.Locale.ToString() _
                        <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace _
                        <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Browsable(False) hides the row count from property grids; the value is the live
        ''' Rows.Count.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes rows by position and casts to the typed row. A bad index raises the row
        ''' collection's out-of-range error.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aQuoteMaterialsRow
            Get
                Return CType(Me.Rows(index), aQuoteMaterialsRow)
            End Get
        End Property

        ''' <summary>
        ''' Raised after a row has been changed, from OnRowChanged.
        ''' </summary>
        Public Event aQuoteMaterialsRowChanged As aQuoteMaterialsRowChangeEventHandler

        ''' <summary>
        ''' Raised before a row change is committed, from OnRowChanging.
        ''' </summary>
        Public Event aQuoteMaterialsRowChanging As aQuoteMaterialsRowChangeEventHandler

        ''' <summary>
        ''' Raised after a row has been deleted, from OnRowDeleted.
        ''' </summary>
        Public Event aQuoteMaterialsRowDeleted As aQuoteMaterialsRowChangeEventHandler

        ''' <summary>
        ''' Raised before a row is deleted, from OnRowDeleting.
        ''' </summary>
        Public Event aQuoteMaterialsRowDeleting As aQuoteMaterialsRowChangeEventHandler

        ''' <summary>
        ''' Enumerates the same row objects as Rows; every row is an aQuoteMaterialsRow because
        ''' NewRowFromBuilder creates only that type, so loop variables can be typed.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The base clone copies the schema only; InitVars then points the clone's column fields at
        ''' the clone's own columns rather than leaving them Nothing.
        ''' </summary>
        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As aQuoteMaterialsDataTable = CType(MyBase.Clone, aQuoteMaterialsDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Adds an existing typed row; the row must have been created by this table through
        ''' NewaQuoteMaterialsRow, since the row collection rejects rows belonging to another table.
        ''' </summary>
        Public Sub AddaQuoteMaterialsRow(ByVal row As aQuoteMaterialsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, which is why the cast always succeeds. The row is
        ''' detached until it is added to Rows.
        ''' </summary>
        Public Function NewaQuoteMaterialsRow() As aQuoteMaterialsRow
            Return CType(Me.NewRow, aQuoteMaterialsRow)
        End Function

        ''' <summary>
        ''' Factory the base table calls for every new row, so all rows in this table are typed
        ''' rows.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New aQuoteMaterialsRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row type to use when it creates arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aQuoteMaterialsRow)
        End Function

        ''' <summary>
        ''' Rows.Remove takes the row out of the table entirely rather than marking it Deleted, so
        ''' no pending delete is left for a later update.
        ''' </summary>
        Public Sub RemoveaQuoteMaterialsRow(ByVal row As aQuoteMaterialsRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for XML schema consumers: a sequence of any number of XSD elements,
        ''' then exactly one diffgram element, with fixed attributes for the dataset namespace and
        ''' the table type name. It builds a full dataset only to add the dataset schema to the
        ''' caller's set.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As aQuoteMaterialsDataSet = New aQuoteMaterialsDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue in MaxOccurs is how XmlSchemaAny expresses an unbounded count.
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates matched elements when their schema is known and accepts
            ' them otherwise.
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' MinOccurs 1 with no MaxOccurs set requires exactly one diffgram element.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            ' A fixed value means the namespace attribute, if present, must equal the dataset's
            ' namespace.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aQuoteMaterialsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' Deserialization constructor: the base restores the columns and rows, and InitVars then
        ''' binds the cached column fields to them, since InitClass is not run on this path.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Column accessors return the cached fields; they are Nothing until InitClass or InitVars
        ''' has run, and the typed row properties depend on them.
        ''' </summary>
        Public ReadOnly Property QuoteMaterialIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialID
            End Get
        End Property

        Public ReadOnly Property PartIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPartID
            End Get
        End Property

        Public ReadOnly Property QuoteMaterialUnitColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialUnit
            End Get
        End Property

        Public ReadOnly Property QuoteMaterialUnitCostColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialUnitCost
            End Get
        End Property

        Public ReadOnly Property QuoteMaterialTotalCostColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialTotalCost
            End Get
        End Property

        Public ReadOnly Property QuoteMaterialSqmColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialSqm
            End Get
        End Property

        Public ReadOnly Property QuoteMaterialTotalSqmColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialTotalSqm
            End Get
        End Property

        Public ReadOnly Property QuoteMaterialIsSelectedColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialIsSelected
            End Get
        End Property

        Public ReadOnly Property QuoteMaterialNotesColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialNotes
            End Get
        End Property

        Public ReadOnly Property QuoteMaterialMarkupColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteMaterialMarkup
            End Get
        End Property

        Public ReadOnly Property JobSectionIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobSectionID
            End Get
        End Property

        ''' <summary>
        ''' Builds, fills and adds a row in one call. Every column except QuoteMaterialID is set
        ''' from the arguments, and the ID comes from auto-increment: in a fresh table the first row
        ''' gets -1, the next -2, and so on.
        ''' </summary>
        Public Function AddaQuoteMaterialsRow(ByVal partID As Long, ByVal quoteMaterialUnit As Decimal, ByVal quoteMaterialUnitCost As Decimal, ByVal quoteMaterialTotalCost As Decimal, ByVal quoteMaterialSqm As Decimal, ByVal quoteMaterialTotalSqm As Decimal, ByVal quoteMaterialIsSelected As Boolean, ByVal quoteMaterialNotes As String, ByVal quoteMaterialMarkup As Decimal, ByVal jobSectionID As Long) As aQuoteMaterialsRow
            Dim rowaQuoteMaterialsRow As aQuoteMaterialsRow = CType(Me.NewRow, aQuoteMaterialsRow)
            ' Values are assigned by column name, so a renamed column would fail here at run time
            ' rather than at compile time.
            rowaQuoteMaterialsRow("PartID") = partID
            rowaQuoteMaterialsRow("QuoteMaterialUnit") = quoteMaterialUnit
            rowaQuoteMaterialsRow("QuoteMaterialUnitCost") = quoteMaterialUnitCost
            rowaQuoteMaterialsRow("QuoteMaterialTotalCost") = quoteMaterialTotalCost
            rowaQuoteMaterialsRow("QuoteMaterialSqm") = quoteMaterialSqm
            rowaQuoteMaterialsRow("QuoteMaterialTotalSqm") = quoteMaterialTotalSqm
            rowaQuoteMaterialsRow("QuoteMaterialIsSelected") = quoteMaterialIsSelected
            rowaQuoteMaterialsRow("QuoteMaterialNotes") = quoteMaterialNotes
            rowaQuoteMaterialsRow("QuoteMaterialMarkup") = quoteMaterialMarkup
            rowaQuoteMaterialsRow("JobSectionID") = jobSectionID
            ' The row is added only after all non-null columns are set, so the null checks on add
            ' see real values.
            Me.Rows.Add(rowaQuoteMaterialsRow)
            Return rowaQuoteMaterialsRow
        End Function

        ''' <summary>
        ''' Looks up by the primary key set in InitClass; Rows.Find returns Nothing when no row has
        ''' that ID, which the cast passes through unchanged.
        ''' </summary>
        Public Function FindByQuoteMaterialID(ByVal quoteMaterialID As Long) As aQuoteMaterialsRow
            Return CType(Me.Rows.Find(New Object() {quoteMaterialID}), aQuoteMaterialsRow)
        End Function

        ''' <summary>
        ''' Rebinds each cached column field by name. The column collection returns Nothing for an
        ''' unknown name, so a missing column leaves its field Nothing without raising an error
        ''' here.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnQuoteMaterialID = MyBase.Columns("QuoteMaterialID")
            Me.columnPartID = MyBase.Columns("PartID")
            Me.columnQuoteMaterialUnit = MyBase.Columns("QuoteMaterialUnit")
            Me.columnQuoteMaterialUnitCost = MyBase.Columns("QuoteMaterialUnitCost")
            Me.columnQuoteMaterialTotalCost = MyBase.Columns("QuoteMaterialTotalCost")
            Me.columnQuoteMaterialSqm = MyBase.Columns("QuoteMaterialSqm")
            Me.columnQuoteMaterialTotalSqm = MyBase.Columns("QuoteMaterialTotalSqm")
            Me.columnQuoteMaterialIsSelected = MyBase.Columns("QuoteMaterialIsSelected")
            Me.columnQuoteMaterialNotes = MyBase.Columns("QuoteMaterialNotes")
            Me.columnQuoteMaterialMarkup = MyBase.Columns("QuoteMaterialMarkup")
            Me.columnJobSectionID = MyBase.Columns("JobSectionID")
        End Sub

        ''' <summary>
        ''' Defines the eleven columns in order, then the primary key and table metadata.
        ''' Columns.Add and ExtendedProperties.Add reject duplicate names and keys, so this may run
        ''' only once per table, as the parameterless constructor does.
        ''' </summary>
        Public Sub InitClass()
            ' Int64 key column that must be non-null and unique.
            Me.columnQuoteMaterialID = New System.Data.DataColumn("QuoteMaterialID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialID.AllowDBNull = False
            Me.columnQuoteMaterialID.Caption = "Quote Material ID"
            Me.columnQuoteMaterialID.Unique = True
            ' Seed -1 and step -1 make generated IDs run -1, -2, -3, so locally created rows get
            ' negative keys.
            Me.columnQuoteMaterialID.AutoIncrement = True
            Me.columnQuoteMaterialID.AutoIncrementSeed = -1
            Me.columnQuoteMaterialID.AutoIncrementStep = -1
            ' Column metadata kept as string extended properties; nothing in this code reads them,
            ' but DataSet writes them into the schema.
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("IsKey", "true")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Description", "Quote Material ID")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Length", "12")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialID.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialID")
            ' Adding the column attaches it to the table; the field alone would not make it part
            ' of the schema.
            MyBase.Columns.Add(Me.columnQuoteMaterialID)
            ' PartID is an Int64 that may not be null.
            Me.columnPartID = New System.Data.DataColumn("PartID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPartID.AllowDBNull = False
            Me.columnPartID.Caption = "Part ID"
            ' The default is DBNull while nulls are disallowed, so a new row has no usable value
            ' here and the caller must assign one before the row is added.
            Me.columnPartID.DefaultValue = System.Convert.DBNull
            Me.columnPartID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPartID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPartID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPartID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPartID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPartID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPartID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnPartID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPartID.ExtendedProperties.Add("Description", "Part ID")
            Me.columnPartID.ExtendedProperties.Add("Length", "12")
            Me.columnPartID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPartID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPartID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPartID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPartID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPartID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPartID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPartID.ExtendedProperties.Add("Deklarit.InternalName", "PartID")
            MyBase.Columns.Add(Me.columnPartID)
            ' QuoteMaterialUnit is a Decimal quantity that, like the other value columns, starts
            ' as DBNull and must be filled in.
            Me.columnQuoteMaterialUnit = New System.Data.DataColumn("QuoteMaterialUnit", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialUnit.AllowDBNull = False
            Me.columnQuoteMaterialUnit.Caption = "Quote Material Unit"
            Me.columnQuoteMaterialUnit.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Description", "Quote Material Unit")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Length", "10")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("DomainType", "DoubleType")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialUnit.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialUnit")
            MyBase.Columns.Add(Me.columnQuoteMaterialUnit)
            ' QuoteMaterialUnitCost is a Decimal, non-null, defaulting to DBNull.
            Me.columnQuoteMaterialUnitCost = New System.Data.DataColumn("QuoteMaterialUnitCost", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialUnitCost.AllowDBNull = False
            Me.columnQuoteMaterialUnitCost.Caption = "Quote Material Unit Cost"
            Me.columnQuoteMaterialUnitCost.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Description", "Quote Material Unit Cost")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Length", "10")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialUnitCost.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialUnitCost")
            MyBase.Columns.Add(Me.columnQuoteMaterialUnitCost)
            ' QuoteMaterialTotalCost is stored as given; nothing in the table derives it from the
            ' unit cost and quantity.
            Me.columnQuoteMaterialTotalCost = New System.Data.DataColumn("QuoteMaterialTotalCost", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialTotalCost.AllowDBNull = False
            Me.columnQuoteMaterialTotalCost.Caption = "Quote Material Total Cost"
            Me.columnQuoteMaterialTotalCost.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Description", "Quote Material Total Cost")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Length", "10")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialTotalCost.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialTotalCost")
            MyBase.Columns.Add(Me.columnQuoteMaterialTotalCost)
            ' QuoteMaterialSqm is a Decimal area value, non-null, defaulting to DBNull.
            Me.columnQuoteMaterialSqm = New System.Data.DataColumn("QuoteMaterialSqm", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialSqm.AllowDBNull = False
            Me.columnQuoteMaterialSqm.Caption = "Quote Material Sqm"
            Me.columnQuoteMaterialSqm.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Description", "Quote Material Sqm")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Length", "10")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("DomainType", "DoubleType")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialSqm.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialSqm")
            MyBase.Columns.Add(Me.columnQuoteMaterialSqm)
            ' QuoteMaterialTotalSqm is stored independently; no expression links it to
            ' QuoteMaterialSqm.
            Me.columnQuoteMaterialTotalSqm = New System.Data.DataColumn("QuoteMaterialTotalSqm", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialTotalSqm.AllowDBNull = False
            Me.columnQuoteMaterialTotalSqm.Caption = "Quote Material Total Sqm"
            Me.columnQuoteMaterialTotalSqm.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Description", "Quote Material Total Sqm")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Length", "10")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("DomainType", "DoubleType")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialTotalSqm.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialTotalSqm")
            MyBase.Columns.Add(Me.columnQuoteMaterialTotalSqm)
            ' QuoteMaterialIsSelected is a Boolean with no False default, so it too must be set
            ' explicitly on each new row.
            Me.columnQuoteMaterialIsSelected = New System.Data.DataColumn("QuoteMaterialIsSelected", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialIsSelected.AllowDBNull = False
            Me.columnQuoteMaterialIsSelected.Caption = "Quote Material Is Selected"
            Me.columnQuoteMaterialIsSelected.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Description", "Quote Material Is Selected")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Length", "1")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialIsSelected.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialIsSelected")
            MyBase.Columns.Add(Me.columnQuoteMaterialIsSelected)
            ' QuoteMaterialNotes is a non-null string column.
            Me.columnQuoteMaterialNotes = New System.Data.DataColumn("QuoteMaterialNotes", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialNotes.AllowDBNull = False
            Me.columnQuoteMaterialNotes.Caption = "Quote Material Notes"
            ' MaxLength 250 makes the table reject any notes value longer than 250 characters when
            ' it is assigned.
            Me.columnQuoteMaterialNotes.MaxLength = 250
            Me.columnQuoteMaterialNotes.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Description", "Quote Material Notes")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialNotes.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialNotes")
            MyBase.Columns.Add(Me.columnQuoteMaterialNotes)
            ' QuoteMaterialMarkup is a Decimal, non-null, defaulting to DBNull; no calculation
            ' here applies it to the costs.
            Me.columnQuoteMaterialMarkup = New System.Data.DataColumn("QuoteMaterialMarkup", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteMaterialMarkup.AllowDBNull = False
            Me.columnQuoteMaterialMarkup.Caption = "Quote Material Markup"
            Me.columnQuoteMaterialMarkup.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Description", "Quote Material Markup")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Length", "10")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("DomainType", "DoubleType")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMaterialMarkup.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMaterialMarkup")
            MyBase.Columns.Add(Me.columnQuoteMaterialMarkup)
            ' JobSectionID is an Int64, non-null; no relation to another table is declared in this
            ' dataset.
            Me.columnJobSectionID = New System.Data.DataColumn("JobSectionID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobSectionID.AllowDBNull = False
            Me.columnJobSectionID.Caption = "Job Section ID"
            Me.columnJobSectionID.DefaultValue = System.Convert.DBNull
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobSectionID.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobSectionID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnJobSectionID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobSectionID.ExtendedProperties.Add("Description", "Job Section ID")
            Me.columnJobSectionID.ExtendedProperties.Add("Length", "12")
            Me.columnJobSectionID.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobSectionID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobSectionID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnJobSectionID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobSectionID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.InternalName", "JobSectionID")
            MyBase.Columns.Add(Me.columnJobSectionID)
            ' Making QuoteMaterialID the primary key is what enables FindByQuoteMaterialID; it
            ' also re-enforces the uniqueness already set on the column.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnQuoteMaterialID}
            ' Table-level metadata strings, written into the schema with the table; nothing shown
            ' here reads them.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "aQuoteMaterials")
            Me.ExtendedProperties.Add("Description", "aQuoteMaterials")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base call comes first, so handlers of the untyped RowChanged event run before the
        ''' typed aQuoteMaterialsRowChanged handlers; the cast cannot fail because every row is
        ''' typed.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aQuoteMaterialsRowChanged(Me, New aQuoteMaterialsRowChangeEvent(CType(e.Row, aQuoteMaterialsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Same order for the pre-change event; an exception from either handler escapes to the
        ''' code that changed the row.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aQuoteMaterialsRowChanging(Me, New aQuoteMaterialsRowChangeEvent(CType(e.Row, aQuoteMaterialsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Wraps the deleted notification in the typed event after the base notification.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aQuoteMaterialsRowDeleted(Me, New aQuoteMaterialsRowChangeEvent(CType(e.Row, aQuoteMaterialsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Wraps the pre-delete notification; handlers run before the row is marked deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aQuoteMaterialsRowDeleting(Me, New aQuoteMaterialsRowChangeEvent(CType(e.Row, aQuoteMaterialsRow), e.Action))
        End Sub

    End Class


    ''' <summary>
    ''' Typed row exposing each column as a property, plus null test and null set helpers for the
    ''' value columns.
    ''' </summary>
    Public Class aQuoteMaterialsRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Owning typed table, captured once at construction so every property can reach the cached
        ''' columns without a lookup.
        ''' </summary>
        Private tableaQuoteMaterials As aQuoteMaterialsDataTable

        ''' <summary>
        ''' Friend so rows come only from the table's NewRowFromBuilder; Me.Table is already set by
        ''' the builder, so the cast gives the owning typed table.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableaQuoteMaterials = CType(Me.Table, aQuoteMaterialsDataTable)
        End Sub

        ''' <summary>
        ''' Unlike the other getters this one has no Try block, so a DBNull key surfaces as the
        ''' cast's own InvalidCastException rather than a StrongTypingException.
        ''' </summary>
        Public Property QuoteMaterialID() As Long
            Get
                Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuoteMaterials.QuoteMaterialIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers test the key before reading it, since the getter cannot return DBNull as a
        ''' Long.
        ''' </summary>
        Public Function IsQuoteMaterialIDNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialIDColumn)
        End Function

        ''' <summary>
        ''' Reading a DBNull value makes the cast throw InvalidCastException, which is rethrown as
        ''' StrongTypingException with the original as inner exception; call IsPartIDNull first to
        ''' avoid it.
        ''' </summary>
        Public Property PartID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.PartIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value PartID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuoteMaterials.PartIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True while the value is DBNull, as it is on a freshly created row before assignment.
        ''' </summary>
        Public Function IsPartIDNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.PartIDColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull into the column, which the column's non-null rule does not accept once the
        ''' row is in the table.
        ''' </summary>
        Public Sub SetPartIDNull()
            Me(Me.tableaQuoteMaterials.PartIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same wrap-on-cast-failure pattern as PartID, for the Decimal unit quantity.
        ''' </summary>
        Public Property QuoteMaterialUnit() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialUnitColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value QuoteMaterialUnit because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuoteMaterials.QuoteMaterialUnitColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Test this before reading QuoteMaterialUnit on rows that may not be filled in yet.
        ''' </summary>
        Public Function IsQuoteMaterialUnitNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialUnitColumn)
        End Function

        Public Sub SetQuoteMaterialUnitNull()
            Me(Me.tableaQuoteMaterials.QuoteMaterialUnitColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Unit cost getter and setter; a DBNull value surfaces as StrongTypingException.
        ''' </summary>
        Public Property QuoteMaterialUnitCost() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialUnitCostColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value QuoteMaterialUnitCost because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuoteMaterials.QuoteMaterialUnitCostColumn) = value
            End Set
        End Property

        Public Function IsQuoteMaterialUnitCostNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialUnitCostColumn)
        End Function

        Public Sub SetQuoteMaterialUnitCostNull()
            Me(Me.tableaQuoteMaterials.QuoteMaterialUnitCostColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Total cost is read back exactly as stored; no computation happens on get or set.
        ''' </summary>
        Public Property QuoteMaterialTotalCost() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialTotalCostColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value QuoteMaterialTotalCost because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuoteMaterials.QuoteMaterialTotalCostColumn) = value
            End Set
        End Property

        Public Function IsQuoteMaterialTotalCostNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialTotalCostColumn)
        End Function

        Public Sub SetQuoteMaterialTotalCostNull()
            Me(Me.tableaQuoteMaterials.QuoteMaterialTotalCostColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Area per unit as a Decimal; DBNull surfaces as StrongTypingException.
        ''' </summary>
        Public Property QuoteMaterialSqm() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialSqmColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value QuoteMaterialSqm because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuoteMaterials.QuoteMaterialSqmColumn) = value
            End Set
        End Property

        Public Function IsQuoteMaterialSqmNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialSqmColumn)
        End Function

        Public Sub SetQuoteMaterialSqmNull()
            Me(Me.tableaQuoteMaterials.QuoteMaterialSqmColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Total area read back as stored, with the same DBNull handling.
        ''' </summary>
        Public Property QuoteMaterialTotalSqm() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialTotalSqmColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value QuoteMaterialTotalSqm because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuoteMaterials.QuoteMaterialTotalSqmColumn) = value
            End Set
        End Property

        Public Function IsQuoteMaterialTotalSqmNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialTotalSqmColumn)
        End Function

        Public Sub SetQuoteMaterialTotalSqmNull()
            Me(Me.tableaQuoteMaterials.QuoteMaterialTotalSqmColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A DBNull flag cannot become a Boolean, so the cast failure is wrapped like the other
        ''' columns.
        ''' </summary>
        Public Property QuoteMaterialIsSelected() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialIsSelectedColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value QuoteMaterialIsSelected because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableaQuoteMaterials.QuoteMaterialIsSelectedColumn) = value
            End Set
        End Property

        Public Function IsQuoteMaterialIsSelectedNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialIsSelectedColumn)
        End Function

        Public Sub SetQuoteMaterialIsSelectedNull()
            Me(Me.tableaQuoteMaterials.QuoteMaterialIsSelectedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A DBNull notes value also fails the cast to String and is wrapped the same way; the
        ''' setter passes the string to the column, where the 250-character limit applies.
        ''' </summary>
        Public Property QuoteMaterialNotes() As String
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialNotesColumn), String)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value QuoteMaterialNotes because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaQuoteMaterials.QuoteMaterialNotesColumn) = value
            End Set
        End Property

        Public Function IsQuoteMaterialNotesNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialNotesColumn)
        End Function

        Public Sub SetQuoteMaterialNotesNull()
            Me(Me.tableaQuoteMaterials.QuoteMaterialNotesColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Markup is read and written as stored; nothing here applies it to the costs.
        ''' </summary>
        Public Property QuoteMaterialMarkup() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.QuoteMaterialMarkupColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value QuoteMaterialMarkup because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuoteMaterials.QuoteMaterialMarkupColumn) = value
            End Set
        End Property

        Public Function IsQuoteMaterialMarkupNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.QuoteMaterialMarkupColumn)
        End Function

        Public Sub SetQuoteMaterialMarkupNull()
            Me(Me.tableaQuoteMaterials.QuoteMaterialMarkupColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Job section ID getter and setter, with the same DBNull wrapping as PartID.
        ''' </summary>
        Public Property JobSectionID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaQuoteMaterials.JobSectionIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value JobSectionID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuoteMaterials.JobSectionIDColumn) = value
            End Set
        End Property

        Public Function IsJobSectionIDNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteMaterials.JobSectionIDColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull, which the non-null JobSectionID column does not accept once the row is in
        ''' the table.
        ''' </summary>
        Public Sub SetJobSectionIDNull()
            Me(Me.tableaQuoteMaterials.JobSectionIDColumn) = System.Convert.DBNull
        End Sub

    End Class


    ''' <summary>
    ''' Event arguments pairing the typed row with the DataRowAction that caused the event; both are
    ''' set once in the constructor and exposed read-only.
    ''' </summary>
    Public Class aQuoteMaterialsRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As aQuoteMaterialsRow

        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As aQuoteMaterialsRow, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aQuoteMaterialsRow
            Get
                ' The same row object the table event refers to, not a copy, so changes made
                ' through it affect the table.
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                ' The action reported by the base row event, such as Add, Change or Delete.
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
