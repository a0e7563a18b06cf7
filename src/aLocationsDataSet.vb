' A strongly typed ADO.NET DataSet holding a single table of locations, where each row has a
' 64-bit numeric key and a required description of up to 250 characters. The outer class builds
' its table in InitClassBase and keeps a field pointing at it. InitVars keeps that field current;
' it runs after cloning, after reading XML, after deserialization, and whenever a table or
' relation is removed. The nested table class defines the columns, creates typed rows through
' NewRowFromBuilder, and re-raises the base row events as typed events. Each row reads its values
' through the column fields its table stores, so those fields must be set before any row is used.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlTypes
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema


''' <summary>
''' Serializable, so the protected constructor that takes SerializationInfo is the path that
''' rebuilds an instance from a formatter stream.
''' </summary>
<Serializable()> _
Public Class aLocationsDataSet
    Inherits DataSet
    ''' <summary>
    ''' Points at the one typed table. InitClassBase sets it and InitVars refreshes it. It becomes
    ''' Nothing when no table named "aLocations" is present.
    ''' </summary>
    Private tableaLocations As aLocationsDataTable
    ''' <summary>
    ''' Defaults to IncludeSchema. Reading XML and deserializing branch on the mode detected in the
    ''' incoming data, not on this field.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aLocations() As aLocationsDataTable
        Get
            Return Me.tableaLocations
        End Get
    End Property

    ''' <summary>
    ''' The schema is built inside BeginInit/EndInit. The SchemaChanged handlers are attached only
    ''' after InitClass, so adding the table during setup is not seen by them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One delegate serves both collections, so a removal from either one triggers a single
        ' InitVars refresh.
        Dim schemaChangedDelegate As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Tables.CollectionChanged, schemaChangedDelegate
        AddHandler Me.Relations.CollectionChanged, schemaChangedDelegate
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The value is kept in this class's own field rather than the base property, so it defaults to
    ''' IncludeSchema for every instance.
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
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Like Tables, this shadow changes only designer visibility and hands back the base
    ''' collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' The DefaultValue of True lets a designer skip writing the property when it is left at true.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the names, namespace and table. The dataset-level extended properties that
    ''' InitClass adds are not recreated here.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub
    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type. InitVars then points
    ''' aLocations and the column fields at the table now held by the clone.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As aLocationsDataSet = CType(MyBase.Clone, aLocationsDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the Tables collection, because the constructor
    ''' already creates the table.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Hides the typed aLocations property from designer serialization for the same reason as
    ''' Tables.
    ''' </summary>
    Private Function ShouldSerializeaLocations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an embedded schema, everything is read into a plain DataSet first. Only a typed table
    ''' shell is added here; its columns and rows arrive through Merge with MissingSchemaAction.Add.
    ''' Without an embedded schema, the XML is read straight into the existing typed schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the existing tables and relations, so the schema comes entirely from
            ' the XML.
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            ' If the XML has no table with this name, no typed table is added. Merge then brings
            ' in plain tables, and InitVars leaves tableaLocations as Nothing.
            If (Not (ds.Tables("aLocations")) Is Nothing) Then
                Me.Tables.Add(New aLocationsDataTable(ds.Tables("aLocations")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With preserveChanges set to False, the incoming values overwrite any matching rows.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Extended properties are emptied before reading, and the earlier entries are put back
            ' afterwards for any key the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            ' Clearing first means keys present in the XML replace the old values instead of
            ' colliding with them on Add.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' The read may have replaced the table or its columns, so the cached references are
            ' refreshed.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The schema is written to memory and parsed back into an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding to position 0 is required; otherwise the reader would start at the end of the
        ' stream and find nothing.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing False refreshes only the table reference and leaves the table's own column fields
    ''' alone. This suits binary deserialization, where the table's own serialization constructor
    ''' has already bound its columns.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableaLocations = CType(Me.Tables("aLocations"), aLocationsDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaLocations) Is Nothing) Then
                Me.tableaLocations.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals refresh the cache. Additions leave tableaLocations unchanged until the next
    ''' InitVars call.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this dataset's full schema to the set. It returns a complex type whose content is one
    ''' wildcard element in the dataset's namespace, so the actual structure is taken from the added
    ''' schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New aLocationsDataSet()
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
    ''' Passing False to the base constructor stops it from building the schema, so this constructor
    ''' chooses how the schema is rebuilt.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' In binary form the base has already restored the tables, typed ones included, so only
        ' the references and handlers need to be set.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
        Else
            ' XML form: the schema text is stored under the "XmlSchema" entry and must be loaded
            ' before any row data.
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
            If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
                Dim ds As New DataSet()
                Dim schemaReader As New XmlTextReader(New StringReader(strSchema))
                ' Setting the resolver to Nothing stops the reader from fetching external
                ' resources that the schema text refers to.
                schemaReader.XmlResolver = Nothing
                ds.ReadXmlSchema(schemaReader)
                If (Not (ds.Tables("aLocations")) Is Nothing) Then
                    Me.Tables.Add(New aLocationsDataTable(ds.Tables("aLocations")))
                End If
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
                ' The table reference must be in place before GetSerializationData fills rows into
                ' it.
                Me.InitVars()
            Else
                Dim schemaReader As New XmlTextReader(New StringReader(strSchema))
                schemaReader.XmlResolver = Nothing
                Me.ReadXmlSchema(schemaReader)
            End If
            ' Reads the serialized rows into the schema just rebuilt. It depends on the schema
            ' steps above having run first.
            Me.GetSerializationData(info, context)
            Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        End If
    End Sub

    ''' <summary>
    ''' Runs only from the public constructor, once per instance. Adding any of these keys a second
    ''' time would throw, because PropertyCollection rejects duplicate keys. The values are plain
    ''' strings for other code to read; they do not change DataSet behavior.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "aLocationsDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2130")
        Me.ExtendedProperties.Add("DataSetName", "aLocationsDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaLocationsDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "aLocations")
        Me.ExtendedProperties.Add("ObjectDescription", "aLocations")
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
    ''' Shared by the public constructor and InitializeDerivedDataSet. It creates the typed table
    ''' and registers it, so the Tables collection and the cached field refer to the same object.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "aLocationsDataSet"
        Me.Namespace = "http://www.tempuri.org/aLocations"
        Me.tableaLocations = New aLocationsDataTable()
        Me.Tables.Add(Me.tableaLocations)
    End Sub

    ''' <summary>
    ''' The signature of the four typed row events raised by aLocationsDataTable.
    ''' </summary>
    Public Delegate Sub aLocationsRowChangeEventHandler(ByVal sender As Object, ByVal e As aLocationsRowChangeEvent)

    ''' <summary>
    ''' The typed table. Its column fields are set either by InitClass, when it is built, or by
    ''' InitVars, which looks the columns up by name after cloning, deserialization or merging.
    ''' </summary>
    <Serializable()> _
    Public Class aLocationsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        Private columnLocationID As DataColumn
        Private columnLocationDescription As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass, so the columns are added to a table already named
        ''' "aLocations".
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aLocations"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, not columns or rows. CaseSensitive, Locale and
        ''' Namespace are copied only when they differ from the source's dataset; otherwise they
        ''' follow whichever dataset this table joins. Locales are compared by their ToString names.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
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
        ''' Equals Rows.Count, which also counts rows marked Deleted that have not yet been
        ''' accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast cannot fail for rows created by this table. An index out of range throws from
        ''' Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aLocationsRow
            Get
                Return CType(Me.Rows(index), aLocationsRow)
            End Get
        End Property

        Public Event aLocationsRowChanged As aLocationsRowChangeEventHandler

        Public Event aLocationsRowChanging As aLocationsRowChangeEventHandler

        Public Event aLocationsRowDeleted As aLocationsRowChangeEventHandler

        Public Event aLocationsRowDeleting As aLocationsRowChangeEventHandler

        ''' <summary>
        ''' Builds a type that allows any number of XML Schema elements (Decimal.MaxValue marks
        ''' unbounded), followed by one required diffgram element. Two fixed attributes carry the
        ''' dataset namespace and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As XmlSchemaComplexType
            Dim type As New XmlSchemaComplexType()
            Dim sequence As New XmlSchemaSequence()
            Dim ds As New aLocationsDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aLocationsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' Once the base has restored the columns, InitVars binds the column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property LocationIDColumn() As DataColumn
            Get
                Return Me.columnLocationID
            End Get
        End Property

        Public ReadOnly Property LocationDescriptionColumn() As DataColumn
            Get
                Return Me.columnLocationDescription
            End Get
        End Property

        ''' <summary>
        ''' NewRow assigns the next auto-increment ID. Starting from an empty table, the first call
        ''' gets LocationID -1, the next -2, and so on. Rows.Add then enforces the not-null and
        ''' unique rules.
        ''' </summary>
        Public Function AddaLocationsRow(ByVal locationDescription As String) As aLocationsRow
            Dim rowaLocationsRow As aLocationsRow = CType(Me.NewRow, aLocationsRow)
            rowaLocationsRow("LocationDescription") = locationDescription
            Me.Rows.Add(rowaLocationsRow)
            Return rowaLocationsRow
        End Function

        ''' <summary>
        ''' Looks the row up by primary key and returns Nothing when no row has that ID.
        ''' </summary>
        Public Function FindByLocationID(ByVal locationID As Long) As aLocationsRow
            Return CType(Me.Rows.Find(New Object() {locationID}), aLocationsRow)
        End Function

        ''' <summary>
        ''' A column missing by name leaves its field Nothing, and the row accessors then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnLocationID = Me.Columns("LocationID")
            Me.columnLocationDescription = Me.Columns("LocationDescription")
        End Sub

        ''' <summary>
        ''' Creates the two columns with their constraints, adds them, sets the primary key and
        ''' attaches table metadata. Calling it again on the same table would fail on duplicate
        ''' column names.
        ''' </summary>
        Public Sub InitClass()
            Me.columnLocationID = New DataColumn("LocationID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnLocationID.AllowDBNull = False
            Me.columnLocationID.Caption = "Location ID"
            Me.columnLocationID.Unique = True
            ' A seed and step of -1 give new rows -1, -2, -3 in the order they are added. These
            ' can only clash with other negative IDs.
            Me.columnLocationID.AutoIncrement = True
            Me.columnLocationID.AutoIncrementSeed = -1
            Me.columnLocationID.AutoIncrementStep = -1
            ' These entries are descriptive strings only. Null and key behavior come from
            ' AllowDBNull, Unique and PrimaryKey, not from entries such as "AllowDBNulls" or
            ' "IsKey".
            Me.columnLocationID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLocationID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLocationID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLocationID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLocationID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLocationID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnLocationID.ExtendedProperties.Add("IsKey", "true")
            Me.columnLocationID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnLocationID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnLocationID.ExtendedProperties.Add("Description", "Location ID")
            Me.columnLocationID.ExtendedProperties.Add("Length", "12")
            Me.columnLocationID.ExtendedProperties.Add("Decimals", "0")
            Me.columnLocationID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnLocationID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnLocationID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnLocationID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLocationID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLocationID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLocationID.ExtendedProperties.Add("Deklarit.InternalName", "LocationID")
            Me.Columns.Add(Me.columnLocationID)
            Me.columnLocationDescription = New DataColumn("LocationDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLocationDescription.AllowDBNull = False
            Me.columnLocationDescription.Caption = "Location Description"
            ' Enforced when a value is set: a string longer than 250 characters throws
            ' ArgumentException.
            Me.columnLocationDescription.MaxLength = 250
            ' A DBNull default on a column that disallows nulls means a row from NewaLocationsRow
            ' must be given a description before Rows.Add, or the add throws
            ' NoNullAllowedException.
            Me.columnLocationDescription.DefaultValue = System.Convert.DBNull
            Me.columnLocationDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLocationDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLocationDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLocationDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLocationDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLocationDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnLocationDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnLocationDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnLocationDescription.ExtendedProperties.Add("Description", "Location Description")
            Me.columnLocationDescription.ExtendedProperties.Add("Length", "250")
            Me.columnLocationDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnLocationDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnLocationDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnLocationDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnLocationDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLocationDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLocationDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLocationDescription.ExtendedProperties.Add("Deklarit.InternalName", "LocationDescription")
            Me.Columns.Add(Me.columnLocationDescription)
            ' Makes LocationID the key that Rows.Find, and therefore FindByLocationID, searches
            ' on.
            Me.PrimaryKey = New DataColumn() {Me.columnLocationID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "aLocations")
            Me.ExtendedProperties.Add("Description", "aLocations")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base handlers run first, then the typed event. The cast holds because every row
        ''' comes from NewRowFromBuilder. The Nothing check avoids building the event arguments when
        ''' no one is listening.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.aLocationsRowChangedEvent) Is Nothing) Then
                RaiseEvent aLocationsRowChanged(Me, New aLocationsRowChangeEvent(CType(e.Row, aLocationsRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before a change is committed; same order and check as OnRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.aLocationsRowChangingEvent) Is Nothing) Then
                RaiseEvent aLocationsRowChanging(Me, New aLocationsRowChangeEvent(CType(e.Row, aLocationsRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after a row is marked deleted, with the same pattern.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.aLocationsRowDeletedEvent) Is Nothing) Then
                RaiseEvent aLocationsRowDeleted(Me, New aLocationsRowChangeEvent(CType(e.Row, aLocationsRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before a deletion, with the same pattern.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.aLocationsRowDeletingEvent) Is Nothing) Then
                RaiseEvent aLocationsRowDeleting(Me, New aLocationsRowChangeEvent(CType(e.Row, aLocationsRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection entirely instead of marking it Deleted,
        ''' so no pending delete remains for later processing.
        ''' </summary>
        Public Sub RemoveaLocationsRow(ByVal row As aLocationsRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Enumerates the raw Rows collection. Each item is an aLocationsRow typed as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Refreshes the column fields so the clone's rows read the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aLocationsDataTable = CType(MyBase.Clone, aLocationsDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must come from this table's NewaLocationsRow and not belong to another table;
        ''' otherwise Rows.Add throws.
        ''' </summary>
        Public Sub AddaLocationsRow(ByVal row As aLocationsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewaLocationsRow() As aLocationsRow
            Return CType(Me.NewRow, aLocationsRow)
        End Function

        ''' <summary>
        ''' Every row the base creates goes through here, which is what makes the casts to
        ''' aLocationsRow elsewhere hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aLocationsRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base DataTable which row class to use for typed row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aLocationsRow)
        End Function

    End Class

    ''' <summary>
    ''' Represents strongly named DataRow class.
    '''</summary>
    Public Class aLocationsRow
        Inherits DataRow
        ''' <summary>
        ''' Captured once at construction and used for every column lookup in this row.
        ''' </summary>
        Private tableaLocations As aLocationsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaLocations = CType(Me.Table, aLocationsDataTable)
        End Sub

        Public Property LocationID() As Long
            Get
                ' A DBNull value makes this cast throw InvalidCastException directly; unlike
                ' LocationDescription, it is not wrapped.
                Return CType(Me(Me.tableaLocations.LocationIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaLocations.LocationIDColumn) = value
            End Set
        End Property

        Public Function IsLocationIDNull() As Boolean
            Return Me.IsNull(Me.tableaLocations.LocationIDColumn)
        End Function

        Public Property LocationDescription() As String
            Get
                Try
                    ' A DBNull description fails the cast to String. The failure is rethrown as
                    ' StrongTypingException, with the original exception as its inner exception.
                    Return CType(Me(Me.tableaLocations.LocationDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LocationDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaLocations.LocationDescriptionColumn) = value
            End Set
        End Property

        Public Function IsLocationDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaLocations.LocationDescriptionColumn)
        End Function

        ''' <summary>
        ''' The column disallows nulls, so a row left this way is rejected when it is added or when
        ''' its current edit ends.
        ''' </summary>
        Public Sub SetLocationDescriptionNull()
            Me(Me.tableaLocations.LocationDescriptionColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction for the four typed events. Both values are fixed
    ''' in the constructor.
    ''' </summary>
    Public Class aLocationsRowChangeEvent
        Inherits EventArgs
        Private eventRow As aLocationsRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aLocationsRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aLocationsRow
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
