Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Typed DataSet with one table, "aTraceability". The table name is written as a literal in
''' InitVars, ReadXmlSerializable and the serialization constructor, and all of them must change
''' together.
''' </summary>
<Serializable()> _
Public Class aTraceabilityDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed table. InitVars re-reads it after loads, clones and table removals. It is
    ''' Nothing when the set holds no table with this name.
    ''' </summary>
    Private tableaTraceability As aTraceabilityDataTable

    ''' <summary>
    ''' Starts as IncludeSchema, so serialization writes the schema along with the data unless a
    ''' caller changes the mode.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility tells a designer to serialize what is inside the table through this
    ''' property, while Tables and Relations are hidden below. The getter returns the cached field
    ''' rather than searching Tables, so its value is whatever the last InitVars or InitClassBase
    ''' call left there. After a load that brought no aTraceability table it returns Nothing, so
    ''' callers should check for that before reading Rows or any column accessor.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aTraceability() As aTraceabilityDataTable
        Get
            ' Callers that keep the returned table in a variable hold that object itself. After a
            ' Reset, a reload or a removal, that variable may point at a table no longer in this
            ' set, even though this property has moved on to the new one.
            Return Me.tableaTraceability
        End Get
    End Property

    ''' <summary>
    ''' Builds a ready-to-use set: one typed table with 34 columns, its primary key, and the
    ''' set-level and column-level extended properties. The protected serialization constructor
    ''' takes a different route and builds the schema from stored data. Changes to the table layout
    ''' in InitClass therefore reach deserialized sets only through what was stored, not through
    ''' this constructor.
    ''' </summary>
    Public Sub New()
        ' The parameterless base constructor leaves Tables and Relations empty, so nothing exists
        ' to cache until InitClass has run.
        MyBase.New()

        ' BeginInit and EndInit bracket the schema build, so the set is marked as initializing
        ' while its table and properties are added.
        Me.BeginInit()
        ' InitClass adds extended properties with Add, which throws on a duplicate key. It runs
        ' here once, and no other code path on the same instance calls it again.
        Me.InitClass()

        ' The handler is attached only after InitClass has added the table, so that Add never
        ' reaches SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged

        ' One delegate instance serves both collections. SchemaChanged does not look at the
        ' sender, so a table removal and a relation removal both lead to the same InitVars call.
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        ' InitClass creates no relations, but callers may add some through Relations. Removing one
        ' also triggers a rebind of the cached fields.
        AddHandler Relations.CollectionChanged, schemaChangedHandler

        ' EndInit closes the bracket opened before InitClass. By this point the table, its
        ' columns, its primary key and both handlers are all in place.
        Me.EndInit()
    End Sub


    ''' <summary>
    ''' The base class reads this property when it serializes, and the backing field is what lets
    ''' the typed set start at IncludeSchema. With ExcludeSchema the stored form leaves the schema
    ''' out, so the receiving side must already be this class, whose constructors build the table
    ''' themselves.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            ' Any enum value is stored as given. Nothing here validates it or reacts to the
            ' change; it takes effect the next time serialization reads the property.
            Me._schemaSerializationMode = value
        End Set
    End Property


    ''' <summary>
    ''' Shadowed and hidden from designer serialization, so generated code does not persist the
    ''' collection. The table is rebuilt by InitClass instead.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            ' The base collection itself is returned, not a copy. Adding or removing tables
            ' through it changes this set directly, and removals then reach SchemaChanged through
            ' the handler attached in the constructors.
            Return MyBase.Tables
        End Get
    End Property


    ''' <summary>
    ''' Hidden for the same reason as Tables. This class defines no relation of its own, so there is
    ''' nothing for generated code to persist.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            ' The live base collection is returned, so removals made through it reach
            ' SchemaChanged just as table removals do.
            Return MyBase.Relations
        End Get
    End Property


    ''' <summary>
    ''' Shadowed only to declare a default of True for designers. Reads and writes go straight to
    ''' the base property.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            ' Setting True checks every existing row against the table constraints. It throws
            ' ConstraintException when rows added while the setting was False break the primary
            ' key or a not-null rule.
            MyBase.EnforceConstraints = value
        End Set
    End Property


    ''' <summary>
    ''' This rebuilds only the set names and the typed table. The extended properties added by
    ''' InitClass are not recreated on this path.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        ' BeginInit and EndInit bracket the rebuild the same way the default constructor brackets
        ' InitClass.
        Me.BeginInit()
        ' InitClassBase adds a table named aTraceability through Tables.Add, which throws
        ' DuplicateNameException if a table of that name is already present. This path therefore
        ' relies on the set holding no such table when the base calls it.
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema without data. InitVars then rebinds the cached table and
    ''' column fields to the clone's own objects, so they do not keep pointing at this instance.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        ' The CType relies on the base Clone producing an instance of the runtime class. If it
        ' produced anything else, the cast would throw InvalidCastException.
        Dim cln As aTraceabilityDataSet = CType(MyBase.Clone, aTraceabilityDataSet)
        ' The no-argument InitVars also calls the cloned table's own InitVars. That rebinds the
        ' column fields inside the clone's table to that table's columns, not only the set-level
        ' field.
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the table collection into generated code.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Relations are kept out of designer-generated code just as tables are. The schema is rebuilt
    ''' in code by the constructors rather than persisted by the designer.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Returning False keeps designers from persisting the typed table property.
    ''' </summary>
    Private Function ShouldSerializeaTraceability() As Boolean
        ' Designers find this method by reflection: the ShouldSerialize prefix followed by the
        ' exact property name. Renaming the aTraceability property without renaming this method
        ' would let the designer persist the table again.
        Return False
    End Function

    ''' <summary>
    ''' Loads the set from XML for IXmlSerializable. The path depends on whether the reader carries
    ''' a schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' The mode is taken from the incoming XML, not from this set's own SchemaSerializationMode
        ' field. The sender's choice therefore decides which branch runs.
        If DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            ' Reset drops the existing tables first. Otherwise adding the typed table below would
            ' clash with the old table of the same name.
            Me.Reset()
            ' The XML is read into a plain DataSet first, so the typed table can be built from the
            ' incoming table's settings. Reading straight into this set would not give that table
            ' the typed class.
            Dim ds As New DataSet()
            ' ReadXml on an empty plain DataSet builds its tables from the inline schema. Every
            ' table created here is a plain DataTable, and its rows are plain DataRows, until they
            ' are merged into the typed table.
            ds.ReadXml(reader)
            ' If the incoming XML has no "aTraceability" table, no typed table is added and
            ' tableaTraceability is Nothing after InitVars. Any other tables still arrive through
            ' Merge as plain DataTables.
            If Not (ds.Tables("aTraceability") Is Nothing) Then
                ' This must run before the Merge below. Merge fills the existing table of the same
                ' name with columns and rows. If Merge created the table instead, it would be a
                ' plain DataTable, and the CType in InitVars would throw InvalidCastException.
                MyBase.Tables.Add(New aTraceabilityDataTable(ds.Tables("aTraceability")))
            End If
            ' The set-level names, locale, case rule and constraint setting are taken from the
            ' incoming set before the merge.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' All six set-level settings are copied here, before Merge, so they are already in
            ' place when Merge brings in the columns and rows.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges is False and MissingSchemaAction is Add. Columns and tables that
            ' this set lacks are created from the incoming data. This is where the typed table
            ' gets its columns, because the wrapping constructor copies none.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' This binds the table field and its column fields by name now that Merge has created
            ' the columns. Before this call every column field of the new table is Nothing.
            Me.InitVars()
        Else
            ' On this path the incoming XML carries no schema, so the data is read into the
            ' existing typed table. The extended properties that InitClass added are put back
            ' afterwards for any key the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            ' Clearing first means anything ReadXml writes into ExtendedProperties wins. The loop
            ' below puts a saved entry back only where ReadXml left that key absent.
            Me.ExtendedProperties.Clear()
            ' ReadXml fills the typed table the constructor built, so rows created here come from
            ' NewRowFromBuilder and are aTraceabilityRow objects. This differs from the schema
            ' branch, where rows first land in a plain DataSet and reach the typed table through
            ' Merge.
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                ' For example, if the XML brings its own ObjectName entry, that value stays and
                ' the saved "aTraceability" is dropped. A saved key such as DataAdapterName that
                ' the XML lacks is restored with its saved value.
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' InitVars runs on this branch as well, so the cached table and column fields match
            ' whatever exists after ReadXml.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The schema object returned here feeds IXmlSerializable schema export and both shared
    ''' GetTyped...Schema methods, which add it to the caller's XmlSchemaSet.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is produced by writing it to memory and parsing it back as an XmlSchema
        ' object.
        Dim stream As New System.IO.MemoryStream()
        ' With Nothing as the encoding, XmlTextWriter writes UTF-8. The schema reflects the set as
        ' it is at this moment, including any tables or columns that a load has added, not only
        ' those built by InitClass.
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' The stream is rewound before reading. After writing, the position is at the end, and
        ' XmlSchema.Read would find no content.
        stream.Position = 0
        ' Passing Nothing as the validation handler makes XmlSchema.Read throw on a schema error
        ' instead of reporting it to a callback.
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        ' Clone, ReadXmlSerializable, SchemaChanged and the text branch of the serialization
        ' constructor all use this form. It rebinds both the cached table and that table's column
        ' fields.
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' With initTable False, only the table field is rebound. The binary deserialization path uses
    ''' this, because the table's own constructor has already bound its columns.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The CType throws InvalidCastException if the table under this name is a plain DataTable
        ' rather than an aTraceabilityDataTable. Tables returns Nothing when no such table exists,
        ' and the field then becomes Nothing.
        Me.tableaTraceability = CType(MyBase.Tables("aTraceability"), aTraceabilityDataTable)
        ' When initTable is False, only the cached table field changes, and the table's column
        ' fields are left as they are.
        If initTable Then
            ' The check covers a set that holds no aTraceability table, as after a load without
            ' one or after the table has been removed.
            If Not (Me.tableaTraceability Is Nothing) Then
                Me.tableaTraceability.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals are handled. After a table or relation is removed, the cached field could
    ''' still point at a table no longer in the set. InitVars re-reads it, and it becomes Nothing
    ''' when the typed table itself was removed. Additions are not handled, so a table added later
    ''' under this name is only picked up when InitVars next runs.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' CollectionChangeAction also has Add and Refresh values, and both pass through this test
        ' without a rebind.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            ' When the typed table itself was untouched, the rebind simply reassigns the same
            ' table and column objects to their fields.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Creates a temporary instance to obtain the schema and adds that schema to xs. The returned
    ''' complex type is a sequence holding one xs:any in this set's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        ' A full instance is built on every call, running the default constructor with all its
        ' columns and extended properties, only to read its schema and namespace.
        Dim ds As New aTraceabilityDataSet()
        Dim type As New XmlSchemaComplexType()
        Dim sequence As New XmlSchemaSequence()
        ' GetSchemaSerializable writes and re-reads this fresh instance's schema, so xs receives
        ' the table layout exactly as InitClass defines it.
        xs.Add(ds.GetSchemaSerializable)
        Dim any As New XmlSchemaAny()
        ' The wildcard is tied to the namespace that InitClassBase assigned, so elements in that
        ' namespace match it.
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        ' The returned type has no name, so it stands as an anonymous type. The schema added to xs
        ' carries the actual table layout, and the wildcard points into that namespace.
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' One delegate type serves all four typed row events.
    ''' </summary>
    Public Delegate Sub aTraceabilityRowChangeEventHandler(ByVal sender As Object, ByVal e As aTraceabilityRowChangeEvent)

    ''' <summary>
    ''' The two branches below handle the two stored forms. In the binary form, the base has already
    ''' rebuilt the tables and rows. In the text form, the schema is stored as a string and the rows
    ''' are loaded only after it has been applied.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' constructSchema is False, so the base leaves schema building to this constructor.
        MyBase.New(info, context, False)
        ' After binary serialization, the base constructor has already restored the tables and
        ' rows. Only the cached table field is rebound here; the table's own deserialization
        ' constructor has bound its columns. The Return skips the XML path below.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            ' Handlers are attached on this early-return branch too, so a set restored from the
            ' binary form reacts to removals like a newly built one.
            Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML form the schema text is stored under the key "XmlSchema". If the key is
        ' absent, GetValue throws SerializationException.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' This follows the same order as ReadXmlSerializable. The typed table is added first, and
        ' Merge then gives it its columns. Adding the table after the merge would leave a plain
        ' DataTable under this name.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            ' A scratch DataSet receives the stored schema, so the typed table can be created
            ' empty and only then receive its columns through Merge.
            Dim ds As New DataSet()
            ' XmlResolver is set to Nothing, so parsing the stored schema text resolves no
            ' external references.
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)) With {.XmlResolver = Nothing})
            ' When the stored schema has no aTraceability table, no typed table is added, and
            ' Merge brings any other tables in as plain DataTables.
            If Not (ds.Tables("aTraceability") Is Nothing) Then
                MyBase.Tables.Add(New aTraceabilityDataTable(ds.Tables("aTraceability")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Because ds was filled by ReadXmlSchema only, it holds no rows. This Merge therefore
            ' carries columns and constraints alone, and the rows come later from
            ' GetSerializationData.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' The column fields are bound here, before the rows arrive, so they are ready when
            ' GetSerializationData fills the table.
            Me.InitVars()
        Else
            ' Reads the stored schema text directly into this set.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)) With {.XmlResolver = Nothing})
        End If
        ' Row data is loaded only after the schema exists. Before that point there are no columns
        ' to hold the values.
        Me.GetSerializationData(info, context)
        ' The handlers are attached last, so building the schema and loading the data do not reach
        ' SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        ' MyBase.Tables and Me.Tables return the same collection, since the shadowing property
        ' only forwards to the base.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Adds the set-level extended properties. Add throws on a key that is already present, so this
    ''' must run only once per instance. Only the default constructor calls it.
    ''' </summary>
    Private Sub InitClass()
        ' InitClassBase comes first, so the table exists before the set-level entries are added.
        ' The order of the entries after it has no effect on the set.
        Me.InitClassBase()
        ' The entries below are plain strings in the set's ExtendedProperties. Nothing in this
        ' class reads them back, but WriteXmlSchema writes extended properties out with the
        ' schema, so they travel with serialized copies.
        Me.ExtendedProperties.Add("DataAdapterName", "aTraceabilityDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2171")
        ' This entry repeats the DataSetName that InitClassBase sets, but only as text. Changing
        ' the DataSetName property does not update it.
        Me.ExtendedProperties.Add("DataSetName", "aTraceabilityDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaTraceabilityDataAdapter")
        ' ObjectName and ObjectDescription match the table name only as text. Renaming the table
        ' leaves these entries unchanged.
        Me.ExtendedProperties.Add("ObjectName", "aTraceability")
        Me.ExtendedProperties.Add("ObjectDescription", "aTraceability")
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
    ''' Sets the set name and namespace and creates the typed table. Both constructors build on it.
    ''' </summary>
    Private Sub InitClassBase()
        ' The DataSetName becomes the root element name when the set is written as XML.
        Me.DataSetName = "aTraceabilityDataSet"
        ' GetTypedDataSetSchema reuses this namespace for its xs:any, so both must stay in step.
        Me.Namespace = "http://www.tempuri.org/aTraceability"

        ' The table is created and added here, so every instance built by the default constructor
        ' has exactly one table.
        Me.tableaTraceability = New aTraceabilityDataTable()
        ' MyBase.Tables is used here, though the shadowed Tables reaches the same collection.
        ' SchemaChanged ignores Add actions, so this Add causes no rebind even on a path where the
        ' handler is already attached.
        MyBase.Tables.Add(Me.tableaTraceability)
    End Sub

    ''' <summary>
    ''' Typed table for weld traceability rows. Enumeration goes over Rows, and each item is an
    ''' aTraceabilityRow typed as Object.
    ''' </summary>
    <Serializable()> _
    Public Class aTraceabilityDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Each field is bound by InitClass when the table builds its own columns. InitVars binds
        ''' it when the columns come from elsewhere: a clone, a merge or deserialization.
        ''' </summary>
        Private columnTraceabilityID As DataColumn

        ''' <summary>
        ''' JobID is held as Long, the same type as the key. It has no uniqueness rule, so many
        ''' traceability rows may share one JobID.
        ''' </summary>
        Private columnJobID As DataColumn

        Private columnTraceabilityWeldNumber As DataColumn

        Private columnTraceabilityWeldDate As DataColumn

        Private columnTraceabilityHeatCert As DataColumn

        Private columnTraceabilityPart As DataColumn

        Private columnTraceabilityHeatNo As DataColumn

        Private columnTraceabilityPartUniqID As DataColumn

        Private columnTraceabilityHeatIndex As DataColumn

        Private columnTraceabilityIsVisual As DataColumn

        Private columnTraceabilityRT As DataColumn

        Private columnTraceabilityMP As DataColumn

        Private columnTraceabilityUT As DataColumn

        Private columnTraceabilityNDTReportNo As DataColumn

        Private columnTraceabilityNDTResult As DataColumn

        Private columnTraceabilityDrawing As DataColumn

        Private columnTraceabilitySpoolNumber As DataColumn

        ''' <summary>
        ''' The welder fields, like the pass, process and batch fields below, come in four numbered
        ''' slots. Each slot is a separate column rather than a row in a child table, so a fifth
        ''' value has no place to go without a new column.
        ''' </summary>
        Private columnTraceabilityWelderID1 As DataColumn

        Private columnTraceabilityWelderID2 As DataColumn

        Private columnTraceabilityWelderID3 As DataColumn

        Private columnTraceabilityWelderID4 As DataColumn

        Private columnTraceabilityPass1 As DataColumn

        Private columnTraceabilityPass2 As DataColumn

        Private columnTraceabilityPass3 As DataColumn

        Private columnTraceabilityPass4 As DataColumn

        Private columnTraceabilityProcess1 As DataColumn

        Private columnTraceabilityProcess2 As DataColumn

        Private columnTraceabilityProcess3 As DataColumn

        Private columnTraceabilityProcess4 As DataColumn

        Private columnTraceabilityBatch1 As DataColumn

        Private columnTraceabilityBatch2 As DataColumn

        Private columnTraceabilityBatch3 As DataColumn

        Private columnTraceabilityBatch4 As DataColumn

        Private columnTraceabilityProcedure As DataColumn

        ''' <summary>
        ''' The table name is set before the columns are built. The set later finds this table by
        ''' the exact name "aTraceability".
        ''' </summary>
        Public Sub New()
            ' MyBase.New() gives an unnamed table with no columns. The name is assigned before
            ' InitClass, so the table can be found as "aTraceability" from the moment it joins a
            ' set.
            MyBase.New()
            Me.TableName = "aTraceability"
            ' While initialization is in progress, the PrimaryKey assignment at the end of
            ' InitClass is held back and then applied by EndInit. The key is therefore in place
            ' once this constructor returns.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' This wrapping constructor is used while loading. It copies only table-level settings: no
        ''' columns, no primary key and no extended properties. The column fields stay Nothing until
        ''' InitVars runs after the merge. The source table must belong to a DataSet, because
        ''' table.DataSet is read on the first check.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            ' Only the name reaches the base, so the new table starts with no columns and no rows.
            ' The source table stays in its own DataSet and is not changed.
            MyBase.New(table.TableName)
            ' CaseSensitive, Locale and Namespace are copied only when the source table differs
            ' from its own DataSet. Otherwise they are left for this table to take from the set it
            ' joins.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name. For example, "en-GB" against "en-US" counts as
            ' a difference and is copied.
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix, MinimumCapacity and DisplayExpression are copied as they are, without
            ' comparing them to the set's values.
            Me.Prefix = table.Prefix
            ' MinimumCapacity only presizes row storage. Copying it changes memory use, not
            ' content.
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' The base constructor restores the columns and rows. InitVars then binds the column
        ''' fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The base constructor reads back the columns, constraints and rows that were stored
            ' for this table.
            MyBase.New(info, context)
            ' InitVars is used instead of InitClass. The columns already exist, and InitClass
            ' would throw on the duplicate column names.
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Browsable(False) keeps this count out of property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                ' Rows marked Deleted still count until AcceptChanges removes them, so Count can
                ' exceed the number of live records.
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Index must be from 0 to Count - 1, or Rows throws IndexOutOfRangeException. The cast
        ''' always succeeds, because this table creates every row through NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aTraceabilityRow
            Get
                ' A row marked Deleted can sit at any index until AcceptChanges runs. Reading its
                ' current fields through the typed properties then throws.
                Return CType(Me.Rows(index), aTraceabilityRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' The enumeration also yields rows marked Deleted, since they stay in Rows until
            ' AcceptChanges.
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The column accessors return Nothing until InitClass or InitVars has bound the fields.
        ''' </summary>
        Public ReadOnly Property TraceabilityIDColumn() As DataColumn
            Get
                Return Me.columnTraceabilityID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                ' Unlike TraceabilityIDColumn, this column has no uniqueness rule, so a filter on
                ' it can match many rows.
                Return Me.columnJobID
            End Get
        End Property

        Public ReadOnly Property TraceabilityWeldNumberColumn() As DataColumn
            Get
                Return Me.columnTraceabilityWeldNumber
            End Get
        End Property

        Public ReadOnly Property TraceabilityWeldDateColumn() As DataColumn
            Get
                ' This column's DataType is Date, which matches the row property's Date getter and
                ' setter.
                Return Me.columnTraceabilityWeldDate
            End Get
        End Property

        Public ReadOnly Property TraceabilityHeatCertColumn() As DataColumn
            Get
                Return Me.columnTraceabilityHeatCert
            End Get
        End Property

        Public ReadOnly Property TraceabilityPartColumn() As DataColumn
            Get
                Return Me.columnTraceabilityPart
            End Get
        End Property

        Public ReadOnly Property TraceabilityHeatNoColumn() As DataColumn
            Get
                Return Me.columnTraceabilityHeatNo
            End Get
        End Property

        Public ReadOnly Property TraceabilityPartUniqIDColumn() As DataColumn
            Get
                Return Me.columnTraceabilityPartUniqID
            End Get
        End Property

        Public ReadOnly Property TraceabilityHeatIndexColumn() As DataColumn
            Get
                Return Me.columnTraceabilityHeatIndex
            End Get
        End Property

        Public ReadOnly Property TraceabilityIsVisualColumn() As DataColumn
            Get
                Return Me.columnTraceabilityIsVisual
            End Get
        End Property

        Public ReadOnly Property TraceabilityRTColumn() As DataColumn
            Get
                Return Me.columnTraceabilityRT
            End Get
        End Property

        Public ReadOnly Property TraceabilityMPColumn() As DataColumn
            Get
                Return Me.columnTraceabilityMP
            End Get
        End Property

        Public ReadOnly Property TraceabilityUTColumn() As DataColumn
            Get
                Return Me.columnTraceabilityUT
            End Get
        End Property

        Public ReadOnly Property TraceabilityNDTReportNoColumn() As DataColumn
            Get
                Return Me.columnTraceabilityNDTReportNo
            End Get
        End Property

        Public ReadOnly Property TraceabilityNDTResultColumn() As DataColumn
            Get
                Return Me.columnTraceabilityNDTResult
            End Get
        End Property

        Public ReadOnly Property TraceabilityDrawingColumn() As DataColumn
            Get
                Return Me.columnTraceabilityDrawing
            End Get
        End Property

        Public ReadOnly Property TraceabilitySpoolNumberColumn() As DataColumn
            Get
                Return Me.columnTraceabilitySpoolNumber
            End Get
        End Property

        Public ReadOnly Property TraceabilityWelderID1Column() As DataColumn
            Get
                Return Me.columnTraceabilityWelderID1
            End Get
        End Property

        Public ReadOnly Property TraceabilityWelderID2Column() As DataColumn
            Get
                Return Me.columnTraceabilityWelderID2
            End Get
        End Property

        Public ReadOnly Property TraceabilityWelderID3Column() As DataColumn
            Get
                Return Me.columnTraceabilityWelderID3
            End Get
        End Property

        Public ReadOnly Property TraceabilityWelderID4Column() As DataColumn
            Get
                Return Me.columnTraceabilityWelderID4
            End Get
        End Property

        Public ReadOnly Property TraceabilityPass1Column() As DataColumn
            Get
                Return Me.columnTraceabilityPass1
            End Get
        End Property

        Public ReadOnly Property TraceabilityPass2Column() As DataColumn
            Get
                Return Me.columnTraceabilityPass2
            End Get
        End Property

        Public ReadOnly Property TraceabilityPass3Column() As DataColumn
            Get
                Return Me.columnTraceabilityPass3
            End Get
        End Property

        Public ReadOnly Property TraceabilityPass4Column() As DataColumn
            Get
                Return Me.columnTraceabilityPass4
            End Get
        End Property

        Public ReadOnly Property TraceabilityProcess1Column() As DataColumn
            Get
                Return Me.columnTraceabilityProcess1
            End Get
        End Property

        Public ReadOnly Property TraceabilityProcess2Column() As DataColumn
            Get
                Return Me.columnTraceabilityProcess2
            End Get
        End Property

        Public ReadOnly Property TraceabilityProcess3Column() As DataColumn
            Get
                Return Me.columnTraceabilityProcess3
            End Get
        End Property

        Public ReadOnly Property TraceabilityProcess4Column() As DataColumn
            Get
                Return Me.columnTraceabilityProcess4
            End Get
        End Property

        Public ReadOnly Property TraceabilityBatch1Column() As DataColumn
            Get
                Return Me.columnTraceabilityBatch1
            End Get
        End Property

        Public ReadOnly Property TraceabilityBatch2Column() As DataColumn
            Get
                Return Me.columnTraceabilityBatch2
            End Get
        End Property

        Public ReadOnly Property TraceabilityBatch3Column() As DataColumn
            Get
                Return Me.columnTraceabilityBatch3
            End Get
        End Property

        Public ReadOnly Property TraceabilityBatch4Column() As DataColumn
            Get
                Return Me.columnTraceabilityBatch4
            End Get
        End Property

        Public ReadOnly Property TraceabilityProcedureColumn() As DataColumn
            Get
                Return Me.columnTraceabilityProcedure
            End Get
        End Property

        ''' <summary>
        ''' The typed events are raised by the overrides at the end of the table, after the matching
        ''' base event.
        ''' </summary>
        Public Event aTraceabilityRowChanged As aTraceabilityRowChangeEventHandler

        ''' <summary>
        ''' Handlers attached here run after the generic RowChanging handlers, and before the change
        ''' is applied.
        ''' </summary>
        Public Event aTraceabilityRowChanging As aTraceabilityRowChangeEventHandler

        Public Event aTraceabilityRowDeleted As aTraceabilityRowChangeEventHandler

        ''' <summary>
        ''' This fires before a row is marked Deleted, so handlers can still read its current
        ''' fields.
        ''' </summary>
        Public Event aTraceabilityRowDeleting As aTraceabilityRowChangeEventHandler

        ''' <summary>
        ''' Rows.Add checks the table's rules on this row. It throws if any column is still DBNull
        ''' or the TraceabilityID duplicates another row. The row must come from this table's NewRow
        ''' and must not already be in the table.
        ''' </summary>
        Public Overloads Sub AddaTraceabilityRow(ByVal row As aTraceabilityRow)
            ' Add raises RowChanging and RowChanged with action Add, so the typed events fire for
            ' this row. A RowChanging handler that throws stops the add.
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Every column except TraceabilityID is a parameter, and every one of those columns
        ''' refuses DBNull. TraceabilityID comes from the auto-increment and is not passed in. The
        ''' returned row carries the generated negative ID.
        ''' </summary>
        Public Overloads Function AddaTraceabilityRow( _
                    ByVal jobID As Long, _
                    ByVal traceabilityWeldNumber As String, _
                    ByVal traceabilityWeldDate As Date, _
                    ByVal traceabilityHeatCert As String, _
                    ByVal traceabilityPart As String, _
                    ByVal traceabilityHeatNo As String, _
                    ByVal traceabilityPartUniqID As String, _
                    ByVal traceabilityHeatIndex As String, _
                    ByVal traceabilityIsVisual As String, _
                    ByVal traceabilityRT As String, _
                    ByVal traceabilityMP As String, _
                    ByVal traceabilityUT As String, _
                    ByVal traceabilityNDTReportNo As String, _
                    ByVal traceabilityNDTResult As String, _
                    ByVal traceabilityDrawing As String, _
                    ByVal traceabilitySpoolNumber As String, _
                    ByVal traceabilityWelderID1 As String, _
                    ByVal traceabilityWelderID2 As String, _
                    ByVal traceabilityWelderID3 As String, _
                    ByVal traceabilityWelderID4 As String, _
                    ByVal traceabilityPass1 As String, _
                    ByVal traceabilityPass2 As String, _
                    ByVal traceabilityPass3 As String, _
                    ByVal traceabilityPass4 As String, _
                    ByVal traceabilityProcess1 As String, _
                    ByVal traceabilityProcess2 As String, _
                    ByVal traceabilityProcess3 As String, _
                    ByVal traceabilityProcess4 As String, _
                    ByVal traceabilityBatch1 As String, _
                    ByVal traceabilityBatch2 As String, _
                    ByVal traceabilityBatch3 As String, _
                    ByVal traceabilityBatch4 As String, _
                    ByVal traceabilityProcedure As String) As aTraceabilityRow
            ' NewRow takes the next auto-increment value at once, even if the row is never added.
            ' For example, on a fresh table, creating one row, dropping it and creating a second
            ' gives the second row -2, not -1.
            Dim rowaTraceabilityRow As aTraceabilityRow = CType(Me.NewRow, aTraceabilityRow)
            ' Values are set by column name. A string longer than 250 characters is refused with
            ' an ArgumentException as soon as it is assigned, before Add is reached.
            rowaTraceabilityRow("JobID") = jobID
            ' Each assignment looks the column up by its name string. The not-null and uniqueness
            ' checks wait until Add attaches the row.
            rowaTraceabilityRow("TraceabilityWeldNumber") = traceabilityWeldNumber
            rowaTraceabilityRow("TraceabilityWeldDate") = traceabilityWeldDate
            rowaTraceabilityRow("TraceabilityHeatCert") = traceabilityHeatCert
            rowaTraceabilityRow("TraceabilityPart") = traceabilityPart
            rowaTraceabilityRow("TraceabilityHeatNo") = traceabilityHeatNo
            rowaTraceabilityRow("TraceabilityPartUniqID") = traceabilityPartUniqID
            rowaTraceabilityRow("TraceabilityHeatIndex") = traceabilityHeatIndex
            rowaTraceabilityRow("TraceabilityIsVisual") = traceabilityIsVisual
            rowaTraceabilityRow("TraceabilityRT") = traceabilityRT
            rowaTraceabilityRow("TraceabilityMP") = traceabilityMP
            rowaTraceabilityRow("TraceabilityUT") = traceabilityUT
            rowaTraceabilityRow("TraceabilityNDTReportNo") = traceabilityNDTReportNo
            rowaTraceabilityRow("TraceabilityNDTResult") = traceabilityNDTResult
            rowaTraceabilityRow("TraceabilityDrawing") = traceabilityDrawing
            rowaTraceabilityRow("TraceabilitySpoolNumber") = traceabilitySpoolNumber
            rowaTraceabilityRow("TraceabilityWelderID1") = traceabilityWelderID1
            rowaTraceabilityRow("TraceabilityWelderID2") = traceabilityWelderID2
            rowaTraceabilityRow("TraceabilityWelderID3") = traceabilityWelderID3
            rowaTraceabilityRow("TraceabilityWelderID4") = traceabilityWelderID4
            rowaTraceabilityRow("TraceabilityPass1") = traceabilityPass1
            rowaTraceabilityRow("TraceabilityPass2") = traceabilityPass2
            rowaTraceabilityRow("TraceabilityPass3") = traceabilityPass3
            rowaTraceabilityRow("TraceabilityPass4") = traceabilityPass4
            rowaTraceabilityRow("TraceabilityProcess1") = traceabilityProcess1
            rowaTraceabilityRow("TraceabilityProcess2") = traceabilityProcess2
            rowaTraceabilityRow("TraceabilityProcess3") = traceabilityProcess3
            rowaTraceabilityRow("TraceabilityProcess4") = traceabilityProcess4
            rowaTraceabilityRow("TraceabilityBatch1") = traceabilityBatch1
            rowaTraceabilityRow("TraceabilityBatch2") = traceabilityBatch2
            rowaTraceabilityRow("TraceabilityBatch3") = traceabilityBatch3
            rowaTraceabilityRow("TraceabilityBatch4") = traceabilityBatch4
            rowaTraceabilityRow("TraceabilityProcedure") = traceabilityProcedure
            ' Add applies the not-null and uniqueness rules. If it throws, the row is not in the
            ' table.
            Me.Rows.Add(rowaTraceabilityRow)
            ' The returned object is the row now held in Rows. Its RowState is Added until
            ' AcceptChanges runs.
            Return rowaTraceabilityRow
        End Function

        ''' <summary>
        ''' This looks up a row by primary key and returns Nothing when no row has that ID. It
        ''' relies on the PrimaryKey set at the end of InitClass.
        ''' </summary>
        Public Function FindByTraceabilityID(ByVal traceabilityID As Long) As aTraceabilityRow
            ' The key goes in as a one-element array to match the single-column PrimaryKey. For
            ' example, after the first row is added to a fresh table through AddaTraceabilityRow,
            ' FindByTraceabilityID(-1) returns that row and FindByTraceabilityID(1) returns
            ' Nothing.
            Return CType(Me.Rows.Find(New Object() {traceabilityID}), aTraceabilityRow)
        End Function

        ''' <summary>
        ''' InitVars rebinds the column fields, by name, to the columns the clone actually holds.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' The base Clone copies the structure and constraints but no rows. The cast relies on
            ' it producing an instance of the runtime class.
            Dim cln As aTraceabilityDataTable = CType(MyBase.Clone, aTraceabilityDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row returned here is detached. It has its auto-increment ID, but every other column
        ''' is DBNull. All 33 remaining columns must be filled before AddaTraceabilityRow(row),
        ''' because none of them accepts DBNull.
        ''' </summary>
        Public Function NewaTraceabilityRow() As aTraceabilityRow
            Return CType(Me.NewRow, aTraceabilityRow)
        End Function

        ''' <summary>
        ''' This is the only place row objects are built. Every CType to aTraceabilityRow in this
        ''' file depends on it, including the casts in the row events.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aTraceabilityRow(builder)
        End Function

        ''' <summary>
        ''' This must name the same class as NewRowFromBuilder, or the typed casts no longer match
        ''' the rows the table holds.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aTraceabilityRow)
        End Function

        ''' <summary>
        ''' Rows.Remove takes the row out of the table entirely instead of marking it Deleted. No
        ''' pending deletion is left for a later update. To keep one, call Delete on the row
        ''' instead.
        ''' </summary>
        Public Sub RemoveaTraceabilityRow(ByVal row As aTraceabilityRow)
            ' The base throws when the row is not in this table.
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for schema export. The first xs:any allows any number of elements
        ''' from the XML Schema namespace; Decimal.MaxValue stands for unbounded. The second
        ''' requires exactly one element from the diffgram namespace. Both use lax processing. The
        ''' two attributes carry fixed values.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As New XmlSchemaComplexType()
            Dim sequence As New XmlSchemaSequence()
            ' As in the set's own schema method, a whole set is built on each call only to obtain
            ' its schema and namespace.
            Dim ds As New aTraceabilityDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates an element only where a schema for it is known, and accepts
            ' the rest unchecked.
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            ' The fixed namespace is read from the instance, so it follows whatever InitClassBase
            ' sets.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aTraceabilityDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' Each column is looked up by its exact name. A name missing from the table leaves that
        ''' field Nothing, and the matching row property then fails when used.
        ''' </summary>
        Friend Sub InitVars()
            ' When no column has the exact name, the Columns indexer falls back to a
            ' case-insensitive match. A column named traceabilityid would therefore still bind
            ' here.
            Me.columnTraceabilityID = MyBase.Columns("TraceabilityID")
            Me.columnJobID = MyBase.Columns("JobID")
            Me.columnTraceabilityWeldNumber = MyBase.Columns("TraceabilityWeldNumber")
            Me.columnTraceabilityWeldDate = MyBase.Columns("TraceabilityWeldDate")
            Me.columnTraceabilityHeatCert = MyBase.Columns("TraceabilityHeatCert")
            Me.columnTraceabilityPart = MyBase.Columns("TraceabilityPart")
            Me.columnTraceabilityHeatNo = MyBase.Columns("TraceabilityHeatNo")
            Me.columnTraceabilityPartUniqID = MyBase.Columns("TraceabilityPartUniqID")
            Me.columnTraceabilityHeatIndex = MyBase.Columns("TraceabilityHeatIndex")
            Me.columnTraceabilityIsVisual = MyBase.Columns("TraceabilityIsVisual")
            Me.columnTraceabilityRT = MyBase.Columns("TraceabilityRT")
            Me.columnTraceabilityMP = MyBase.Columns("TraceabilityMP")
            Me.columnTraceabilityUT = MyBase.Columns("TraceabilityUT")
            Me.columnTraceabilityNDTReportNo = MyBase.Columns("TraceabilityNDTReportNo")
            Me.columnTraceabilityNDTResult = MyBase.Columns("TraceabilityNDTResult")
            Me.columnTraceabilityDrawing = MyBase.Columns("TraceabilityDrawing")
            Me.columnTraceabilitySpoolNumber = MyBase.Columns("TraceabilitySpoolNumber")
            Me.columnTraceabilityWelderID1 = MyBase.Columns("TraceabilityWelderID1")
            Me.columnTraceabilityWelderID2 = MyBase.Columns("TraceabilityWelderID2")
            Me.columnTraceabilityWelderID3 = MyBase.Columns("TraceabilityWelderID3")
            Me.columnTraceabilityWelderID4 = MyBase.Columns("TraceabilityWelderID4")
            Me.columnTraceabilityPass1 = MyBase.Columns("TraceabilityPass1")
            Me.columnTraceabilityPass2 = MyBase.Columns("TraceabilityPass2")
            Me.columnTraceabilityPass3 = MyBase.Columns("TraceabilityPass3")
            Me.columnTraceabilityPass4 = MyBase.Columns("TraceabilityPass4")
            Me.columnTraceabilityProcess1 = MyBase.Columns("TraceabilityProcess1")
            Me.columnTraceabilityProcess2 = MyBase.Columns("TraceabilityProcess2")
            Me.columnTraceabilityProcess3 = MyBase.Columns("TraceabilityProcess3")
            Me.columnTraceabilityProcess4 = MyBase.Columns("TraceabilityProcess4")
            Me.columnTraceabilityBatch1 = MyBase.Columns("TraceabilityBatch1")
            Me.columnTraceabilityBatch2 = MyBase.Columns("TraceabilityBatch2")
            Me.columnTraceabilityBatch3 = MyBase.Columns("TraceabilityBatch3")
            Me.columnTraceabilityBatch4 = MyBase.Columns("TraceabilityBatch4")
            Me.columnTraceabilityProcedure = MyBase.Columns("TraceabilityProcedure")
        End Sub

        ''' <summary>
        ''' This builds 34 columns, and the order they are added here is their ordinal order. It is
        ''' Public, but a second call on the same table throws, because the column names and
        ''' extended property keys already exist.
        ''' </summary>
        Public Sub InitClass()
            ' An empty expression makes this a stored column rather than a computed one.
            ' MappingType.Element writes it as a child element in XML.
            Me.columnTraceabilityID = New DataColumn("TraceabilityID", GetType(Long), "", System.Data.MappingType.Element)
            ' The PrimaryKey assignment at the end of InitClass would set AllowDBNull False and
            ' Unique True on this column anyway. Setting them here makes them hold from the moment
            ' the column is built.
            Me.columnTraceabilityID.AllowDBNull = False
            ' Bound grids show captions as column headers, while lookups by name still use the
            ' column name.
            Me.columnTraceabilityID.Caption = "Traceability ID"
            ' Unique adds a UniqueConstraint on this single column to the table when the column is
            ' added.
            Me.columnTraceabilityID.Unique = True
            ' The generated value comes from the table's own counter, so callers never pass a
            ' TraceabilityID to AddaTraceabilityRow.
            Me.columnTraceabilityID.AutoIncrement = True
            ' The seed and step of -1 make new rows count downwards. The first three rows created
            ' get -1, -2 and -3. Keys made here stay negative, apart from any zero or positive key
            ' a loaded row brings with it.
            Me.columnTraceabilityID.AutoIncrementSeed = -1
            Me.columnTraceabilityID.AutoIncrementStep = -1
            ' The extended properties are descriptive strings. DataColumn does not act on them.
            ' Only AllowDBNull, Unique, AutoIncrement, MaxLength and the primary key are enforced
            ' by the table itself.
            Me.columnTraceabilityID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            ' AutoNumber and IsKey restate as text what AutoIncrement and the primary key enforce.
            ' Changing these entries alone changes nothing in the table.
            Me.columnTraceabilityID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnTraceabilityID.ExtendedProperties.Add("IsKey", "true")
            Me.columnTraceabilityID.ExtendedProperties.Add("ReadOnly", "false")
            ' The type entry reads "int" while the DataType is Long. The entry is text and does
            ' not set the column's type.
            Me.columnTraceabilityID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnTraceabilityID.ExtendedProperties.Add("Description", "Traceability ID")
            ' The "Length" of 12 is metadata only and does not limit the Long value held.
            Me.columnTraceabilityID.ExtendedProperties.Add("Length", "12")
            Me.columnTraceabilityID.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnTraceabilityID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityID.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityID")
            ' The column joins the table only here, so every setting above is already in place
            ' when it is added. It becomes ordinal 0.
            MyBase.Columns.Add(Me.columnTraceabilityID)
            ' JobID has a default of DBNull but refuses DBNull. Every new row must be given a
            ' JobID explicitly before it is added.
            Me.columnJobID = New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnJobID.AllowDBNull = False
            Me.columnJobID.Caption = "Job ID"
            ' A DBNull default is what leaves every column other than the key empty in a row
            ' straight from NewRow.
            Me.columnJobID.DefaultValue = DBNull.Value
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
            ' JobID becomes ordinal 1, right after the key.
            MyBase.Columns.Add(Me.columnJobID)
            ' MaxLength of 250 is enforced. A 251-character weld number is refused when assigned.
            ' An empty string is accepted, since only DBNull is barred.
            Me.columnTraceabilityWeldNumber = New DataColumn("TraceabilityWeldNumber", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityWeldNumber.AllowDBNull = False
            Me.columnTraceabilityWeldNumber.Caption = "Traceability Weld Number"
            Me.columnTraceabilityWeldNumber.MaxLength = 250
            Me.columnTraceabilityWeldNumber.DefaultValue = DBNull.Value
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Description", "Traceability Weld Number")
            ' The text Length of 250 mirrors MaxLength above. Only MaxLength limits the value.
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityWeldNumber.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityWeldNumber")
            ' TraceabilityWeldNumber becomes ordinal 2.
            MyBase.Columns.Add(Me.columnTraceabilityWeldNumber)
            ' A Date column has no MaxLength. The "Length" and "Decimals" entries below are
            ' metadata only.
            Me.columnTraceabilityWeldDate = New DataColumn("TraceabilityWeldDate", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnTraceabilityWeldDate.AllowDBNull = False
            Me.columnTraceabilityWeldDate.Caption = "Traceability Weld Date"
            Me.columnTraceabilityWeldDate.DefaultValue = DBNull.Value
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("DeklaritType", "dtime")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Description", "Traceability Weld Date")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Length", "7")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Decimals", "5")
            ' Unlike the other columns, this one carries no IsDomainAttribute or DomainType
            ' entries.
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityWeldDate.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityWeldDate")
            ' TraceabilityWeldDate becomes ordinal 3. It is the only Date column in the table.
            MyBase.Columns.Add(Me.columnTraceabilityWeldDate)
            Me.columnTraceabilityHeatCert = New DataColumn("TraceabilityHeatCert", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityHeatCert.AllowDBNull = False
            Me.columnTraceabilityHeatCert.Caption = "Traceability Heat No"
            ' As with every string column in this table, MaxLength 250 applies to the stored
            ' value. A value of 250 characters is accepted, and one of 251 is refused.
            Me.columnTraceabilityHeatCert.MaxLength = 250
            Me.columnTraceabilityHeatCert.DefaultValue = DBNull.Value
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Description", "Traceability Heat No")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityHeatCert.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityHeatCert")
            ' TraceabilityHeatCert becomes ordinal 4.
            MyBase.Columns.Add(Me.columnTraceabilityHeatCert)
            Me.columnTraceabilityPart = New DataColumn("TraceabilityPart", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityPart.AllowDBNull = False
            Me.columnTraceabilityPart.Caption = "Traceability Part"
            Me.columnTraceabilityPart.MaxLength = 250
            Me.columnTraceabilityPart.DefaultValue = DBNull.Value
            Me.columnTraceabilityPart.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityPart.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityPart.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityPart.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Description", "Traceability Part")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityPart.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityPart.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityPart.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityPart.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityPart.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityPart")
            ' TraceabilityPart becomes ordinal 5.
            MyBase.Columns.Add(Me.columnTraceabilityPart)
            Me.columnTraceabilityHeatNo = New DataColumn("TraceabilityHeatNo", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityHeatNo.AllowDBNull = False
            Me.columnTraceabilityHeatNo.Caption = "Traceability Heat No"
            Me.columnTraceabilityHeatNo.MaxLength = 250
            Me.columnTraceabilityHeatNo.DefaultValue = DBNull.Value
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Description", "Traceability Heat No")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityHeatNo.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityHeatNo")
            ' TraceabilityHeatNo becomes ordinal 6.
            MyBase.Columns.Add(Me.columnTraceabilityHeatNo)
            Me.columnTraceabilityPartUniqID = New DataColumn("TraceabilityPartUniqID", GetType(String), "", System.Data.MappingType.Element)
            ' Nothing marks this column Unique, so two rows may hold the same value here. Only
            ' TraceabilityID is checked for duplicates.
            Me.columnTraceabilityPartUniqID.AllowDBNull = False
            Me.columnTraceabilityPartUniqID.Caption = "Traceability Part ID"
            Me.columnTraceabilityPartUniqID.MaxLength = 250
            Me.columnTraceabilityPartUniqID.DefaultValue = DBNull.Value
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Description", "Traceability Part ID")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityPartUniqID.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityPartUniqID")
            ' TraceabilityPartUniqID becomes ordinal 7.
            MyBase.Columns.Add(Me.columnTraceabilityPartUniqID)
            Me.columnTraceabilityHeatIndex = New DataColumn("TraceabilityHeatIndex", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityHeatIndex.AllowDBNull = False
            Me.columnTraceabilityHeatIndex.Caption = "Traceability Heat Index"
            Me.columnTraceabilityHeatIndex.MaxLength = 250
            Me.columnTraceabilityHeatIndex.DefaultValue = DBNull.Value
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Description", "Traceability Heat Index")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityHeatIndex.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityHeatIndex")
            ' TraceabilityHeatIndex becomes ordinal 8.
            MyBase.Columns.Add(Me.columnTraceabilityHeatIndex)
            Me.columnTraceabilityIsVisual = New DataColumn("TraceabilityIsVisual", GetType(String), "", System.Data.MappingType.Element)
            ' This is a String column, so it takes any text up to 250 characters. No check limits
            ' it to particular values.
            Me.columnTraceabilityIsVisual.AllowDBNull = False
            Me.columnTraceabilityIsVisual.Caption = "Traceability Is Visual"
            Me.columnTraceabilityIsVisual.MaxLength = 250
            Me.columnTraceabilityIsVisual.DefaultValue = DBNull.Value
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Description", "Traceability Is Visual")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityIsVisual.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityIsVisual")
            ' TraceabilityIsVisual becomes ordinal 9.
            MyBase.Columns.Add(Me.columnTraceabilityIsVisual)
            Me.columnTraceabilityRT = New DataColumn("TraceabilityRT", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityRT.AllowDBNull = False
            Me.columnTraceabilityRT.Caption = "Traceability RT"
            Me.columnTraceabilityRT.MaxLength = 250
            Me.columnTraceabilityRT.DefaultValue = DBNull.Value
            Me.columnTraceabilityRT.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityRT.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityRT.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityRT.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Description", "Traceability RT")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityRT.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityRT.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityRT.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityRT.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityRT.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityRT")
            MyBase.Columns.Add(Me.columnTraceabilityRT)
            Me.columnTraceabilityMP = New DataColumn("TraceabilityMP", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityMP.AllowDBNull = False
            Me.columnTraceabilityMP.Caption = "Traceability MP"
            Me.columnTraceabilityMP.MaxLength = 250
            Me.columnTraceabilityMP.DefaultValue = DBNull.Value
            Me.columnTraceabilityMP.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityMP.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityMP.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityMP.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Description", "Traceability MP")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityMP.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityMP.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityMP.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityMP.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityMP.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityMP")
            MyBase.Columns.Add(Me.columnTraceabilityMP)
            ' RT, MP and UT are three separate String columns whose settings differ only in their
            ' names.
            Me.columnTraceabilityUT = New DataColumn("TraceabilityUT", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityUT.AllowDBNull = False
            Me.columnTraceabilityUT.Caption = "Traceability UT"
            Me.columnTraceabilityUT.MaxLength = 250
            Me.columnTraceabilityUT.DefaultValue = DBNull.Value
            Me.columnTraceabilityUT.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityUT.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityUT.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityUT.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Description", "Traceability UT")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityUT.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityUT.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityUT.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityUT.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityUT.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityUT")
            ' The RT, MP and UT columns occupy ordinals 10, 11 and 12.
            MyBase.Columns.Add(Me.columnTraceabilityUT)
            Me.columnTraceabilityNDTReportNo = New DataColumn("TraceabilityNDTReportNo", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityNDTReportNo.AllowDBNull = False
            Me.columnTraceabilityNDTReportNo.Caption = "Traceability NDT Report No"
            Me.columnTraceabilityNDTReportNo.MaxLength = 250
            Me.columnTraceabilityNDTReportNo.DefaultValue = DBNull.Value
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Description", "Traceability NDT Report No")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityNDTReportNo.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityNDTReportNo")
            ' TraceabilityNDTReportNo becomes ordinal 13.
            MyBase.Columns.Add(Me.columnTraceabilityNDTReportNo)
            Me.columnTraceabilityNDTResult = New DataColumn("TraceabilityNDTResult", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityNDTResult.AllowDBNull = False
            Me.columnTraceabilityNDTResult.Caption = "Traceability NDT Result"
            Me.columnTraceabilityNDTResult.MaxLength = 250
            Me.columnTraceabilityNDTResult.DefaultValue = DBNull.Value
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Description", "Traceability NDT Result")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityNDTResult.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityNDTResult")
            ' TraceabilityNDTResult becomes ordinal 14.
            MyBase.Columns.Add(Me.columnTraceabilityNDTResult)
            Me.columnTraceabilityDrawing = New DataColumn("TraceabilityDrawing", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityDrawing.AllowDBNull = False
            Me.columnTraceabilityDrawing.Caption = "Traceability Drawing"
            Me.columnTraceabilityDrawing.MaxLength = 250
            Me.columnTraceabilityDrawing.DefaultValue = DBNull.Value
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Description", "Traceability Drawing")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityDrawing.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityDrawing")
            ' TraceabilityDrawing becomes ordinal 15.
            MyBase.Columns.Add(Me.columnTraceabilityDrawing)
            Me.columnTraceabilitySpoolNumber = New DataColumn("TraceabilitySpoolNumber", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilitySpoolNumber.AllowDBNull = False
            Me.columnTraceabilitySpoolNumber.Caption = "Traceability Spool Number"
            Me.columnTraceabilitySpoolNumber.MaxLength = 250
            Me.columnTraceabilitySpoolNumber.DefaultValue = DBNull.Value
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Description", "Traceability Spool Number")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilitySpoolNumber.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilitySpoolNumber")
            ' TraceabilitySpoolNumber becomes ordinal 16.
            MyBase.Columns.Add(Me.columnTraceabilitySpoolNumber)
            ' All four welder slots refuse DBNull. A record needs a value in every slot, even when
            ' fewer welders apply; an empty string passes, DBNull does not. The same holds for the
            ' pass, process and batch slots below.
            Me.columnTraceabilityWelderID1 = New DataColumn("TraceabilityWelderID1", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityWelderID1.AllowDBNull = False
            Me.columnTraceabilityWelderID1.Caption = "Traceability Welder I D1"
            Me.columnTraceabilityWelderID1.MaxLength = 250
            Me.columnTraceabilityWelderID1.DefaultValue = DBNull.Value
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Description", "Traceability Welder I D1")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityWelderID1.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityWelderID1")
            ' TraceabilityWelderID1 becomes ordinal 17, so the four welder slots fill ordinals 17
            ' to 20.
            MyBase.Columns.Add(Me.columnTraceabilityWelderID1)
            Me.columnTraceabilityWelderID2 = New DataColumn("TraceabilityWelderID2", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityWelderID2.AllowDBNull = False
            Me.columnTraceabilityWelderID2.Caption = "Traceability Welder I D2"
            Me.columnTraceabilityWelderID2.MaxLength = 250
            Me.columnTraceabilityWelderID2.DefaultValue = DBNull.Value
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Description", "Traceability Welder I D2")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityWelderID2.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityWelderID2")
            MyBase.Columns.Add(Me.columnTraceabilityWelderID2)
            Me.columnTraceabilityWelderID3 = New DataColumn("TraceabilityWelderID3", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityWelderID3.AllowDBNull = False
            Me.columnTraceabilityWelderID3.Caption = "Traceability Welder I D3"
            Me.columnTraceabilityWelderID3.MaxLength = 250
            Me.columnTraceabilityWelderID3.DefaultValue = DBNull.Value
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Description", "Traceability Welder I D3")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityWelderID3.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityWelderID3")
            MyBase.Columns.Add(Me.columnTraceabilityWelderID3)
            Me.columnTraceabilityWelderID4 = New DataColumn("TraceabilityWelderID4", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityWelderID4.AllowDBNull = False
            Me.columnTraceabilityWelderID4.Caption = "Traceability Welder I D4"
            Me.columnTraceabilityWelderID4.MaxLength = 250
            Me.columnTraceabilityWelderID4.DefaultValue = DBNull.Value
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Description", "Traceability Welder I D4")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityWelderID4.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityWelderID4")
            ' TraceabilityWelderID4 becomes ordinal 20, the last welder slot.
            MyBase.Columns.Add(Me.columnTraceabilityWelderID4)
            ' The four pass slots follow the same rule as the welder slots: each needs a value,
            ' and an empty string is the accepted blank.
            Me.columnTraceabilityPass1 = New DataColumn("TraceabilityPass1", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityPass1.AllowDBNull = False
            Me.columnTraceabilityPass1.Caption = "Traceability Pass1"
            Me.columnTraceabilityPass1.MaxLength = 250
            Me.columnTraceabilityPass1.DefaultValue = DBNull.Value
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Description", "Traceability Pass1")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityPass1.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityPass1")
            ' TraceabilityPass1 becomes ordinal 21, so the pass slots fill ordinals 21 to 24.
            MyBase.Columns.Add(Me.columnTraceabilityPass1)
            Me.columnTraceabilityPass2 = New DataColumn("TraceabilityPass2", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityPass2.AllowDBNull = False
            Me.columnTraceabilityPass2.Caption = "Traceability Pass2"
            Me.columnTraceabilityPass2.MaxLength = 250
            Me.columnTraceabilityPass2.DefaultValue = DBNull.Value
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Description", "Traceability Pass2")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityPass2.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityPass2")
            MyBase.Columns.Add(Me.columnTraceabilityPass2)
            Me.columnTraceabilityPass3 = New DataColumn("TraceabilityPass3", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityPass3.AllowDBNull = False
            Me.columnTraceabilityPass3.Caption = "Traceability Pass3"
            Me.columnTraceabilityPass3.MaxLength = 250
            Me.columnTraceabilityPass3.DefaultValue = DBNull.Value
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Description", "Traceability Pass3")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityPass3.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityPass3")
            MyBase.Columns.Add(Me.columnTraceabilityPass3)
            Me.columnTraceabilityPass4 = New DataColumn("TraceabilityPass4", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityPass4.AllowDBNull = False
            Me.columnTraceabilityPass4.Caption = "Traceability Pass4"
            Me.columnTraceabilityPass4.MaxLength = 250
            Me.columnTraceabilityPass4.DefaultValue = DBNull.Value
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Description", "Traceability Pass4")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityPass4.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityPass4")
            ' TraceabilityPass4 becomes ordinal 24.
            MyBase.Columns.Add(Me.columnTraceabilityPass4)
            ' The four process slots follow the same rule: a value in each, with empty strings for
            ' unused slots.
            Me.columnTraceabilityProcess1 = New DataColumn("TraceabilityProcess1", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityProcess1.AllowDBNull = False
            Me.columnTraceabilityProcess1.Caption = "Traceability Process1"
            Me.columnTraceabilityProcess1.MaxLength = 250
            Me.columnTraceabilityProcess1.DefaultValue = DBNull.Value
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Description", "Traceability Process1")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityProcess1.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityProcess1")
            ' TraceabilityProcess1 becomes ordinal 25, so the process slots fill ordinals 25 to
            ' 28.
            MyBase.Columns.Add(Me.columnTraceabilityProcess1)
            Me.columnTraceabilityProcess2 = New DataColumn("TraceabilityProcess2", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityProcess2.AllowDBNull = False
            Me.columnTraceabilityProcess2.Caption = "Traceability Process2"
            Me.columnTraceabilityProcess2.MaxLength = 250
            Me.columnTraceabilityProcess2.DefaultValue = DBNull.Value
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Description", "Traceability Process2")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityProcess2.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityProcess2")
            MyBase.Columns.Add(Me.columnTraceabilityProcess2)
            Me.columnTraceabilityProcess3 = New DataColumn("TraceabilityProcess3", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityProcess3.AllowDBNull = False
            Me.columnTraceabilityProcess3.Caption = "Traceability Process3"
            Me.columnTraceabilityProcess3.MaxLength = 250
            Me.columnTraceabilityProcess3.DefaultValue = DBNull.Value
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Description", "Traceability Process3")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityProcess3.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityProcess3")
            MyBase.Columns.Add(Me.columnTraceabilityProcess3)
            Me.columnTraceabilityProcess4 = New DataColumn("TraceabilityProcess4", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityProcess4.AllowDBNull = False
            Me.columnTraceabilityProcess4.Caption = "Traceability Process4"
            Me.columnTraceabilityProcess4.MaxLength = 250
            Me.columnTraceabilityProcess4.DefaultValue = DBNull.Value
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Description", "Traceability Process4")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityProcess4.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityProcess4")
            ' TraceabilityProcess4 becomes ordinal 28.
            MyBase.Columns.Add(Me.columnTraceabilityProcess4)
            ' The four batch slots follow the same rule: a value in each, with empty strings for
            ' unused slots.
            Me.columnTraceabilityBatch1 = New DataColumn("TraceabilityBatch1", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityBatch1.AllowDBNull = False
            Me.columnTraceabilityBatch1.Caption = "Traceability Batch1"
            Me.columnTraceabilityBatch1.MaxLength = 250
            Me.columnTraceabilityBatch1.DefaultValue = DBNull.Value
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Description", "Traceability Batch1")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityBatch1.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityBatch1")
            ' TraceabilityBatch1 becomes ordinal 29, so the batch slots fill ordinals 29 to 32.
            MyBase.Columns.Add(Me.columnTraceabilityBatch1)
            Me.columnTraceabilityBatch2 = New DataColumn("TraceabilityBatch2", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityBatch2.AllowDBNull = False
            Me.columnTraceabilityBatch2.Caption = "Traceability Batch2"
            Me.columnTraceabilityBatch2.MaxLength = 250
            Me.columnTraceabilityBatch2.DefaultValue = DBNull.Value
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Description", "Traceability Batch2")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityBatch2.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityBatch2")
            MyBase.Columns.Add(Me.columnTraceabilityBatch2)
            Me.columnTraceabilityBatch3 = New DataColumn("TraceabilityBatch3", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityBatch3.AllowDBNull = False
            Me.columnTraceabilityBatch3.Caption = "Traceability Batch3"
            Me.columnTraceabilityBatch3.MaxLength = 250
            Me.columnTraceabilityBatch3.DefaultValue = DBNull.Value
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Description", "Traceability Batch3")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityBatch3.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityBatch3")
            MyBase.Columns.Add(Me.columnTraceabilityBatch3)
            Me.columnTraceabilityBatch4 = New DataColumn("TraceabilityBatch4", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityBatch4.AllowDBNull = False
            Me.columnTraceabilityBatch4.Caption = "Traceability Batch4"
            Me.columnTraceabilityBatch4.MaxLength = 250
            Me.columnTraceabilityBatch4.DefaultValue = DBNull.Value
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Description", "Traceability Batch4")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityBatch4.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityBatch4")
            ' TraceabilityBatch4 becomes ordinal 32.
            MyBase.Columns.Add(Me.columnTraceabilityBatch4)
            ' The procedure is the last column added, so it has the highest ordinal.
            Me.columnTraceabilityProcedure = New DataColumn("TraceabilityProcedure", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTraceabilityProcedure.AllowDBNull = False
            Me.columnTraceabilityProcedure.Caption = "Traceability Procedure"
            Me.columnTraceabilityProcedure.MaxLength = 250
            Me.columnTraceabilityProcedure.DefaultValue = DBNull.Value
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("IsKey", "false")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Description", "Traceability Procedure")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Length", "250")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Decimals", "0")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTraceabilityProcedure.ExtendedProperties.Add("Deklarit.InternalName", "TraceabilityProcedure")
            ' TraceabilityProcedure becomes ordinal 33, giving 34 columns in all.
            MyBase.Columns.Add(Me.columnTraceabilityProcedure)
            ' The primary key is set only after all columns exist. FindByTraceabilityID depends on
            ' it, and it makes Rows.Add refuse a duplicate ID.
            Me.PrimaryKey = New DataColumn() {Me.columnTraceabilityID}
            ' Table-level entries go into this table's own ExtendedProperties, separate from the
            ' set-level entries that the set's InitClass adds.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "aTraceability")
            Me.ExtendedProperties.Add("Description", "aTraceability")
            ' The three Allow entries are text only. The table accepts inserts, updates and
            ' deletes whatever they say.
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            ' The table-level extended properties are descriptive strings. The table does not act
            ' on them itself.
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base raises the generic RowChanged first, then the typed event follows with the same
        ''' row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            ' e.Action separates Add, Change, Commit, Rollback and the other actions. Typed
            ' handlers that care only about edits should test it.
            MyBase.OnRowChanged(e)
            RaiseEvent aTraceabilityRowChanged(Me, New aTraceabilityRowChangeEvent(CType(e.Row, aTraceabilityRow), e.Action))
        End Sub

        ''' <summary>
        ''' An exception thrown from a RowChanging handler, generic or typed, aborts the change it
        ''' reports.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            ' The typed handlers run after the generic ones. If a typed handler throws, the change
            ' is stopped even though the generic handlers have already seen it.
            RaiseEvent aTraceabilityRowChanging(Me, New aTraceabilityRowChangeEvent(CType(e.Row, aTraceabilityRow), e.Action))
        End Sub

        ''' <summary>
        ''' During RowDeleted the row is already Deleted. Reading its current field values throws
        ''' DeletedRowInaccessibleException, so handlers should use the Original version.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            ' The generic RowDeleted handlers run first, and the typed ones then receive the same
            ' row.
            RaiseEvent aTraceabilityRowDeleted(Me, New aTraceabilityRowChangeEvent(CType(e.Row, aTraceabilityRow), e.Action))
        End Sub

        ''' <summary>
        ''' An exception thrown from a RowDeleting handler stops the deletion.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            ' A typed handler that throws here stops the deletion, even after the generic handlers
            ' have run.
            RaiseEvent aTraceabilityRowDeleting(Me, New aTraceabilityRowChangeEvent(CType(e.Row, aTraceabilityRow), e.Action))
        End Sub

    End Class


    ''' <summary>
    ''' Typed row. Every property reads and writes through the column objects of the cached table.
    ''' </summary>
    Public Class aTraceabilityRow
        Inherits DataRow

        ''' <summary>
        ''' A DataRow stays with the table that created it, so this field is set once in the
        ''' constructor and is not rebound.
        ''' </summary>
        Private tableaTraceability As aTraceabilityDataTable

        ''' <summary>
        ''' The builder has already attached the row to its table. That table is cached here as the
        ''' typed class, so the property accessors need no cast each time.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaTraceability = CType(Me.Table, aTraceabilityDataTable)
        End Sub

        ''' <summary>
        ''' The ID is read and written like any other field. The auto-increment only supplies the
        ''' value when the row is created.
        ''' </summary>
        Public Property TraceabilityID() As Long
            Get
                ' Unlike the other getters, an InvalidCastException from a DBNull here is not
                ' wrapped in StrongTypingException. Rows made by NewRow always get an
                ' auto-increment value, so this column is filled from the start.
                Return CType(Me(Me.tableaTraceability.TraceabilityIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Changing the ID of a row already in the table is checked against the primary key
                ' at once. A value that another row already holds throws ConstraintException.
                Me(Me.tableaTraceability.TraceabilityIDColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityIDNull() As Boolean
            ' No matching SetNull method exists, because the key column refuses DBNull.
            Return Me.IsNull(Me.tableaTraceability.TraceabilityIDColumn)
        End Function

        ''' <summary>
        ''' Reading JobID on a row where it is still DBNull throws StrongTypingException, as below.
        ''' </summary>
        Public Property JobID() As Long
            Get
                Try
                    ' A row made by NewaTraceabilityRow holds DBNull here until a JobID is
                    ' assigned, so this cast fails on such a row.
                    Return CType(Me(Me.tableaTraceability.JobIDColumn), Long)
                Catch e As InvalidCastException
                    ' CType of DBNull to Long throws InvalidCastException, which is rethrown as
                    ' StrongTypingException with the original as the inner exception. Call
                    ' IsJobIDNull first on a row that may not be filled yet, such as one from
                    ' NewaTraceabilityRow.
                    Throw New StrongTypingException("Cannot get value JobID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                ' The setter takes a Long, so it cannot store DBNull. SetJobIDNull is the only
                ' member that clears the field.
                Me(Me.tableaTraceability.JobIDColumn) = value
            End Set
        End Property

        Public Function IsJobIDNull() As Boolean
            ' Testing here avoids the StrongTypingException that the getter throws on DBNull.
            Return Me.IsNull(Me.tableaTraceability.JobIDColumn)
        End Function

        Public Sub SetJobIDNull()
            ' The column refuses DBNull. On a detached row the null is kept until Add, which then
            ' fails. On a row already in the table, the change is refused at once, or at EndEdit
            ' when inside an edit.
            Me(Me.tableaTraceability.JobIDColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityWeldNumber() As String
            Get
                Try
                    ' CType of DBNull to String throws InvalidCastException, which is turned into
                    ' StrongTypingException below. Check IsTraceabilityWeldNumberNull first when
                    ' the row may be unfilled.
                    Return CType(Me(Me.tableaTraceability.TraceabilityWeldNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityWeldNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' The value is limited to 250 characters by the column's MaxLength.
                Me(Me.tableaTraceability.TraceabilityWeldNumberColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityWeldNumberNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityWeldNumberColumn)
        End Function

        ''' <summary>
        ''' Like SetJobIDNull, this is refused once the row is in the table, because the column does
        ''' not allow DBNull.
        ''' </summary>
        Public Sub SetTraceabilityWeldNumberNull()
            Me(Me.tableaTraceability.TraceabilityWeldNumberColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityWeldDate() As Date
            Get
                Try
                    ' A DBNull date cannot become a Date value, so an unfilled row throws here
                    ' instead of returning a default date.
                    Return CType(Me(Me.tableaTraceability.TraceabilityWeldDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityWeldDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                ' Assigning a Date always supplies a value, so this setter never stores DBNull.
                Me(Me.tableaTraceability.TraceabilityWeldDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' This returns True on a row from NewaTraceabilityRow until a date is assigned, since the
        ''' column default is DBNull.
        ''' </summary>
        Public Function IsTraceabilityWeldDateNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityWeldDateColumn)
        End Function

        Public Sub SetTraceabilityWeldDateNull()
            ' A detached row accepts DBNull here, and then fails when it is added.
            Me(Me.tableaTraceability.TraceabilityWeldDateColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityHeatCert() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityHeatCertColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityHeatCert because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' A string longer than 250 characters throws ArgumentException at this assignment,
                ' before the row changes.
                Me(Me.tableaTraceability.TraceabilityHeatCertColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityHeatCertNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityHeatCertColumn)
        End Function

        Public Sub SetTraceabilityHeatCertNull()
            Me(Me.tableaTraceability.TraceabilityHeatCertColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityPart() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityPartColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityPart because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityPartColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityPartNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityPartColumn)
        End Function

        Public Sub SetTraceabilityPartNull()
            Me(Me.tableaTraceability.TraceabilityPartColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityHeatNo() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityHeatNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityHeatNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityHeatNoColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityHeatNoNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityHeatNoColumn)
        End Function

        Public Sub SetTraceabilityHeatNoNull()
            Me(Me.tableaTraceability.TraceabilityHeatNoColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityPartUniqID() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityPartUniqIDColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityPartUniqID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' The value is not checked for uniqueness, so several rows can share it.
                Me(Me.tableaTraceability.TraceabilityPartUniqIDColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityPartUniqIDNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityPartUniqIDColumn)
        End Function

        Public Sub SetTraceabilityPartUniqIDNull()
            Me(Me.tableaTraceability.TraceabilityPartUniqIDColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityHeatIndex() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityHeatIndexColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityHeatIndex because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityHeatIndexColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityHeatIndexNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityHeatIndexColumn)
        End Function

        Public Sub SetTraceabilityHeatIndexNull()
            Me(Me.tableaTraceability.TraceabilityHeatIndexColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityIsVisual() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityIsVisualColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityIsVisual because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityIsVisualColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityIsVisualNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityIsVisualColumn)
        End Function

        Public Sub SetTraceabilityIsVisualNull()
            Me(Me.tableaTraceability.TraceabilityIsVisualColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityRT() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityRTColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityRT because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityRTColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityRTNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityRTColumn)
        End Function

        Public Sub SetTraceabilityRTNull()
            Me(Me.tableaTraceability.TraceabilityRTColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityMP() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityMPColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityMP because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityMPColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityMPNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityMPColumn)
        End Function

        Public Sub SetTraceabilityMPNull()
            Me(Me.tableaTraceability.TraceabilityMPColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityUT() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityUTColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityUT because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityUTColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityUTNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityUTColumn)
        End Function

        Public Sub SetTraceabilityUTNull()
            Me(Me.tableaTraceability.TraceabilityUTColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityNDTReportNo() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityNDTReportNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityNDTReportNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityNDTReportNoColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityNDTReportNoNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityNDTReportNoColumn)
        End Function

        Public Sub SetTraceabilityNDTReportNoNull()
            Me(Me.tableaTraceability.TraceabilityNDTReportNoColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityNDTResult() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityNDTResultColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityNDTResult because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityNDTResultColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityNDTResultNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityNDTResultColumn)
        End Function

        Public Sub SetTraceabilityNDTResultNull()
            Me(Me.tableaTraceability.TraceabilityNDTResultColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityDrawing() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityDrawingColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityDrawing because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityDrawingColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityDrawingNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityDrawingColumn)
        End Function

        Public Sub SetTraceabilityDrawingNull()
            Me(Me.tableaTraceability.TraceabilityDrawingColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilitySpoolNumber() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilitySpoolNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilitySpoolNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilitySpoolNumberColumn) = value
            End Set
        End Property

        Public Function IsTraceabilitySpoolNumberNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilitySpoolNumberColumn)
        End Function

        Public Sub SetTraceabilitySpoolNumberNull()
            Me(Me.tableaTraceability.TraceabilitySpoolNumberColumn) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityWelderID1() As String
            Get
                Try
                    ' Welder slot getters throw StrongTypingException on DBNull, like the other
                    ' string properties. A slot left blank with an empty string returns "".
                    Return CType(Me(Me.tableaTraceability.TraceabilityWelderID1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityWelderID1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityWelderID1Column) = value
            End Set
        End Property

        ''' <summary>
        ''' An empty string does not count as null, so a slot filled with "" returns False here.
        ''' Only DBNull returns True.
        ''' </summary>
        Public Function IsTraceabilityWelderID1Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityWelderID1Column)
        End Function

        Public Sub SetTraceabilityWelderID1Null()
            Me(Me.tableaTraceability.TraceabilityWelderID1Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityWelderID2() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityWelderID2Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityWelderID2 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityWelderID2Column) = value
            End Set
        End Property

        Public Function IsTraceabilityWelderID2Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityWelderID2Column)
        End Function

        Public Sub SetTraceabilityWelderID2Null()
            Me(Me.tableaTraceability.TraceabilityWelderID2Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityWelderID3() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityWelderID3Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityWelderID3 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityWelderID3Column) = value
            End Set
        End Property

        Public Function IsTraceabilityWelderID3Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityWelderID3Column)
        End Function

        Public Sub SetTraceabilityWelderID3Null()
            Me(Me.tableaTraceability.TraceabilityWelderID3Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityWelderID4() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityWelderID4Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityWelderID4 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityWelderID4Column) = value
            End Set
        End Property

        Public Function IsTraceabilityWelderID4Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityWelderID4Column)
        End Function

        Public Sub SetTraceabilityWelderID4Null()
            Me(Me.tableaTraceability.TraceabilityWelderID4Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityPass1() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityPass1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityPass1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityPass1Column) = value
            End Set
        End Property

        Public Function IsTraceabilityPass1Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityPass1Column)
        End Function

        Public Sub SetTraceabilityPass1Null()
            Me(Me.tableaTraceability.TraceabilityPass1Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityPass2() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityPass2Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityPass2 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityPass2Column) = value
            End Set
        End Property

        Public Function IsTraceabilityPass2Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityPass2Column)
        End Function

        Public Sub SetTraceabilityPass2Null()
            Me(Me.tableaTraceability.TraceabilityPass2Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityPass3() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityPass3Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityPass3 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityPass3Column) = value
            End Set
        End Property

        Public Function IsTraceabilityPass3Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityPass3Column)
        End Function

        Public Sub SetTraceabilityPass3Null()
            Me(Me.tableaTraceability.TraceabilityPass3Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityPass4() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityPass4Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityPass4 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityPass4Column) = value
            End Set
        End Property

        Public Function IsTraceabilityPass4Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityPass4Column)
        End Function

        Public Sub SetTraceabilityPass4Null()
            Me(Me.tableaTraceability.TraceabilityPass4Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityProcess1() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityProcess1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityProcess1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityProcess1Column) = value
            End Set
        End Property

        Public Function IsTraceabilityProcess1Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityProcess1Column)
        End Function

        Public Sub SetTraceabilityProcess1Null()
            Me(Me.tableaTraceability.TraceabilityProcess1Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityProcess2() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityProcess2Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityProcess2 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityProcess2Column) = value
            End Set
        End Property

        Public Function IsTraceabilityProcess2Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityProcess2Column)
        End Function

        Public Sub SetTraceabilityProcess2Null()
            Me(Me.tableaTraceability.TraceabilityProcess2Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityProcess3() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityProcess3Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityProcess3 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityProcess3Column) = value
            End Set
        End Property

        Public Function IsTraceabilityProcess3Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityProcess3Column)
        End Function

        Public Sub SetTraceabilityProcess3Null()
            Me(Me.tableaTraceability.TraceabilityProcess3Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityProcess4() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityProcess4Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityProcess4 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityProcess4Column) = value
            End Set
        End Property

        Public Function IsTraceabilityProcess4Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityProcess4Column)
        End Function

        Public Sub SetTraceabilityProcess4Null()
            Me(Me.tableaTraceability.TraceabilityProcess4Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityBatch1() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityBatch1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityBatch1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityBatch1Column) = value
            End Set
        End Property

        Public Function IsTraceabilityBatch1Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityBatch1Column)
        End Function

        Public Sub SetTraceabilityBatch1Null()
            Me(Me.tableaTraceability.TraceabilityBatch1Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityBatch2() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityBatch2Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityBatch2 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityBatch2Column) = value
            End Set
        End Property

        Public Function IsTraceabilityBatch2Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityBatch2Column)
        End Function

        Public Sub SetTraceabilityBatch2Null()
            Me(Me.tableaTraceability.TraceabilityBatch2Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityBatch3() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityBatch3Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityBatch3 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityBatch3Column) = value
            End Set
        End Property

        Public Function IsTraceabilityBatch3Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityBatch3Column)
        End Function

        Public Sub SetTraceabilityBatch3Null()
            Me(Me.tableaTraceability.TraceabilityBatch3Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityBatch4() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityBatch4Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityBatch4 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityBatch4Column) = value
            End Set
        End Property

        Public Function IsTraceabilityBatch4Null() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityBatch4Column)
        End Function

        Public Sub SetTraceabilityBatch4Null()
            Me(Me.tableaTraceability.TraceabilityBatch4Column) = System.Convert.DBNull
        End Sub

        Public Property TraceabilityProcedure() As String
            Get
                Try
                    Return CType(Me(Me.tableaTraceability.TraceabilityProcedureColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TraceabilityProcedure because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaTraceability.TraceabilityProcedureColumn) = value
            End Set
        End Property

        Public Function IsTraceabilityProcedureNull() As Boolean
            Return Me.IsNull(Me.tableaTraceability.TraceabilityProcedureColumn)
        End Function

        Public Sub SetTraceabilityProcedureNull()
            ' Same as the other SetNull methods: the column refuses DBNull, so this fails once the
            ' row is in the table.
            Me(Me.tableaTraceability.TraceabilityProcedureColumn) = System.Convert.DBNull
        End Sub

    End Class


    ''' <summary>
    ''' Event data for the typed row events. The row and action are fixed when the event is created.
    ''' </summary>
    Public Class aTraceabilityRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' Set once in the constructor. No setter exists, so handlers cannot swap the row.
        ''' </summary>
        Private eventRow As aTraceabilityRow

        ''' <summary>
        ''' The action is copied from the base event argument.
        ''' </summary>
        Private eventAction As DataRowAction

        ''' <summary>
        ''' The row may be in any state, including Deleted for the deletion events. Handlers must
        ''' check that before reading its fields.
        ''' </summary>
        Public Sub New(ByVal row As aTraceabilityRow, ByVal action As DataRowAction)
            ' The parameterless EventArgs constructor adds no data beyond the two fields set next.
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aTraceabilityRow
            Get
                ' The reference is the live row in the table, so changes a handler makes through
                ' it change the table itself.
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                ' This holds Delete for the deletion events, and Commit for the RowChanged raised
                ' by AcceptChanges.
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
