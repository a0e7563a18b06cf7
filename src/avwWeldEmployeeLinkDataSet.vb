' Provides a strongly typed DataSet holding one table, aWeldEmployeeLink, with five Int64 columns,
' typed row accessors and typed row-change events. Construction runs InitClass between BeginInit
' and EndInit; InitClassBase creates the table, whose own constructor builds the columns, and
' InitClass then adds dataset-level ExtendedProperties. The dataset keeps a cached table field and
' the table keeps cached column fields, and InitVars looks both up again by name after Clone, XML
' reading, deserialization or removal of a table. Any path that replaces the schema therefore has
' to end with InitVars before the typed properties are used. Serialization supports binary and XML
' schema modes, and the XML mode rebuilds the typed table from a plain DataSet.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema


''' <summary>
''' Marked Serializable so binary serialization can reach the protected serialization constructor
''' below, which rebuilds the cached fields after the base class restores the tables.
''' </summary>
<Serializable()> _
Public Class avwWeldEmployeeLinkDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference to the table in Tables, set by InitClassBase and refreshed by
    ''' InitVars. It becomes Nothing when Tables holds no table of that name, because the
    ''' collection's name lookup then returns Nothing.
    ''' </summary>
    Private tableaWeldEmployeeLink As aWeldEmployeeLinkDataTable

    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode, starting at IncludeSchema, the
    ''' mode that makes serialization carry the schema with the data.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Returns the cached field without a lookup, so it is only as current as the last InitVars
    ''' call; after the table is removed, SchemaChanged resets it to Nothing.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aWeldEmployeeLink() As aWeldEmployeeLinkDataTable
        Get
            Return Me.tableaWeldEmployeeLink
        End Get
    End Property

    ''' <summary>
    ''' The handlers are attached after InitClass, so the table added during construction raises
    ''' nothing of interest here. SchemaChanged reacts only to removals anyway.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Overridden so the chosen mode is kept in this instance's own field and read back from there.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return _schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            _schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property only to hide it from designer serialization, and returns the same
    ''' base collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Hidden from designer serialization like Tables, and returns the base collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' The DefaultValue attribute tells designers that True is the default, so only a False value
    ''' is persisted. Reads and writes go straight to the base property.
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
    ''' Runs InitClassBase only, so the table, name and namespace are rebuilt but InitClass's
    ''' dataset-level ExtendedProperties are not added.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' After the base clone copies the structure, InitVars points the clone's cached table field
    ''' and its column fields at the objects in the clone's own collections, not at this instance's.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As avwWeldEmployeeLinkDataSet = CType(MyBase.Clone, avwWeldEmployeeLinkDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the table collection out of designer serialization, because the
    ''' constructor rebuilds it.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Relations are likewise left out of designer serialization; InitClass creates none.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Keeps the aWeldEmployeeLink property out of designer serialization, in line with the Hidden
    ''' Tables property.
    ''' </summary>
    Private Function ShouldSerializeaWeldEmployeeLink() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The reader decides the path. With an included schema, the current content is reset and
    ''' rebuilt from a plain DataSet. Otherwise the XML is read straight into the existing typed
    ''' structure. Both paths finish with InitVars because the table object may have been replaced.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            ' If the XML has no table of this name, no typed table is added, and after InitVars
            ' the cached field stays Nothing.
            If Not (ds.Tables("aWeldEmployeeLink") Is Nothing) Then
                ' The copy constructor carries over only table-level settings, not columns or
                ' rows. The columns and data arrive through the Merge below, and Merge finds this
                ' typed table by name.
                Tables.Add(New aWeldEmployeeLinkDataTable(ds.Tables("aWeldEmployeeLink")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' Settings are copied before the Merge so the merge runs under the incoming case
            ' sensitivity, locale and constraint rules.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Passing False for preserveChanges lets incoming values overwrite existing ones.
            ' MissingSchemaAction.Add creates any columns and tables the typed structure does not
            ' yet have.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Refreshes the dataset field and, through it, the table's column fields, which were
            ' still Nothing after the copy constructor.
            Me.InitVars()
        Else
            ' The dataset-level entries added by InitClass are cleared, and put back afterwards for
            ' any key the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            ' The entries were first copied into a separate Hashtable, so clearing the live
            ' collection does not empty the saved copy. Keys read from the XML take precedence
            ' over the saved ones.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' Refreshes the cached references after ReadXml changes the structure.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this dataset's schema into memory and parses it back as an XmlSchema object. A
    ''' Nothing encoding makes XmlTextWriter use UTF-8.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As IO.MemoryStream = New IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream to its start; without this, XmlSchema.Read would begin at the end of
        ' what was written and find no schema.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' The common form, which also refreshes the table's column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Pass False when the table has already set up its own column fields, as the table's
    ''' serialization constructor does, so that only the dataset field is refreshed.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableaWeldEmployeeLink = CType(Me.Tables("aWeldEmployeeLink"), aWeldEmployeeLinkDataTable)
        If initTable Then
            If Not (Me.tableaWeldEmployeeLink Is Nothing) Then
                Me.tableaWeldEmployeeLink.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only Remove actions are handled. After the table is removed, InitVars finds no table of that
    ''' name and sets the cached field to Nothing instead of keeping a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a throwaway instance to add its schema to xs. It returns a complex type whose
    ''' sequence holds one wildcard element limited to the dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As avwWeldEmployeeLinkDataSet = New avwWeldEmployeeLinkDataSet
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As XmlSchemaAny = New XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Passing False tells the base constructor not to build the schema itself, so this constructor
    ''' chooses how the structure is restored.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)

        ' In binary form the base class has already restored the tables. The table's serialization
        ' constructor has set up its columns, so only the dataset field needs refreshing before
        ' the early return.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as a string under the "XmlSchema" key and must be loaded before
        ' GetSerializationData can place rows into it.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' With an included schema the typed table is rebuilt through a plain DataSet, as in
        ' ReadXmlSerializable. Otherwise the schema is read straight into this instance.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
            ' The typed table is added only when the serialized schema names it; if it is absent,
            ' the cached field remains Nothing.
            If Not (ds.Tables("aWeldEmployeeLink") Is Nothing) Then
                Me.Tables.Add(New aWeldEmployeeLinkDataTable(ds.Tables("aWeldEmployeeLink")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merging the schema-only DataSet adds the columns to the typed table. The rows come
            ' later from GetSerializationData.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the structure built above, which is why this call comes
        ' after the schema steps.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        ' MyBase.Tables and Me.Relations are the same base collections that the shadowing
        ' properties return, so both subscriptions reach the same handler as in the parameterless
        ' constructor.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Runs only once per instance. The ExtendedProperties collection is a Hashtable, and Add
    ''' throws ArgumentException on a key that is already present, so a second call would fail.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        ' These string entries are metadata for consumers of ExtendedProperties. Nothing in this
        ' class reads them or changes its behaviour because of them.
        Me.ExtendedProperties.Add("DataAdapterName", "avwWeldEmployeeLinkDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2153")
        Me.ExtendedProperties.Add("DataSetName", "avwWeldEmployeeLinkDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwWeldEmployeeLinkDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwWeldEmployeeLink")
        Me.ExtendedProperties.Add("ObjectDescription", "avwWeldEmployeeLink")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aWeldEmployeeLink")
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
    ''' The new table's constructor has already created its columns, so the table joins Tables fully
    ''' formed. The field is set before the Add so it never points at something outside the
    ''' collection.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwWeldEmployeeLinkDataSet"
        Me.Namespace = "http://www.tempuri.org/avwWeldEmployeeLink"
        Me.tableaWeldEmployeeLink = New aWeldEmployeeLinkDataTable
        MyBase.Tables.Add(Me.tableaWeldEmployeeLink)
    End Sub

    ''' <summary>
    ''' Implements IEnumerable over Rows, so For Each yields each row as Object and the caller has
    ''' to cast it to aWeldEmployeeLinkRow.
    ''' </summary>
    <Serializable()> _
    Public Class aWeldEmployeeLinkDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references, set by InitClass when the table is built and by InitVars after
        ''' cloning or deserialization. Each is Nothing if no column of that name exists.
        ''' </summary>
        Private columnWeldEmployeeLinkID As DataColumn
        Private columnWeldEmployeeLinkEmployeeID As DataColumn
        Private columnWeldEmployeeLinkProcessID As DataColumn
        Private columnWeldEmployeeLinkPassID As DataColumn
        Private columnWeldID As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass so the table already has its name when it is added to
        ''' a DataSet.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aWeldEmployeeLink"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings and adds no columns, so the column fields stay Nothing
        ''' until InitVars runs after a Merge. The source table must belong to a DataSet, because
        ''' its settings are compared with that DataSet's. For example, a source with CaseSensitive
        ''' True in a DataSet with False gives the copy True.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture names, through ToString, instead of as
            ' objects.
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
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
        ''' Hidden from property browsers; the value is Rows.Count, which also counts rows marked
        ''' Deleted until changes are accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast always succeeds because NewRowFromBuilder makes every row of this table typed.
        ''' An index outside 0 to Count-1 makes the Rows indexer throw.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aWeldEmployeeLinkRow
            Get
                Return CType(Me.Rows(index), aWeldEmployeeLinkRow)
            End Get
        End Property

        ''' <summary>
        ''' Raised by OnRowChanged after the base handlers, with the row already cast to the typed
        ''' class.
        ''' </summary>
        Public Event aWeldEmployeeLinkRowChanged As aWeldEmployeeLinkRowChangeEventHandler

        ''' <summary>
        ''' Raised by OnRowChanging before the change takes effect.
        ''' </summary>
        Public Event aWeldEmployeeLinkRowChanging As aWeldEmployeeLinkRowChangeEventHandler

        ''' <summary>
        ''' Raised by OnRowDeleted after a row has been marked deleted.
        ''' </summary>
        Public Event aWeldEmployeeLinkRowDeleted As aWeldEmployeeLinkRowChangeEventHandler

        ''' <summary>
        ''' Raised by OnRowDeleting before a row is marked deleted.
        ''' </summary>
        Public Event aWeldEmployeeLinkRowDeleting As aWeldEmployeeLinkRowChangeEventHandler

        ''' <summary>
        ''' The row must come from this table's NewaWeldEmployeeLinkRow or NewRow and must not be
        ''' attached yet; DataRowCollection.Add rejects rows that belong elsewhere.
        ''' </summary>
        Public Overloads Sub AddaWeldEmployeeLinkRow(ByVal row As aWeldEmployeeLinkRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The array order must match the column order set up in InitClass. For example,
        ''' AddaWeldEmployeeLinkRow(1, 2, 3, 4, 5) sets WeldEmployeeLinkID 1,
        ''' WeldEmployeeLinkEmployeeID 2, WeldEmployeeLinkProcessID 3, WeldEmployeeLinkPassID 4 and
        ''' WeldID 5. Because the parameters are Long, this overload cannot store DBNull.
        ''' </summary>
        Public Overloads Function AddaWeldEmployeeLinkRow(ByVal weldEmployeeLinkID As Long, ByVal weldEmployeeLinkEmployeeID As Long, ByVal weldEmployeeLinkProcessID As Long, ByVal weldEmployeeLinkPassID As Long, ByVal weldID As Long) As aWeldEmployeeLinkRow
            Dim rowaWeldEmployeeLinkRow As aWeldEmployeeLinkRow = CType(Me.NewRow, aWeldEmployeeLinkRow)
            rowaWeldEmployeeLinkRow.ItemArray = New Object() {weldEmployeeLinkID, weldEmployeeLinkEmployeeID, weldEmployeeLinkProcessID, weldEmployeeLinkPassID, weldID}
            Me.Rows.Add(rowaWeldEmployeeLinkRow)
            Return rowaWeldEmployeeLinkRow
        End Function

        ''' <summary>
        ''' Returns a detached row whose columns hold DBNull, the DefaultValue set in InitClass. The
        ''' row joins the table only when it is passed to AddaWeldEmployeeLinkRow.
        ''' </summary>
        Public Function NewaWeldEmployeeLinkRow() As aWeldEmployeeLinkRow
            Return CType(Me.NewRow, aWeldEmployeeLinkRow)
        End Function

        ''' <summary>
        ''' The base NewRow calls this factory, which is what makes every row of this table an
        ''' aWeldEmployeeLinkRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWeldEmployeeLinkRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type this table creates, in line with NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWeldEmployeeLinkRow)
        End Function

        ''' <summary>
        ''' InitVars looks the column fields up again in the clone's own Columns, so the clone does
        ''' not keep references to this table's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aWeldEmployeeLinkDataTable = CType(MyBase.Clone, aWeldEmployeeLinkDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Enumerates Rows directly, including rows marked Deleted; reading a field of such a row
        ''' throws DeletedRowInaccessibleException.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Looks up every column by its fixed name; a missing or renamed column leaves its field
        ''' Nothing, and the matching typed row property then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnWeldEmployeeLinkID = Me.Columns("WeldEmployeeLinkID")
            Me.columnWeldEmployeeLinkEmployeeID = Me.Columns("WeldEmployeeLinkEmployeeID")
            Me.columnWeldEmployeeLinkProcessID = Me.Columns("WeldEmployeeLinkProcessID")
            Me.columnWeldEmployeeLinkPassID = Me.Columns("WeldEmployeeLinkPassID")
            Me.columnWeldID = Me.Columns("WeldID")
        End Sub

        ''' <summary>
        ''' Public and not guarded, so a second call would fail on the first Columns.Add with a
        ''' duplicate column name. Each column is Int64 with DefaultValue DBNull, so new rows start
        ''' with all fields null.
        ''' </summary>
        Public Sub InitClass()
            Me.columnWeldEmployeeLinkID = New DataColumn("WeldEmployeeLinkID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnWeldEmployeeLinkID.Caption = "Weld Employee Link ID"
            Me.columnWeldEmployeeLinkID.DefaultValue = Convert.DBNull
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            ' The entries AutoNumber, ReadOnly, AllowDBNulls and Length are stored only as
            ' strings. They set no DataColumn setting such as AutoIncrement, ReadOnly or
            ' AllowDBNull, and the column keeps accepting DBNull and any Int64.
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("IsKey", "false")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Description", "Weld Employee Link ID")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Length", "12")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Decimals", "0")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWeldEmployeeLinkID.ExtendedProperties.Add("Deklarit.InternalName", "WeldEmployeeLinkID")
            MyBase.Columns.Add(Me.columnWeldEmployeeLinkID)
            Me.columnWeldEmployeeLinkEmployeeID = New DataColumn("WeldEmployeeLinkEmployeeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnWeldEmployeeLinkEmployeeID.Caption = "Weld Employee Link Employee ID"
            Me.columnWeldEmployeeLinkEmployeeID.DefaultValue = Convert.DBNull
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("IsKey", "false")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Description", "Weld Employee Link Employee ID")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Length", "12")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWeldEmployeeLinkEmployeeID.ExtendedProperties.Add("Deklarit.InternalName", "WeldEmployeeLinkEmployeeID")
            MyBase.Columns.Add(Me.columnWeldEmployeeLinkEmployeeID)
            Me.columnWeldEmployeeLinkProcessID = New DataColumn("WeldEmployeeLinkProcessID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnWeldEmployeeLinkProcessID.Caption = "Weld Employee Link Process ID"
            Me.columnWeldEmployeeLinkProcessID.DefaultValue = Convert.DBNull
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("IsKey", "false")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Description", "Weld Employee Link Process ID")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Length", "12")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Decimals", "0")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWeldEmployeeLinkProcessID.ExtendedProperties.Add("Deklarit.InternalName", "WeldEmployeeLinkProcessID")
            MyBase.Columns.Add(Me.columnWeldEmployeeLinkProcessID)
            Me.columnWeldEmployeeLinkPassID = New DataColumn("WeldEmployeeLinkPassID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnWeldEmployeeLinkPassID.Caption = "Weld Employee Link Pass ID"
            Me.columnWeldEmployeeLinkPassID.DefaultValue = Convert.DBNull
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("IsKey", "false")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Description", "Weld Employee Link Pass ID")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Length", "12")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Decimals", "0")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWeldEmployeeLinkPassID.ExtendedProperties.Add("Deklarit.InternalName", "WeldEmployeeLinkPassID")
            MyBase.Columns.Add(Me.columnWeldEmployeeLinkPassID)
            Me.columnWeldID = New DataColumn("WeldID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnWeldID.Caption = "Weld ID"
            Me.columnWeldID.DefaultValue = Convert.DBNull
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            ' WeldID is the only column tagged IsKey "true". No PrimaryKey is set on the table, so
            ' the table itself accepts duplicate WeldID values.
            Me.columnWeldID.ExtendedProperties.Add("IsKey", "true")
            Me.columnWeldID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnWeldID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWeldID.ExtendedProperties.Add("Description", "Weld ID")
            Me.columnWeldID.ExtendedProperties.Add("Length", "12")
            Me.columnWeldID.ExtendedProperties.Add("Decimals", "0")
            Me.columnWeldID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWeldID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnWeldID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWeldID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWeldID.ExtendedProperties.Add("Deklarit.InternalName", "WeldID")
            MyBase.Columns.Add(Me.columnWeldID)
            ' Table-level metadata strings. OrderAttributes names WeldID, but nothing in this
            ' table sorts its rows.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwWeldEmployeeLink")
            Me.ExtendedProperties.Add("Description", "aWeldEmployeeLink")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "WeldID")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base handlers run first and then the typed event. The cast is safe because every row
        ''' here is typed. An exception thrown by a handler reaches the code that made the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aWeldEmployeeLinkRowChanged(Me, New aWeldEmployeeLinkRowChangeEvent(CType(e.Row, aWeldEmployeeLinkRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised while the change is still pending, before it is applied.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aWeldEmployeeLinkRowChanging(Me, New aWeldEmployeeLinkRowChangeEvent(CType(e.Row, aWeldEmployeeLinkRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised after the row has been marked Deleted; field reads on e.Row then throw.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aWeldEmployeeLinkRowDeleted(Me, New aWeldEmployeeLinkRowChangeEvent(CType(e.Row, aWeldEmployeeLinkRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the delete is applied, while the row's values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aWeldEmployeeLinkRowDeleting(Me, New aWeldEmployeeLinkRowChangeEvent(CType(e.Row, aWeldEmployeeLinkRow), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once. Unlike Delete, it leaves no
        ''' Deleted row behind to send to a data source.
        ''' </summary>
        Public Sub RemoveaWeldEmployeeLinkRow(ByVal row As aWeldEmployeeLinkRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for XML schema consumers. It returns a sequence of zero to unbounded
        ''' elements from the XML Schema namespace, where Decimal.MaxValue stands for unbounded,
        ''' followed by exactly one element from the diffgram namespace. Two fixed attributes carry
        ''' the dataset namespace and the table type name. Lax processing validates only the
        ''' elements whose schema is known.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
            Dim ds As avwWeldEmployeeLinkDataSet = New avwWeldEmployeeLinkDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aWeldEmployeeLinkDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns from the serialized data, and InitVars then
        ''' reconnects the cached column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Returns the cached field, so it is Nothing if InitVars found no column of this name.
        ''' </summary>
        Public ReadOnly Property WeldEmployeeLinkIDColumn() As DataColumn
            Get
                Return Me.columnWeldEmployeeLinkID
            End Get
        End Property

        Public ReadOnly Property WeldEmployeeLinkEmployeeIDColumn() As DataColumn
            Get
                Return Me.columnWeldEmployeeLinkEmployeeID
            End Get
        End Property

        Public ReadOnly Property WeldEmployeeLinkProcessIDColumn() As DataColumn
            Get
                Return Me.columnWeldEmployeeLinkProcessID
            End Get
        End Property

        Public ReadOnly Property WeldEmployeeLinkPassIDColumn() As DataColumn
            Get
                Return Me.columnWeldEmployeeLinkPassID
            End Get
        End Property

        Public ReadOnly Property WeldIDColumn() As DataColumn
            Get
                Return Me.columnWeldID
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Each typed property reads and writes through the table reference cached when the row is
    ''' constructed.
    ''' </summary>
    Public Class aWeldEmployeeLinkRow
        Inherits DataRow
        Private tableaWeldEmployeeLink As aWeldEmployeeLinkDataTable

        ''' <summary>
        ''' The base constructor binds the row to its table through the builder, so Me.Table is
        ''' already the typed table when it is cached.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaWeldEmployeeLink = CType(Me.Table, aWeldEmployeeLinkDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value makes the CType to Long throw InvalidCastException, which is rethrown as
        ''' StrongTypingException. Check IsWeldEmployeeLinkIDNull first when the value may be null.
        ''' </summary>
        Public Property WeldEmployeeLinkID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WeldEmployeeLinkID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True when the field holds DBNull, as it does on a new row until a value is assigned.
        ''' </summary>
        Public Function IsWeldEmployeeLinkIDNull() As Boolean
            Return Me.IsNull(Me.tableaWeldEmployeeLink.WeldEmployeeLinkIDColumn)
        End Function

        ''' <summary>
        ''' Writing DBNull succeeds because InitClass leaves the column's AllowDBNull at its default
        ''' of True.
        ''' </summary>
        Public Sub SetWeldEmployeeLinkIDNull()
            Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkIDColumn) = Convert.DBNull
        End Sub


        ''' <summary>
        ''' Same pattern as WeldEmployeeLinkID: a DBNull field makes the getter throw
        ''' StrongTypingException.
        ''' </summary>
        Public Property WeldEmployeeLinkEmployeeID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkEmployeeIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WeldEmployeeLinkEmployeeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkEmployeeIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers test for DBNull before the getter throws.
        ''' </summary>
        Public Function IsWeldEmployeeLinkEmployeeIDNull() As Boolean
            Return Me.IsNull(Me.tableaWeldEmployeeLink.WeldEmployeeLinkEmployeeIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull; the column accepts it because AllowDBNull is left at its default.
        ''' </summary>
        Public Sub SetWeldEmployeeLinkEmployeeIDNull()
            Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkEmployeeIDColumn) = Convert.DBNull
        End Sub


        ''' <summary>
        ''' A DBNull value throws StrongTypingException here, and the setter stores the Long
        ''' directly into the Int64 column.
        ''' </summary>
        Public Property WeldEmployeeLinkProcessID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkProcessIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WeldEmployeeLinkProcessID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkProcessIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Use before reading WeldEmployeeLinkProcessID when the field may be DBNull.
        ''' </summary>
        Public Function IsWeldEmployeeLinkProcessIDNull() As Boolean
            Return Me.IsNull(Me.tableaWeldEmployeeLink.WeldEmployeeLinkProcessIDColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull through the cached table's column reference.
        ''' </summary>
        Public Sub SetWeldEmployeeLinkProcessIDNull()
            Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkProcessIDColumn) = Convert.DBNull
        End Sub


        ''' <summary>
        ''' Reads the pass column and wraps the InvalidCastException caused by DBNull in a
        ''' StrongTypingException.
        ''' </summary>
        Public Property WeldEmployeeLinkPassID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkPassIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WeldEmployeeLinkPassID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkPassIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True when the pass column holds DBNull.
        ''' </summary>
        Public Function IsWeldEmployeeLinkPassIDNull() As Boolean
            Return Me.IsNull(Me.tableaWeldEmployeeLink.WeldEmployeeLinkPassIDColumn)
        End Function

        ''' <summary>
        ''' Clears the pass value to DBNull.
        ''' </summary>
        Public Sub SetWeldEmployeeLinkPassIDNull()
            Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkPassIDColumn) = Convert.DBNull
        End Sub


        ''' <summary>
        ''' Reads the WeldID column, the only one tagged IsKey; DBNull makes it throw
        ''' StrongTypingException like the other properties.
        ''' </summary>
        Public Property WeldID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaWeldEmployeeLink.WeldIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value WeldID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableaWeldEmployeeLink.WeldIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Check this before reading WeldID on a row that may not have been filled.
        ''' </summary>
        Public Function IsWeldIDNull() As Boolean
            Return Me.IsNull(Me.tableaWeldEmployeeLink.WeldIDColumn)
        End Function

        ''' <summary>
        ''' Allowed even though WeldID carries the "AllowDBNulls" "false" metadata string, because
        ''' that string is not applied to the column.
        ''' </summary>
        Public Sub SetWeldIDNull()
            Me(Me.tableaWeldEmployeeLink.WeldIDColumn) = Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event arguments that capture the typed row and the DataRowAction when the table's On*
    ''' overrides raise an event.
    ''' </summary>
    Public Class aWeldEmployeeLinkRowChangeEvent
        Inherits EventArgs
        Private eventRow As aWeldEmployeeLinkRow
        Private eventAction As System.Data.DataRowAction

        ''' <summary>
        ''' Stores the given row and action as they are, without copying or checking for Nothing.
        ''' </summary>
        Public Sub New(ByVal row As aWeldEmployeeLinkRow, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' The same row object the table is changing or deleting, not a copy.
        ''' </summary>
        Public ReadOnly Property Row() As aWeldEmployeeLinkRow
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' The DataRowAction reported by the base DataTable event, such as Add, Change or Delete.
        ''' </summary>
        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Signature shared by all four typed row events of aWeldEmployeeLinkDataTable.
    ''' </summary>
    Public Delegate Sub aWeldEmployeeLinkRowChangeEventHandler(ByVal sender As Object, ByVal e As aWeldEmployeeLinkRowChangeEvent)
End Class
