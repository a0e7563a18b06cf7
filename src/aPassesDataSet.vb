' A typed DataSet holding one table of passes. Each row has an auto-numbered Int64 key and a
' required description of up to 250 characters. The outer class builds the table in InitClassBase
' and caches it in tableaPasses. InitVars re-points that field, and the table's column fields,
' whenever tables are removed, cloned or deserialized. The nested table creates typed rows through
' NewRowFromBuilder and re-raises the four base row events as typed events. Rows read and write
' through the column references cached on the table, so the table's InitVars or InitClass must
' have run before row accessors are used.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Serializable()> _
Public Class aPassesDataSet
	Inherits DataSet

    ''' <summary>
    ''' Cached reference to the single typed table, refreshed by InitVars from Tables("aPasses"); it
    ''' is Nothing when no table of that name exists.
    ''' </summary>
    Private tableaPasses As aPassesDataTable

    ''' <summary>
    ''' The default of IncludeSchema makes ReadXmlSerializable and the deserialization constructor
    ''' rebuild the typed table from the embedded schema.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets the designer persist this table's contents, while the shadowed
    ''' Tables and Relations below are hidden.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aPasses() As aPassesDataTable
        Get
            Return Me.tableaPasses
        End Get
    End Property

    Public Sub New()
        MyBase.new()
        ' BeginInit and EndInit bracket the schema build so the table and its extended properties
        ' are set up as one initialization.
        Me.BeginInit()
        Me.InitClass()
        ' The handler is attached after InitClass, so adding the initial table does not reach
        ' SchemaChanged; it only reacts to Remove.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The override only stores the value, and the base DataSet consults it when serializing.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows only hides the collection from the designer; it returns the same base collection.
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
    ''' DefaultValue(True) keeps the designer from persisting the property while it holds True.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Overloads Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike InitClass, this restores only the name, namespace and typed table, adding no extended
    ''' properties and no schema handlers.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base clone copies the schema, and InitVars then caches the clone's own table and columns
    ''' rather than the source's.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim ds As aPassesDataSet = CType(MyBase.Clone, aPassesDataSet)
        ds.InitVars()
        Return ds
    End Function

    ''' <summary>
    ''' Returning False here and in the two functions below keeps the designer from persisting
    ''' tables and relations separately from the class.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeaPasses() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an embedded schema, the XML is read into a plain DataSet, wrapped into a typed table
    ''' and merged in. Otherwise it is read straight into this instance.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' If the XML has no "aPasses" table, no typed table is added, and after Merge and
            ' InitVars the tableaPasses field is Nothing.
            If (Not (ds.Tables("aPasses")) Is Nothing) Then
                ' The Friend constructor copies only table-level settings; the columns and rows
                ' arrive through the Merge below.
                Me.Tables.Add(New aPassesDataTable(ds.Tables("aPasses")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add lets Merge create the columns on the empty typed table
            ' before its rows are copied, and InitVars then caches those columns.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Extended properties are snapshotted before ReadXml and afterwards restored only for
            ' keys the XML did not supply, so values read from the XML win.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The schema is written to memory and parsed back into an XmlSchema object for the XML
    ''' serializer.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The writer leaves the stream at its end, so it must be rewound before XmlSchema.Read can
        ' see any content.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Refreshes both the dataset's table field and the table's own column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' A missing table yields Nothing. A table named "aPasses" that is not an aPassesDataTable
        ' makes CType throw InvalidCastException.
        Me.tableaPasses = CType(Me.Tables("aPasses"), aPassesDataTable)
        If initTable Then
            If (Not (Me.tableaPasses) Is Nothing) Then
                Me.tableaPasses.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals trigger a refresh. For example, removing the table leaves tableaPasses Nothing
    ''' instead of a stale reference.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Schema provider for XML serialization. It adds this dataset's full schema to xs and returns
    ''' a type whose sequence allows one element in the dataset's namespace. A throwaway instance
    ''' supplies the schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As aPassesDataSet = New aPassesDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
    Delegate Sub aPassesRowChangeEventHandler(ByVal sender As Object, ByVal e As aPassesRowChangeEvent)

    ''' <summary>
    ''' Passing False asks the base not to build the schema itself, so either the binary branch or
    ''' the schema text below supplies it.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' InitVars(False) skips refreshing columns, because each deserialized aPassesDataTable
            ' already ran InitVars in its own constructor.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            ' The early return skips GetSerializationData, since the binary path has already
            ' restored the data.
            Return
        End If
        ' The "XmlSchema" entry holds the schema as text, which either branch below parses.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aPasses")) Is Nothing) Then
                Me.Tables.Add(New aPassesDataTable(ds.Tables("aPasses")))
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
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema is in place, so values land in existing
        ' columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the schema, then attaches descriptive extended properties. ExtendedProperties.Add
    ''' throws on duplicate keys, so this must run once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "aPassesDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2148")
        Me.ExtendedProperties.Add("DataSetName", "aPassesDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaPassesDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "aPasses")
        Me.ExtendedProperties.Add("ObjectDescription", "aPasses")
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
    ''' Shared by InitClass and InitializeDerivedDataSet. The Namespace set here is the one
    ''' GetTypedDataSetSchema and GetTypedTableSchema publish.
    ''' </summary>
    Private Sub InitClassBase()

        Me.DataSetName = "aPassesDataSet"
        Me.Namespace = "http://www.tempuri.org/aPasses"
        Me.tableaPasses = New aPassesDataTable()
        Me.Tables.Add(Me.tableaPasses)

    End Sub


    ''' <summary>
    ''' Typed table for passes, with PassID as primary key and typed add, find, remove and event
    ''' members.
    ''' </summary>
    <Serializable()> _
    Public Class aPassesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references are set by InitClass on creation or looked up by name in InitVars;
        ''' either is Nothing if the column is absent.
        ''' </summary>
        Private columnPassID As DataColumn
        Private columnPassDescription As DataColumn

        Public Sub New()
            MyBase.New()
            ' TableName is set before InitClass so the columns are added to a table already named
            ' "aPasses".
            Me.TableName = "aPasses"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from a table read from XML, but no columns. It reads
        ''' table.DataSet, so the source must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' CaseSensitive, Locale and Namespace are copied only when they differ from the
            ' source's DataSet, so matching values are left to come from the owning DataSet.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture name strings.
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
        ''' The base restores columns and rows, and InitVars then picks the columns up by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Browsable(False) keeps this count out of property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes Rows directly, so an index outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aPassesRow
            Get
                Return CType(Me.Rows(index), aPassesRow)
            End Get
        End Property

        Public ReadOnly Property PassIDColumn() As DataColumn
            Get
                Return Me.columnPassID
            End Get
        End Property

        Public ReadOnly Property PassDescriptionColumn() As DataColumn
            Get
                Return Me.columnPassDescription
            End Get
        End Property

        ''' <summary>
        ''' Each typed event fires from the matching OnRow override, after the base handling.
        ''' </summary>
        Public Event aPassesRowChanged As aPassesRowChangeEventHandler

        Public Event aPassesRowChanging As aPassesRowChangeEventHandler

        Public Event aPassesRowDeleted As aPassesRowChangeEventHandler

        Public Event aPassesRowDeleting As aPassesRowChangeEventHandler

        Public Overloads Sub AddaPassesRow(ByVal row As aPassesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Only the description is supplied, and PassID comes from auto-increment. The description
        ''' must be a non-null string of at most 250 characters, or assignment or Rows.Add throws.
        ''' </summary>
        Public Overloads Function AddaPassesRow(ByVal passDescription As String) As aPassesRow
            Dim row As aPassesRow = CType(Me.NewRow, aPassesRow)
            row.Item("PassDescription") = passDescription
            Me.Rows.Add(row)
            Return row
        End Function

        ''' <summary>
        ''' Returns a detached row; NewRow assigns the next auto-increment PassID, so that value is
        ''' consumed even if the row is never added.
        ''' </summary>
        Public Function NewaPassesRow() As aPassesRow
            Return CType(Me.NewRow, aPassesRow)
        End Function

        ''' <summary>
        ''' The base calls this for every new row, so NewRow, and the CType casts elsewhere, always
        ''' get aPassesRow; GetRowType below must name the same type.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aPassesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aPassesRow)
        End Function

        ''' <summary>
        ''' Rows.Find searches on the primary key set in InitClass and returns Nothing when no row
        ''' matches.
        ''' </summary>
        Public Function FindByPassID(ByVal passID As Long) As aPassesRow
            Return CType(Me.Rows.Find(New Object() {passID}), aPassesRow)
        End Function

        ''' <summary>
        ''' InitVars re-caches columns on the clone so its column fields point at the clone's
        ''' columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aPassesDataTable = CType(MyBase.Clone, aPassesDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Enumerates Rows untyped. The items are aPassesRow because of NewRowFromBuilder.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return CType(Me.Rows, System.Collections.IEnumerable).GetEnumerator()
        End Function

        ''' <summary>
        ''' Looks the columns up by name, for tables whose columns were created by deserialization,
        ''' cloning or Merge rather than by InitClass.
        ''' </summary>
        Friend Sub InitVars()

            Me.columnPassID = Me.Columns("PassID")
            Me.columnPassDescription = Me.Columns("PassDescription")

        End Sub

        ''' <summary>
        ''' Public, but calling it on a table that already has these columns or properties throws on
        ''' the duplicate names and keys.
        ''' </summary>
        Public Sub InitClass()

            Me.columnPassID = New DataColumn("PassID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPassID.AllowDBNull = False
            Me.columnPassID.Caption = "Pass ID"
            ' Unique is also implied by the PrimaryKey set below.
            Me.columnPassID.Unique = True
            ' Seed -1 and step -1 give new rows -1, -2, -3 and so on.
            Me.columnPassID.AutoIncrement = True
            Me.columnPassID.AutoIncrementSeed = -1
            Me.columnPassID.AutoIncrementStep = -1
            Me.columnPassID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPassID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPassID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPassID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPassID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPassID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnPassID.ExtendedProperties.Add("IsKey", "true")
            Me.columnPassID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnPassID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPassID.ExtendedProperties.Add("Description", "Pass ID")
            Me.columnPassID.ExtendedProperties.Add("Length", "12")
            Me.columnPassID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPassID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPassID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPassID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPassID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPassID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPassID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPassID.ExtendedProperties.Add("Deklarit.InternalName", "PassID")
            Me.Columns.Add(Me.columnPassID)
            Me.columnPassDescription = New DataColumn("PassDescription", GetType(System.String), "", System.Data.MappingType.Element)
            ' With AllowDBNull False and the DBNull default below, a new row must be given a
            ' description before it can be added.
            Me.columnPassDescription.AllowDBNull = False
            Me.columnPassDescription.Caption = "Pass Description"
            Me.columnPassDescription.MaxLength = 250
            Me.columnPassDescription.DefaultValue = System.Convert.DBNull
            Me.columnPassDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPassDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPassDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPassDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPassDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPassDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnPassDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnPassDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPassDescription.ExtendedProperties.Add("Description", "Pass Description")
            Me.columnPassDescription.ExtendedProperties.Add("Length", "250")
            Me.columnPassDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnPassDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPassDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnPassDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPassDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPassDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPassDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPassDescription.ExtendedProperties.Add("Deklarit.InternalName", "PassDescription")
            Me.Columns.Add(Me.columnPassDescription)

            ' The primary key enables Rows.Find in FindByPassID and rejects duplicate PassID
            ' values.
            Me.PrimaryKey = New DataColumn() {Me.columnPassID}

            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "aPasses")
            Me.ExtendedProperties.Add("Description", "aPasses")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")

        End Sub

        ''' <summary>
        ''' The base runs first, so the untyped RowChanged event fires before the typed one. The
        ''' cast relies on every row being aPassesRow.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aPassesRowChanged(Me, New aPassesRowChangeEvent(CType(e.Row, aPassesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aPassesRowChanging(Me, New aPassesRowChangeEvent(CType(e.Row, aPassesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aPassesRowDeleted(Me, New aPassesRowChangeEvent(CType(e.Row, aPassesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aPassesRowDeleting(Me, New aPassesRowChangeEvent(CType(e.Row, aPassesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove detaches the row entirely rather than marking it Deleted, so it leaves no
        ''' pending deletion in the table.
        ''' </summary>
        Public Sub RemoveaPassesRow(ByVal row As aPassesRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Table schema provider. It allows zero or more XSD-namespace elements, then one required
        ''' diffgram element, with fixed attributes naming the dataset namespace and table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As aPassesDataSet = New aPassesDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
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
            attribute2.FixedValue = "aPassesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class

    Public Class aPassesRow
        Inherits DataRow

        ''' <summary>
        ''' The owning table is cached once at construction, and every accessor reads its columns
        ''' through it.
        ''' </summary>
        Private tableaPasses As aPassesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaPasses = CType(Me.Table, aPassesDataTable)
        End Sub

        Public Property PassID() As Long
            Get
                ' There is no DBNull guard here; a DBNull PassID makes CType throw
                ' InvalidCastException. Auto-increment and AllowDBNull False normally keep a value
                ' present.
                Return CType(Me(Me.tableaPasses.PassIDColumn), System.Int64)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaPasses.PassIDColumn) = value
            End Set
        End Property

        Public Function IsPassIDNull() As Boolean
            Return Me.IsNull(Me.tableaPasses.PassIDColumn)
        End Function

        Public Property PassDescription() As String
            Get
                ' A DBNull description fails the cast and is rethrown as StrongTypingException;
                ' call IsPassDescriptionNull first to avoid it.
                Try
                    Return CType(Me(Me.tableaPasses.PassDescriptionColumn), System.String)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value PassDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaPasses.PassDescriptionColumn) = value
            End Set
        End Property

        Public Function IsPassDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaPasses.PassDescriptionColumn)
        End Function

        Public Sub SetPassDescriptionNull()
            Me(Me.tableaPasses.PassDescriptionColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event data passed with the four typed row events. It is set once in the constructor and
    ''' exposed read-only.
    ''' </summary>
    Public Class aPassesRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As aPassesRow

        ''' <summary>
        ''' The DataRowAction reported by the base event, such as Add, Change or Delete.
        ''' </summary>
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aPassesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aPassesRow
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
