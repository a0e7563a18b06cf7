' Defines a typed ADO.NET DataSet holding one table, aProcesses, with a 64-bit ProcessID column
' and a string ProcessDescription column. The outer class builds that table and keeps a cached
' reference to it. The table class adds typed row creation, lookup and change events, and the row
' class exposes the two columns as typed properties. Every path that rebuilds the schema, whether
' construction, cloning, XML reading or deserialization, ends in InitVars, which rebinds the
' cached table and column fields by name. A handler on the Tables and Relations collections
' re-runs that binding whenever something is removed.
Option Strict Off
Option Explicit On

<System.Serializable()> _
Public Class avwProcessesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the table named "aProcesses" in Tables. It is set by InitClassBase and
    ''' refreshed by InitVars, so it goes stale if the collection changes without InitVars running.
    ''' </summary>
    Private tableaProcesses As aProcessesDataTable

    ''' <summary>
    ''' Backing value for the SchemaSerializationMode override. New instances start in IncludeSchema
    ''' mode.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aProcesses() As aProcessesDataTable
        Get
            Return Me.tableaProcesses
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build. The change handler is attached after
    ''' InitClass, so adding the table during construction does not trigger SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        BeginInit()
        InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        EndInit()
    End Sub

    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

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
    ''' Builds only the base schema: name, namespace and an empty typed table. The
    ''' ExtendedProperties entries that InitClass adds are left out.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClassBase()
        EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type. InitVars then points the
    ''' cached fields at the clone's own table and columns, not at objects from the source.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As avwProcessesDataSet = CType(MyBase.Clone(), avwProcessesDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' 0 &lt;&gt; 0 is False. Tables, relations and the aProcesses property are therefore never
    ''' written out by the designer serializer; the constructor recreates them instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return 0 <> 0
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return 0 <> 0
    End Function

    Private Function ShouldSerializeaProcesses() As Boolean
        Return 0 <> 0
    End Function

    ''' <summary>
    ''' Reads a serialized form that may or may not carry its own schema, as reported by
    ''' DetermineSchemaSerializationMode.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema Then
            ' Reset drops the constructor's table so the table rebuilt from the XML does not
            ' collide with it by name.
            Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("aProcesses")) Is Nothing) Then
                ' The wrapper copies only table-level settings and gets no columns. The Merge
                ' below supplies the columns and rows, adding them because of
                ' MissingSchemaAction.Add.
                Tables.Add(New aProcessesDataTable(ds.Tables("aProcesses")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with preserveChanges False brings in the rows and any schema not already
            ' present. InitVars must come after it, because the column fields can only be bound
            ' once the columns exist.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            ' This path keeps the typed table from the constructor and reads the rows into it.
            ' The entries InitClass added are cleared first and put back for any key the XML does
            ' not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear()
            ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Writes the schema to an in-memory stream, rewinds it to position 0 so the reader starts at
    ''' the beginning, and parses it back into an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    Friend Sub InitVars()
        InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing False rebinds only the table field and leaves the table's column fields as they are.
    ''' Tables("aProcesses") yields Nothing when no table has that name, so the field becomes
    ''' Nothing and the column rebinding is skipped.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableaProcesses = CType(Tables("aProcesses"), aProcessesDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaProcesses) Is Nothing) Then
                Me.tableaProcesses.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only Remove actions matter here. After a removal, InitVars refreshes the cached table field
    ''' so it does not keep pointing at a table no longer in the collection.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this dataset's schema to the supplied set. It returns a complex type whose sequence
    ''' holds a single wildcard element limited to the dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New avwProcessesDataSet
        Dim type As New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Deserialization constructor. Passing False stops the base from building the schema itself,
    ''' so each branch below does it.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' In binary form the base has already restored tables and data, so only the cached table
        ' field is rebound before the handlers are attached.
        If (IsBinarySerialized(info, context) = True) Then
            InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
            AddHandler Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Relations.CollectionChanged, schemaChangedHandler1
        Else
            ' The schema travels as an XML string under the key "XmlSchema". Both branches parse
            ' it before GetSerializationData loads the rows into the resulting tables.
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
            If (DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
                Dim ds As New DataSet()
                ' Mirrors the IncludeSchema branch of ReadXmlSerializable, but it reads only the
                ' schema. The rows arrive later through GetSerializationData.
                ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
                If (Not (ds.Tables("aProcesses")) Is Nothing) Then
                    Tables.Add(New aProcessesDataTable(ds.Tables("aProcesses")))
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
                ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            End If
            GetSerializationData(info, context)
            ' Handlers are attached last, so removals during the rebuild above do not trigger
            ' SchemaChanged.
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Relations.CollectionChanged, schemaChangedHandler
        End If
    End Sub

    ''' <summary>
    ''' Builds the base schema and then attaches the dataset-level metadata entries.
    ''' ExtendedProperties.Add throws on a duplicate key, so this must run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "avwProcessesDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2068")
        Me.ExtendedProperties.Add("DataSetName", "avwProcessesDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwProcessesDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwProcesses")
        Me.ExtendedProperties.Add("ObjectDescription", "avwProcesses")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aProcesses")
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
    ''' Sets the dataset name and namespace that GetTypedDataSetSchema and the XML paths later read
    ''' back. It then creates and registers the single typed table.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwProcessesDataSet"
        Me.Namespace = "http://www.tempuri.org/avwProcesses"
        Me.tableaProcesses = New aProcessesDataTable()
        Me.Tables.Add(Me.tableaProcesses)
    End Sub

    ''' <summary>
    ''' Signature shared by the four typed row events of aProcessesDataTable.
    ''' </summary>
    Public Delegate Sub aProcessesRowChangeEventHandler(ByVal sender As Object, ByVal e As aProcessesRowChangeEvent)

    <System.Serializable()> _
    Public Class aProcessesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        ''' <summary>
        ''' Column fields are bound by InitClass for new tables and by InitVars after cloning or
        ''' deserialization. The row properties read them through ProcessIDColumn and
        ''' ProcessDescriptionColumn.
        ''' </summary>
        Private columnProcessID As DataColumn
        Private columnProcessDescription As DataColumn
        Public Sub New()
            MyBase.New()
            Me.TableName = "aProcesses"
            BeginInit()
            InitClass()
            EndInit()
        End Sub

        ''' <summary>
        ''' Copies CaseSensitive, Locale and Namespace only where the source table differs from its
        ''' dataset, so values otherwise keep following the owning dataset. The source must belong
        ''' to a DataSet, because table.DataSet is dereferenced. Columns are not copied here.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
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

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds for rows made through NewRow, because NewRowFromBuilder always builds
        ''' aProcessesRow instances.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aProcessesRow
            Get
                Return CType(Me.Rows(index), aProcessesRow)
            End Get
        End Property

        Public Event aProcessesRowChanged As aProcessesRowChangeEventHandler

        Public Event aProcessesRowChanging As aProcessesRowChangeEventHandler

        Public Event aProcessesRowDeleted As aProcessesRowChangeEventHandler

        Public Event aProcessesRowDeleting As aProcessesRowChangeEventHandler

        ''' <summary>
        ''' Values go into ItemArray in column order, ProcessID first. For example,
        ''' AddaProcessesRow(5, "Import") yields a row with ProcessID 5 and ProcessDescription
        ''' "Import", already added to Rows.
        ''' </summary>
        Public Overloads Function AddaProcessesRow(ByVal processID As Long, ByVal processDescription As String) As aProcessesRow
            Dim rowaProcessesRow As aProcessesRow = CType(Me.NewRow, aProcessesRow)
            rowaProcessesRow.ItemArray = New Object() {processID, processDescription}
            Me.Rows.Add(rowaProcessesRow)
            Return rowaProcessesRow
        End Function

        ''' <summary>
        ''' Enumerates Rows directly, so For Each over the table yields the typed rows as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' InitVars rebinds the column fields to the clone's own columns. Without it, the clone's
        ''' typed row properties would read through the source table's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aProcessesDataTable = CType(MyBase.Clone, aProcessesDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Overloads Sub AddaProcessesRow(ByVal row As aProcessesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewaProcessesRow() As aProcessesRow
            Return CType(Me.NewRow, aProcessesRow)
        End Function

        ''' <summary>
        ''' This override and GetRowType make every row the base creates an aProcessesRow. The casts
        ''' in Item, NewaProcessesRow and the event overrides depend on that.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aProcessesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aProcessesRow)
        End Function

        Public Sub RemoveaProcessesRow(ByVal row As aProcessesRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for schema consumers. The sequence holds zero or more inline schema
        ''' elements, processed laxly, followed by one required diffgram element. Two fixed
        ''' attributes name the dataset namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As New avwProcessesDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aProcessesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores columns and rows, and InitVars then rebinds the column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        Public ReadOnly Property ProcessIDColumn() As DataColumn
            Get
                Return Me.columnProcessID
            End Get
        End Property

        Public ReadOnly Property ProcessDescriptionColumn() As DataColumn
            Get
                Return Me.columnProcessDescription
            End Get
        End Property

        ''' <summary>
        ''' Looks up columns by name. A missing column leaves its field Nothing, and the matching
        ''' row properties then fail when used.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnProcessID = MyBase.Columns("ProcessID")
            Me.columnProcessDescription = MyBase.Columns("ProcessDescription")
        End Sub

        ''' <summary>
        ''' Defines both columns in the order that AddaProcessesRow's ItemArray expects. The DBNull
        ''' defaults mean a new row starts with both values null.
        ''' </summary>
        Public Sub InitClass()
            Me.columnProcessID = New DataColumn("ProcessID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnProcessID.Caption = "Process ID"
            Me.columnProcessID.DefaultValue = Convert.DBNull
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            ' These entries are stored metadata only. Nothing here sets AutoIncrement, ReadOnly or
            ' AllowDBNull on the DataColumn itself, so the DataTable does not enforce them.
            Me.columnProcessID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnProcessID.ExtendedProperties.Add("IsKey", "false")
            Me.columnProcessID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnProcessID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnProcessID.ExtendedProperties.Add("Description", "Process ID")
            Me.columnProcessID.ExtendedProperties.Add("Length", "12")
            Me.columnProcessID.ExtendedProperties.Add("Decimals", "0")
            Me.columnProcessID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnProcessID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnProcessID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnProcessID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.InternalName", "ProcessID")
            Me.Columns.Add(Me.columnProcessID)
            Me.columnProcessDescription = New DataColumn("ProcessDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnProcessDescription.Caption = "Process Description"
            ' MaxLength makes the DataColumn reject any string longer than 250 characters when it
            ' is assigned.
            Me.columnProcessDescription.MaxLength = 250
            Me.columnProcessDescription.DefaultValue = Convert.DBNull
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnProcessDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnProcessDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnProcessDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnProcessDescription.ExtendedProperties.Add("Description", "Process Description")
            Me.columnProcessDescription.ExtendedProperties.Add("Length", "250")
            Me.columnProcessDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnProcessDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnProcessDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnProcessDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnProcessDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.InternalName", "ProcessDescription")
            Me.Columns.Add(Me.columnProcessDescription)
            ' Table-level metadata entries. Like the column entries, they are only stored and
            ' carried with the schema.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwProcesses")
            Me.ExtendedProperties.Add("Description", "aProcesses")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' Each override calls the base first, so the standard DataTable event fires before the
        ''' typed one. The typed event carries the same row, cast, and the same action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aProcessesRowChanged(Me, New aProcessesRowChangeEvent(CType(e.Row, aProcessesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aProcessesRowChanging(Me, New aProcessesRowChangeEvent(CType(e.Row, aProcessesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aProcessesRowDeleted(Me, New aProcessesRowChangeEvent(CType(e.Row, aProcessesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aProcessesRowDeleting(Me, New aProcessesRowChangeEvent(CType(e.Row, aProcessesRow), e.Action))
        End Sub

    End Class

    Public Class aProcessesRow
        Inherits DataRow
        ''' <summary>
        ''' Owning typed table, captured once at construction. The property accessors reach their
        ''' columns through it.
        ''' </summary>
        Private tableaProcesses As aProcessesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaProcesses = CType(Me.Table, aProcessesDataTable)
        End Sub

        ''' <summary>
        ''' A null ProcessID surfaces as StrongTypingException, with the InvalidCastException as its
        ''' inner exception. Call IsProcessIDNull first when the value may be missing.
        ''' </summary>
        Public Property ProcessID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaProcesses.ProcessIDColumn), System.Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ProcessID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaProcesses.ProcessIDColumn) = value
            End Set
        End Property

        Public Function IsProcessIDNull() As Boolean
            Return Me.IsNull(Me.tableaProcesses.ProcessIDColumn)
        End Function

        ''' <summary>
        ''' Storing DBNull is the only way to clear the value, since the Long setter cannot take
        ''' Nothing as null.
        ''' </summary>
        Public Sub SetProcessIDNull()
            Me(Me.tableaProcesses.ProcessIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' An InvalidCastException from the string conversion is rewrapped as
        ''' StrongTypingException. Check IsProcessDescriptionNull before reading when the value may
        ''' be null.
        ''' </summary>
        Public Property ProcessDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableaProcesses.ProcessDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ProcessDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaProcesses.ProcessDescriptionColumn) = value
            End Set
        End Property

        Public Function IsProcessDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaProcesses.ProcessDescriptionColumn)
        End Function

        Public Sub SetProcessDescriptionNull()
            Me(Me.tableaProcesses.ProcessDescriptionColumn) = Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Pairs the affected row with the DataRowAction that the table overrides pass in. Both values
    ''' are fixed at construction and exposed read-only.
    ''' </summary>
    Public Class aProcessesRowChangeEvent
        Inherits EventArgs
        Private eventRow As aProcessesRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aProcessesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aProcessesRow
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
