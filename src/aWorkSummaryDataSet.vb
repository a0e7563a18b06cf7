''' <summary>
''' Defines a strongly typed ADO.NET DataSet that holds one table, aWorkSummary, and nests the typed
''' table, row, event-argument and delegate types inside it. Each row has a long auto-numbered key,
''' two long IDs and six decimal amounts. The public constructor runs InitClass, which builds the
''' table and its nine columns and attaches string metadata as extended properties. The XML-reading,
''' Clone and schema-removal paths end in InitVars, so the cached table field and the table's column
''' fields point at the objects actually held in the collections. Row accessors read through those
''' cached column fields, so they work only after InitClass or InitVars has set them, and base row
''' events are re-raised as typed events carrying the row.
''' </summary>
<System.Serializable()>  _
Public Class aWorkSummaryDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the typed table, returned by the aWorkSummary property. It is not looked
    ''' up on each read, so InitVars must refresh it whenever the Tables collection changes its
    ''' members; otherwise the property returns a table that is no longer in the set, or Nothing.
    ''' </summary>
    Private tableaWorkSummary As aWorkSummaryDataTable

    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode. It starts as IncludeSchema, so
    ''' unless a caller changes it the schema travels together with serialized data.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets designers serialize the table's contents through this property,
    ''' while the shadowed Tables and Relations below are hidden from them.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property aWorkSummary() As aWorkSummaryDataTable
        Get
            ' Returns the cached field rather than searching Tables, so after the table is removed
            ' and SchemaChanged has rebound the field this returns Nothing.
            Return Me.tableaWorkSummary
        End Get
    End Property

    ''' <summary>
    ''' Builds the set with its single table and its metadata inside BeginInit/EndInit. The schema
    ''' handlers are attached only after InitClass has added the table, and SchemaChanged acts only
    ''' on removals anyway.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One delegate serves both collections, because SchemaChanged treats a table removal and a
        ' relation removal the same way.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Plain get and set over the backing field; the base serialization code reads this value to
    ''' decide whether the schema is written along with the data.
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
    ''' Shadowed only to hide the collection from designer code generation; it returns the base
    ''' collection unchanged, as Relations below does.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(True) tells designers that True is the default, so only a False value gets
    ''' persisted; reads and writes pass straight through to the base property.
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
    ''' Hook the base DataSet calls to rebuild a derived set's schema. It uses InitClassBase, so
    ''' only the set's names and the empty typed table are created, without the set-level extended
    ''' properties InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' MyBase.Clone produces a new instance of this type with the copied schema. InitVars then
    ''' rebinds the clone's cached table field and column fields to the clone's own Tables
    ''' collection, so its typed accessors use the clone's objects.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim aWorkSummaryds As aWorkSummaryDataSet = CType(MyBase.Clone(), aWorkSummaryDataSet)
        aWorkSummaryds.InitVars()
        Return aWorkSummaryds
    End Function

    ''' <summary>
    ''' Returning False here and in ShouldSerializeRelations keeps designers from writing the
    ''' collections out, since the constructor recreates them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Follows the ShouldSerialize naming convention for the aWorkSummary property, so designers
    ''' skip generating code for that property too.
    ''' </summary>
    Private Function ShouldSerializeaWorkSummary() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads the XML form this set writes. When the stream carries its schema, the set is reset and
    ''' rebuilt: an untyped DataSet reads the XML, its aWorkSummary table, if any, is wrapped in a
    ''' fresh typed table, the set-level settings are copied over, and Merge brings in the columns,
    ''' rows and any other tables. Otherwise the XML is read straight onto the existing typed
    ''' schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the table InitClass created, so the typed table added below is the only
            ' one named aWorkSummary; adding a second table of the same name and namespace would
            ' raise DuplicateNameException.
            Me.Reset()
            Dim myds As System.Data.DataSet = New System.Data.DataSet()
            myds.ReadXml(reader)
            If (Not (myds.Tables("aWorkSummary")) Is Nothing) Then
                ' The new typed table has no columns yet; its Friend constructor copies only
                ' table-level settings, and the Merge below adds the columns and rows.
                Me.Tables.Add(New aWorkSummaryDataTable(myds.Tables("aWorkSummary")))
            End If
            Me.DataSetName = myds.DataSetName
            Me.Prefix = myds.Prefix
            Me.Namespace = myds.Namespace
            Me.Locale = myds.Locale
            Me.CaseSensitive = myds.CaseSensitive
            Me.EnforceConstraints = myds.EnforceConstraints
            ' MissingSchemaAction.Add lets Merge create the columns the empty typed table lacks;
            ' with preserveChanges False the incoming values take precedence over any existing
            ' ones.
            Me.Merge(myds, False, System.Data.MissingSchemaAction.Add)
            ' Rebinds the table field and the column fields to what Merge built. If the XML held
            ' no aWorkSummary table, the lookup finds nothing and the field becomes Nothing.
            Me.InitVars()
        Else
            ' The DataSet-level extended properties that InitClass added are restored afterwards
            ' for any key the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            ' Clearing first means a key present both in the XML and in the saved copy keeps the
            ' XML's value.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' ReadXml may add or replace tables, so the cached fields are rebound on this branch
            ' as well.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes the current schema into memory and parses it back as an XmlSchema object, for the two
    ''' schema-export methods in this file.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds after writing; without it the reader would start at the end of the stream and
        ' find no schema to read.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that rebinds the table field and also the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks the table up by name and casts it. A missing table yields Nothing, which the cast
    ''' passes through; a table with that name but not of the typed class makes CType throw
    ''' InvalidCastException. With initTable False only the table field is set.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableaWorkSummary = CType(MyBase.Tables("aWorkSummary"), aWorkSummaryDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaWorkSummary) Is Nothing) Then
                Me.tableaWorkSummary.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Attached to both Tables and Relations. Additions are ignored and only removals rebind the
    ''' fields, so once the aWorkSummary table is removed the aWorkSummary property returns Nothing
    ''' instead of the detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Used for XML schema export. A throwaway instance supplies its full schema, which is added to
    ''' xs, and the returned complex type holds a sequence with a single wildcard element in the
    ''' set's namespace, so the content is described by the schema now in xs.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As aWorkSummaryDataSet = New aWorkSummaryDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Deserialization constructor. Passing False to the base keeps it from building the schema
    ''' itself; the binary and XML branches below each restore it in their own way.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' In binary form the base has already restored tables and data, so only the table field is
        ' rebound and the schema handlers are attached before returning early, skipping all the
        ' XML steps below. InitVars(False) leaves the column fields untouched.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XML form stores the schema as text under the "XmlSchema" key; GetValue throws
        ' SerializationException if that key is absent.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' Same rebuild pattern as ReadXmlSerializable, but from schema text only; the rows are
        ' loaded later by GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aWorkSummary")) Is Nothing) Then
                Me.Tables.Add(New aWorkSummaryDataTable(ds.Tables("aWorkSummary")))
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
            ' Otherwise the stored schema text is read directly onto this instance instead of
            ' going through a temporary DataSet.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into whichever schema was set up above, so it has to come
        ' after both branches.
        Me.GetSerializationData(info, context)
        ' The handlers are attached only after schema and data are in place.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Creates the table through InitClassBase, then records string metadata on the set.
    ''' ExtendedProperties.Add throws on a duplicate key, so this can run only once per instance. No
    ''' code in this type interprets these values, though ReadXmlSerializable carries them across an
    ''' XML read that lacks them.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "aWorkSummaryDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2102")
        Me.ExtendedProperties.Add("DataSetName", "aWorkSummaryDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaWorkSummaryDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "aWorkSummary")
        Me.ExtendedProperties.Add("ObjectDescription", "aWorkSummary")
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
    ''' Sets the set's name and XML namespace, which WriteXmlSchema and both schema-export methods
    ''' then use, then creates the typed table and adds it. The field is assigned before Tables.Add,
    ''' so the field and the collection hold the same object.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "aWorkSummaryDataSet"
        Me.Namespace = "http://www.tempuri.org/aWorkSummary"
        Me.tableaWorkSummary = New aWorkSummaryDataTable()
        Me.Tables.Add(Me.tableaWorkSummary)
    End Sub

    ''' <summary>
    ''' Typed table for the aWorkSummary rows. Its column fields are set either by InitClass when
    ''' the table is built from scratch or by InitVars when the columns already exist, and the row
    ''' accessors read those fields. Base row events are re-raised as typed events after the base
    ''' handlers.
    ''' </summary>
    <System.Serializable()> _
    Public Class aWorkSummaryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column fields cached by InitClass or InitVars. The column properties and the row
        ''' accessors use them directly, so they are valid only while they match the Columns
        ''' collection.
        ''' </summary>
        Private columnWorkSummaryID As System.Data.DataColumn

        Private columnJobID As System.Data.DataColumn

        Private columnChargeTypeID As System.Data.DataColumn

        Private columnWorkSummaryCharge As System.Data.DataColumn

        Private columnWorkSummaryQuantity As System.Data.DataColumn

        Private columnWorkSummaryQuotedUnit As System.Data.DataColumn

        Private columnWorkSummaryVariance As System.Data.DataColumn

        Private columnWorkSummaryTotal As System.Data.DataColumn

        Private columnWorkSummaryVarianceTotal As System.Data.DataColumn

        ''' <summary>
        ''' Names the table, then builds its columns, key and metadata inside BeginInit/EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aWorkSummary"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Both callers in this file pass a table read from XML or schema text. This copies
        ''' table-level settings but no columns or rows, which the caller's Merge adds.
        ''' CaseSensitive, Locale and Namespace are copied only when they differ from those of the
        ''' source's DataSet, so otherwise the table follows its containing set. The source must
        ''' belong to a DataSet, because table.DataSet is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture names, so two CultureInfo objects for the same
            ' culture count as equal and the Locale is left alone.
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Browsable(False) hides it from property grids. It counts every entry in Rows, including
        ''' rows marked deleted whose deletion has not yet been accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at that position; an index outside 0 to Count minus 1 throws from the Rows
        ''' indexer.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aWorkSummaryRow
            Get
                Return CType(Me.Rows(index), aWorkSummaryRow)
            End Get
        End Property

        ''' <summary>
        ''' Raised from OnRowChanged, after the base RowChanged event; the other three typed events
        ''' follow the same pattern.
        ''' </summary>
        Public Event aWorkSummaryRowChanged As aWorkSummaryRowChangeEventHandler

        Public Event aWorkSummaryRowChanging As aWorkSummaryRowChangeEventHandler

        Public Event aWorkSummaryRowDeleted As aWorkSummaryRowChangeEventHandler

        Public Event aWorkSummaryRowDeleting As aWorkSummaryRowChangeEventHandler

        ''' <summary>
        ''' Lets For Each run directly over the table. The enumerator walks Rows and yields Object
        ''' items, so callers cast each one to aWorkSummaryRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Like the set's Clone, this rebinds the clone's column fields to the clone's own Columns
        ''' collection.
        ''' </summary>
        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As aWorkSummaryDataTable = CType(MyBase.Clone(), aWorkSummaryDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add fires the changing and changed events and checks the key and non-null rules. A
        ''' row that already belongs to another table is refused with ArgumentException.
        ''' </summary>
        Public Sub AddaWorkSummaryRow(ByVal row As aWorkSummaryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast succeeds. The row stays detached
        ''' until added; its WorkSummaryID already holds the next auto-increment value and every
        ''' other column holds DBNull.
        ''' </summary>
        Public Function NewaWorkSummaryRow() As aWorkSummaryRow
            Return CType(Me.NewRow, aWorkSummaryRow)
        End Function

        ''' <summary>
        ''' Makes the base table create aWorkSummaryRow objects, which the casts to that type in
        ''' this file rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New aWorkSummaryRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base which row class this table holds, so arrays of rows the base creates use
        ''' that type.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWorkSummaryRow)
        End Function

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection outright rather than only marking it
        ''' deleted, so no pending deletion is left behind; it still fires the deleting and deleted
        ''' events.
        ''' </summary>
        Public Sub RemoveaWorkSummaryRow(ByVal row As aWorkSummaryRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Schema-export counterpart for the table alone. It adds the set's schema to xs and
        ''' returns a type whose content is any number of elements from the XML Schema namespace
        ''' followed by at least one diffgram element, with two fixed attributes naming the set's
        ''' namespace and this table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As aWorkSummaryDataSet = New aWorkSummaryDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how a schema particle expresses maxOccurs="unbounded".
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates a matched element when a schema for it is known and skips
            ' it otherwise.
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
            attribute2.FixedValue = "aWorkSummaryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' Binary deserialization of the table: the base restores the columns and rows, then
        ''' InitVars rebinds the column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Returns the cached field, which is Nothing until InitClass or InitVars has run; the
        ''' other column properties below work the same way.
        ''' </summary>
        Public ReadOnly Property WorkSummaryIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnWorkSummaryID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Public ReadOnly Property ChargeTypeIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnChargeTypeID
            End Get
        End Property

        Public ReadOnly Property WorkSummaryChargeColumn() As System.Data.DataColumn
            Get
                Return Me.columnWorkSummaryCharge
            End Get
        End Property

        Public ReadOnly Property WorkSummaryQuantityColumn() As System.Data.DataColumn
            Get
                Return Me.columnWorkSummaryQuantity
            End Get
        End Property

        Public ReadOnly Property WorkSummaryQuotedUnitColumn() As System.Data.DataColumn
            Get
                Return Me.columnWorkSummaryQuotedUnit
            End Get
        End Property

        Public ReadOnly Property WorkSummaryVarianceColumn() As System.Data.DataColumn
            Get
                Return Me.columnWorkSummaryVariance
            End Get
        End Property

        Public ReadOnly Property WorkSummaryTotalColumn() As System.Data.DataColumn
            Get
                Return Me.columnWorkSummaryTotal
            End Get
        End Property

        Public ReadOnly Property WorkSummaryVarianceTotalColumn() As System.Data.DataColumn
            Get
                Return Me.columnWorkSummaryVarianceTotal
            End Get
        End Property

        ''' <summary>
        ''' Builds and adds a row from eight values. WorkSummaryID is not a parameter because
        ''' AutoIncrement fills it: on a fresh table the first call gets -1 and the next -2, from
        ''' seed -1 and step -1. Values are set by column name rather than through the cached
        ''' fields.
        ''' </summary>
        Public Function AddaWorkSummaryRow(ByVal jobID As Long, ByVal chargeTypeID As Long, ByVal workSummaryCharge As Decimal, ByVal workSummaryQuantity As Decimal, ByVal workSummaryQuotedUnit As Decimal, ByVal workSummaryVariance As Decimal, ByVal workSummaryTotal As Decimal, ByVal workSummaryVarianceTotal As Decimal) As aWorkSummaryRow
            Dim rowaWorkSummaryRow As aWorkSummaryRow = CType(Me.NewRow, aWorkSummaryRow)
            rowaWorkSummaryRow.Item("JobID") = jobID
            rowaWorkSummaryRow.Item("ChargeTypeID") = chargeTypeID
            rowaWorkSummaryRow.Item("WorkSummaryCharge") = workSummaryCharge
            rowaWorkSummaryRow.Item("WorkSummaryQuantity") = workSummaryQuantity
            rowaWorkSummaryRow.Item("WorkSummaryQuotedUnit") = workSummaryQuotedUnit
            rowaWorkSummaryRow.Item("WorkSummaryVariance") = workSummaryVariance
            rowaWorkSummaryRow.Item("WorkSummaryTotal") = workSummaryTotal
            rowaWorkSummaryRow.Item("WorkSummaryVarianceTotal") = workSummaryVarianceTotal
            ' Added only after every non-null column has a value, because Rows.Add refuses a row
            ' whose AllowDBNull False columns still hold DBNull.
            Me.Rows.Add(rowaWorkSummaryRow)
            Return rowaWorkSummaryRow
        End Function

        ''' <summary>
        ''' Rows.Find searches on the PrimaryKey, which InitClass sets to WorkSummaryID alone. It
        ''' returns Nothing when no row has that key and throws MissingPrimaryKeyException if the
        ''' table has no primary key.
        ''' </summary>
        Public Function FindByWorkSummaryID(ByVal workSummaryID As Long) As aWorkSummaryRow
            Return CType(Me.Rows.Find(New Object() {workSummaryID}), aWorkSummaryRow)
        End Function

        ''' <summary>
        ''' Rebinds each column field by name after the columns were created elsewhere, such as by a
        ''' clone, by deserialization or by Merge. A name not present in Columns leaves its field
        ''' Nothing, and any typed accessor that uses it then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnWorkSummaryID = MyBase.Columns("WorkSummaryID")
            Me.columnJobID = MyBase.Columns("JobID")
            Me.columnChargeTypeID = MyBase.Columns("ChargeTypeID")
            Me.columnWorkSummaryCharge = MyBase.Columns("WorkSummaryCharge")
            Me.columnWorkSummaryQuantity = MyBase.Columns("WorkSummaryQuantity")
            Me.columnWorkSummaryQuotedUnit = MyBase.Columns("WorkSummaryQuotedUnit")
            Me.columnWorkSummaryVariance = MyBase.Columns("WorkSummaryVariance")
            Me.columnWorkSummaryTotal = MyBase.Columns("WorkSummaryTotal")
            Me.columnWorkSummaryVarianceTotal = MyBase.Columns("WorkSummaryVarianceTotal")
        End Sub

        ''' <summary>
        ''' Creates the nine columns in order, sets the primary key and records table metadata.
        ''' Because it adds to Columns and ExtendedProperties, calling it on a table that already
        ''' has these columns throws on the duplicate names.
        ''' </summary>
        Public Sub InitClass()
            ' An empty expression makes this an ordinary stored column rather than a computed one,
            ' and MappingType.Element writes it as a child element in XML.
            Me.columnWorkSummaryID = New System.Data.DataColumn("WorkSummaryID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnWorkSummaryID.AllowDBNull = False
            Me.columnWorkSummaryID.Caption = "Work Summary ID"
            ' Unique together with AllowDBNull False matches what the primary key set at the end
            ' of this method requires.
            Me.columnWorkSummaryID.Unique = True
            Me.columnWorkSummaryID.AutoIncrement = True
            ' Seed -1 and step -1 number locally created rows counting downward: -1, -2, -3 and so
            ' on.
            Me.columnWorkSummaryID.AutoIncrementSeed = -1
            Me.columnWorkSummaryID.AutoIncrementStep = -1
            ' These extended property strings are metadata for other code; the DataColumn itself
            ' does not act on them, so for example Length and Decimals are not enforced.
            Me.columnWorkSummaryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWorkSummaryID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnWorkSummaryID.ExtendedProperties.Add("IsKey", "true")
            Me.columnWorkSummaryID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnWorkSummaryID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Description", "Work Summary ID")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Length", "12")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Decimals", "0")
            Me.columnWorkSummaryID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWorkSummaryID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnWorkSummaryID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWorkSummaryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWorkSummaryID.ExtendedProperties.Add("Deklarit.InternalName", "WorkSummaryID")
            MyBase.Columns.Add(Me.columnWorkSummaryID)
            Me.columnJobID = New System.Data.DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnJobID.AllowDBNull = False
            Me.columnJobID.Caption = "Job ID"
            ' DefaultValue DBNull together with AllowDBNull False means a new row has no JobID
            ' until one is set, and a row added while it is still null is refused with
            ' NoNullAllowedException. ChargeTypeID and the amount columns below follow the same
            ' rule.
            Me.columnJobID.DefaultValue = System.Convert.DBNull
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobID.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobID.ExtendedProperties.Add("ReadOnly", "false")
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
            Me.columnChargeTypeID = New System.Data.DataColumn("ChargeTypeID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnChargeTypeID.AllowDBNull = False
            Me.columnChargeTypeID.Caption = "Charge Type ID"
            Me.columnChargeTypeID.DefaultValue = System.Convert.DBNull
            Me.columnChargeTypeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnChargeTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnChargeTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnChargeTypeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnChargeTypeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnChargeTypeID.ExtendedProperties.Add("IsKey", "false")
            Me.columnChargeTypeID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnChargeTypeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnChargeTypeID.ExtendedProperties.Add("Description", "Charge Type ID")
            Me.columnChargeTypeID.ExtendedProperties.Add("Length", "12")
            Me.columnChargeTypeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnChargeTypeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnChargeTypeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnChargeTypeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnChargeTypeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnChargeTypeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnChargeTypeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnChargeTypeID.ExtendedProperties.Add("Deklarit.InternalName", "ChargeTypeID")
            MyBase.Columns.Add(Me.columnChargeTypeID)
            ' The amount columns from here on are Decimal, so values keep their exact decimal
            ' digits instead of being rounded to binary floating point.
            Me.columnWorkSummaryCharge = New System.Data.DataColumn("WorkSummaryCharge", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnWorkSummaryCharge.AllowDBNull = False
            Me.columnWorkSummaryCharge.Caption = "Work Summary Charge"
            Me.columnWorkSummaryCharge.DefaultValue = System.Convert.DBNull
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("IsKey", "false")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Description", "Work Summary Charge")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Length", "10")
            ' Metadata only: charge and the two totals are marked with 2 decimals, quantity,
            ' quoted unit and variance with 5; the column stores whatever Decimal it is given.
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Decimals", "2")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWorkSummaryCharge.ExtendedProperties.Add("Deklarit.InternalName", "WorkSummaryCharge")
            MyBase.Columns.Add(Me.columnWorkSummaryCharge)
            Me.columnWorkSummaryQuantity = New System.Data.DataColumn("WorkSummaryQuantity", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnWorkSummaryQuantity.AllowDBNull = False
            Me.columnWorkSummaryQuantity.Caption = "Work Summary Quantity"
            Me.columnWorkSummaryQuantity.DefaultValue = System.Convert.DBNull
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("IsKey", "false")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Description", "Work Summary Quantity")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Length", "10")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Decimals", "5")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWorkSummaryQuantity.ExtendedProperties.Add("Deklarit.InternalName", "WorkSummaryQuantity")
            MyBase.Columns.Add(Me.columnWorkSummaryQuantity)
            Me.columnWorkSummaryQuotedUnit = New System.Data.DataColumn("WorkSummaryQuotedUnit", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnWorkSummaryQuotedUnit.AllowDBNull = False
            Me.columnWorkSummaryQuotedUnit.Caption = "Work Summary Quoted Unit"
            Me.columnWorkSummaryQuotedUnit.DefaultValue = System.Convert.DBNull
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("IsKey", "false")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Description", "Work Summary Quoted Unit")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Length", "10")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Decimals", "5")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWorkSummaryQuotedUnit.ExtendedProperties.Add("Deklarit.InternalName", "WorkSummaryQuotedUnit")
            MyBase.Columns.Add(Me.columnWorkSummaryQuotedUnit)
            Me.columnWorkSummaryVariance = New System.Data.DataColumn("WorkSummaryVariance", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnWorkSummaryVariance.AllowDBNull = False
            Me.columnWorkSummaryVariance.Caption = "Work Summary Variance"
            Me.columnWorkSummaryVariance.DefaultValue = System.Convert.DBNull
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("IsKey", "false")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Description", "Work Summary Variance")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Length", "10")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Decimals", "5")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWorkSummaryVariance.ExtendedProperties.Add("Deklarit.InternalName", "WorkSummaryVariance")
            MyBase.Columns.Add(Me.columnWorkSummaryVariance)
            Me.columnWorkSummaryTotal = New System.Data.DataColumn("WorkSummaryTotal", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnWorkSummaryTotal.AllowDBNull = False
            Me.columnWorkSummaryTotal.Caption = "Work Summary Total"
            Me.columnWorkSummaryTotal.DefaultValue = System.Convert.DBNull
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("IsKey", "false")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Description", "Work Summary Total")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Length", "10")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Decimals", "2")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWorkSummaryTotal.ExtendedProperties.Add("Deklarit.InternalName", "WorkSummaryTotal")
            MyBase.Columns.Add(Me.columnWorkSummaryTotal)
            Me.columnWorkSummaryVarianceTotal = New System.Data.DataColumn("WorkSummaryVarianceTotal", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnWorkSummaryVarianceTotal.AllowDBNull = False
            Me.columnWorkSummaryVarianceTotal.Caption = "Work Summary Variance Total"
            Me.columnWorkSummaryVarianceTotal.DefaultValue = System.Convert.DBNull
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("IsKey", "false")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Description", "Work Summary Variance Total")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Length", "10")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Decimals", "2")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWorkSummaryVarianceTotal.ExtendedProperties.Add("Deklarit.InternalName", "WorkSummaryVarianceTotal")
            MyBase.Columns.Add(Me.columnWorkSummaryVarianceTotal)
            ' Makes WorkSummaryID the only key column, which FindByWorkSummaryID and Rows.Find
            ' rely on.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnWorkSummaryID}
            ' Table-level metadata strings stored for other code; nothing in this type reads them.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "aWorkSummary")
            Me.ExtendedProperties.Add("Description", "aWorkSummary")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub 'InitClass

        ''' <summary>
        ''' The base handler runs first, so ordinary RowChanged subscribers see the change before
        ''' the typed event does. The cast relies on NewRowFromBuilder, and RaiseEvent with no
        ''' subscribers does nothing.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aWorkSummaryRowChanged(Me, New aWorkSummaryRowChangeEvent(CType(e.Row, aWorkSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Changing fires before the change is committed, so an exception thrown by a handler of
        ''' either event stops the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aWorkSummaryRowChanging(Me, New aWorkSummaryRowChangeEvent(CType(e.Row, aWorkSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Fires after a row is deleted, with the same base-first order and cast as the other
        ''' overrides.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aWorkSummaryRowDeleted(Me, New aWorkSummaryRowChangeEvent(CType(e.Row, aWorkSummaryRow), e.Action))
        End Sub

        ''' <summary>
        ''' Fires before a row is deleted; as with Changing, an exception from a handler stops the
        ''' deletion.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aWorkSummaryRowDeleting(Me, New aWorkSummaryRowChangeEvent(CType(e.Row, aWorkSummaryRow), e.Action))
        End Sub

    End Class 'aWorkSummaryDataTable

    ''' <summary>
    ''' Typed row. Each property reads or writes its column through the parent table's cached column
    ''' field, and each IsNull and SetNull pair lets callers test for or store DBNull without going
    ''' through the typed getter.
    ''' </summary>
    Public Class aWorkSummaryRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Cached typed parent table, set once in the constructor and used by every accessor to
        ''' reach its column fields.
        ''' </summary>
        Private tableaWorkSummary As aWorkSummaryDataTable

        ''' <summary>
        ''' Called from NewRowFromBuilder. The builder ties the row to its table, so Me.Table is
        ''' already set and can be cast here.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableaWorkSummary = CType(Me.Table, aWorkSummaryDataTable)
        End Sub

        Public Property WorkSummaryID() As Long
            Get
                ' This getter has no Try block, so a DBNull key surfaces as InvalidCastException
                ' rather than StrongTypingException; AutoIncrement normally keeps it filled.
                Return CType(Me(Me.tableaWorkSummary.WorkSummaryIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' A value another row in the table already holds breaks the Unique and primary-key
                ' rule and is refused with ConstraintException.
                Me(Me.tableaWorkSummary.WorkSummaryIDColumn) = value
            End Set
        End Property

        Public Function IsWorkSummaryIDNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.WorkSummaryIDColumn)
        End Function

        Public Property JobID() As Long
            Get
                Try
                    ' A DBNull value fails the cast with InvalidCastException, which is rewrapped
                    ' so callers get a StrongTypingException naming the column. Example: a row
                    ' just returned by NewaWorkSummaryRow still holds DBNull here, so IsJobIDNull
                    ' returns True and reading JobID throws.
                    Return CType(Me(Me.tableaWorkSummary.JobIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value JobID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWorkSummary.JobIDColumn) = value
            End Set
        End Property

        Public Function IsJobIDNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.JobIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull. Because the column disallows nulls, a detached row holding it cannot be
        ''' added to the table until a value is set again.
        ''' </summary>
        Public Sub SetJobIDNull()
            Me(Me.tableaWorkSummary.JobIDColumn) = System.Convert.DBNull
        End Sub

        Public Property ChargeTypeID() As Long
            Get
                Try
                    ' Same DBNull-to-StrongTypingException pattern as JobID; the remaining decimal
                    ' getters below follow it too.
                    Return CType(Me(Me.tableaWorkSummary.ChargeTypeIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value ChargeTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWorkSummary.ChargeTypeIDColumn) = value
            End Set
        End Property

        Public Function IsChargeTypeIDNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.ChargeTypeIDColumn)
        End Function

        Public Sub SetChargeTypeIDNull()
            Me(Me.tableaWorkSummary.ChargeTypeIDColumn) = System.Convert.DBNull
        End Sub

        Public Property WorkSummaryCharge() As Decimal
            Get
                Try
                    ' A DBNull charge cannot be cast to Decimal, so reading it before a value is
                    ' set throws StrongTypingException; IsWorkSummaryChargeNull tells the caller
                    ' in advance.
                    Return CType(Me(Me.tableaWorkSummary.WorkSummaryChargeColumn), Decimal)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WorkSummaryCharge because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaWorkSummary.WorkSummaryChargeColumn) = value
            End Set
        End Property

        Public Function IsWorkSummaryChargeNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.WorkSummaryChargeColumn)
        End Function

        Public Sub SetWorkSummaryChargeNull()
            Me(Me.tableaWorkSummary.WorkSummaryChargeColumn) = System.Convert.DBNull
        End Sub

        Public Property WorkSummaryQuantity() As Decimal
            Get
                Try
                    ' Same rewrap as above; a Decimal value read back is the exact value stored,
                    ' with no rounding to the metadata's 5 decimals.
                    Return CType(Me(Me.tableaWorkSummary.WorkSummaryQuantityColumn), Decimal)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WorkSummaryQuantity because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaWorkSummary.WorkSummaryQuantityColumn) = value
            End Set
        End Property

        Public Function IsWorkSummaryQuantityNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.WorkSummaryQuantityColumn)
        End Function

        Public Sub SetWorkSummaryQuantityNull()
            Me(Me.tableaWorkSummary.WorkSummaryQuantityColumn) = System.Convert.DBNull
        End Sub

        Public Property WorkSummaryQuotedUnit() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaWorkSummary.WorkSummaryQuotedUnitColumn), Decimal)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WorkSummaryQuotedUnit because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaWorkSummary.WorkSummaryQuotedUnitColumn) = value
            End Set
        End Property

        Public Function IsWorkSummaryQuotedUnitNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.WorkSummaryQuotedUnitColumn)
        End Function

        Public Sub SetWorkSummaryQuotedUnitNull()
            Me(Me.tableaWorkSummary.WorkSummaryQuotedUnitColumn) = System.Convert.DBNull
        End Sub

        Public Property WorkSummaryVariance() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaWorkSummary.WorkSummaryVarianceColumn), Decimal)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WorkSummaryVariance because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaWorkSummary.WorkSummaryVarianceColumn) = value
            End Set
        End Property

        Public Function IsWorkSummaryVarianceNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.WorkSummaryVarianceColumn)
        End Function

        Public Sub SetWorkSummaryVarianceNull()
            Me(Me.tableaWorkSummary.WorkSummaryVarianceColumn) = System.Convert.DBNull
        End Sub

        Public Property WorkSummaryTotal() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableaWorkSummary.WorkSummaryTotalColumn), Decimal)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WorkSummaryTotal because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaWorkSummary.WorkSummaryTotalColumn) = value
            End Set
        End Property

        Public Function IsWorkSummaryTotalNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.WorkSummaryTotalColumn)
        End Function

        Public Sub SetWorkSummaryTotalNull()
            Me(Me.tableaWorkSummary.WorkSummaryTotalColumn) = System.Convert.DBNull
        End Sub

        Public Property WorkSummaryVarianceTotal() As Decimal
            Get
                Try
                    ' Last of the amount getters, following the same DBNull check-and-rewrap
                    ' pattern.
                    Return CType(Me(Me.tableaWorkSummary.WorkSummaryVarianceTotalColumn), Decimal)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WorkSummaryVarianceTotal because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaWorkSummary.WorkSummaryVarianceTotalColumn) = value
            End Set
        End Property

        Public Function IsWorkSummaryVarianceTotalNull() As Boolean
            Return Me.IsNull(Me.tableaWorkSummary.WorkSummaryVarianceTotalColumn)
        End Function

        Public Sub SetWorkSummaryVarianceTotalNull()
            ' Stores DBNull like the other SetNull methods; the non-null rule still blocks adding
            ' a detached row that holds it.
            Me(Me.tableaWorkSummary.WorkSummaryVarianceTotalColumn) = System.Convert.DBNull
        End Sub

    End Class 'aWorkSummaryRow

    ''' <summary>
    ''' Event arguments carrying the affected row and the DataRowAction from the base event, for
    ''' example Add when Rows.Add inserts a row or Delete when a row is deleted.
    ''' </summary>
    Public Class aWorkSummaryRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As aWorkSummaryRow

        Private eventAction As System.Data.DataRowAction

        ''' <summary>
        ''' Stores the row and action exactly as passed by the OnRow overrides; both are read-only
        ''' afterwards.
        ''' </summary>
        Public Sub New(ByVal row As aWorkSummaryRow, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aWorkSummaryRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class 'aWorkSummaryRowChangeEvent

    ''' <summary>
    ''' Handler signature for the four typed events; the sender is the table that raised the event.
    ''' </summary>
    Public Delegate Sub aWorkSummaryRowChangeEventHandler(ByVal sender As Object, ByVal e As aWorkSummaryRowChangeEvent)

End Class 'aWorkSummaryDataSet
