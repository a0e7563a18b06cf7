' Defines a typed ADO.NET dataset that holds one invoice table with an auto-numbered Long key and
' a required description of up to 250 characters. The dataset builds its table in its constructor,
' keeps a cached reference to it, and the table keeps cached references to its two columns. Every
' path that replaces or restores the schema (cloning, XML reading, deserialization, removing a
' table) must end with InitVars, so these cached fields point at the objects actually in the
' collections. The row class reads and writes the columns through the table's cached columns, and
' the table re-raises row events with a typed argument.
Option Strict Off
Option Explicit On

<Serializable()> _
Public Class aInvoicesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the table named "aInvoices" in the base Tables collection. It is set by
    ''' InitClassBase and re-read by name in InitVars, and it is Nothing whenever no table of that
    ''' name exists.
    ''' </summary>
    Private tableaInvoices As aInvoicesDataTable

    ''' <summary>
    ''' Defaults to IncludeSchema, so the serialized form carries the full schema unless a caller
    ''' changes this property.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema


    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aInvoices() As aInvoicesDataTable
        Get
            Return Me.tableaInvoices
        End Get
    End Property


    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build so that the table and column setup is applied
    ''' as one batch. The handlers are attached only after InitClass, so adding the table during
    ''' construction does not reach SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One handler serves both collections. Any removal of a table or relation makes the cached
        ' table and column fields be re-read.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Holds the mode in a private field rather than in the base class. ReadXmlSerializable and the
    ''' deserialization constructor branch on the mode detected in the incoming data, not on this
    ''' value.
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
    ''' Shadowed only to attach the Hidden attribute, so designers do not serialize the collection.
    ''' The table is rebuilt in code instead.
    ''' </summary>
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

    ''' <summary>
    ''' Shadows the base property only to declare True as its default for designers. Reads and
    ''' writes go straight to the base.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the bare schema through InitClassBase. It adds the table, name and namespace but
    ''' not the dataset-level extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type. InitVars then rebinds the
    ''' clone's cached table and column fields to the tables in the clone's own collection, looked
    ''' up by name.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As aInvoicesDataSet = CType(MyBase.Clone, aInvoicesDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here, and in the two functions that follow, keeps designer serialization
    ''' from writing out the tables, relations and table property. The schema is always rebuilt by
    ''' InitClass.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeaInvoices() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The IncludeSchema branch rebuilds everything from the XML. It clears this dataset, loads the
    ''' XML into a plain DataSet, wraps its invoice table in an empty typed table, copies the
    ''' dataset-level settings, and then merges so the columns and rows land in the typed table. Any
    ''' other mode reads straight into the existing schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As New DataSet
            ds.ReadXml(reader)
            ' The copy constructor used here copies only table-level settings, not columns. The
            ' Merge below adds the missing columns because it uses MissingSchemaAction.Add.
            If (Not (ds.Tables("aInvoices")) Is Nothing) Then Me.Tables.Add(New aInvoicesDataTable(ds.Tables("aInvoices")))
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False lets the incoming values overwrite any matching rows. InitVars
            ' must follow, because the columns were created by Merge and not by InitClass.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' ReadXml may load extended properties from the reader. The old ones are saved first,
            ' and only keys the reader did not supply are restored. For example, if the XML
            ' carries "ObjectName", its value wins and the other keys come back from
            ' savedProperties.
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
    ''' Writes this dataset's schema into memory and parses it back as an XmlSchema. The stream must
    ''' be rewound to position 0 first, or the reader would start at the end and find nothing.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Convenience overload that also rebinds the table's column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks up the table by name. If it is absent, CType of Nothing leaves the field Nothing and
    ''' the column step is skipped. Passing False skips the column rebinding, as the binary
    ''' deserialization path does.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableaInvoices = CType(MyBase.Tables("aInvoices"), aInvoicesDataTable)
        If (initTable) Then
            If (Not (Me.tableaInvoices) Is Nothing) Then
                Me.tableaInvoices.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals matter. For example, Tables.Remove on the invoice table makes InitVars set the
    ''' cached field to Nothing. Additions are ignored, because the code paths that add tables call
    ''' InitVars themselves.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this dataset's schema to the given set and returns a complex type whose sequence is a
    ''' single wildcard element in the dataset's namespace. A throwaway instance supplies both the
    ''' schema and the namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New aInvoicesDataSet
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
    ''' False tells the base constructor not to build the schema itself. In the binary case the base
    ''' has already restored the tables, and each typed table's own deserialization constructor
    ''' rebinds its columns, so only the table field is re-read here.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as an XML string under the key "XmlSchema". It is read before the
        ' branch because both schema modes need it.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' Mirrors the IncludeSchema branch of ReadXmlSerializable, but it works from the schema
        ' only. The rows are filled in afterwards by GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aInvoices")) Is Nothing) Then Me.Tables.Add(New aInvoicesDataTable(ds.Tables("aInvoices")))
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
        ' This must run after the schema exists, so that the deserialized rows have typed columns
        ' to land in.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        ' Handlers are attached last, so the table additions made during deserialization do not
        ' trigger SchemaChanged.
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the schema and then stores string metadata on the dataset. ExtendedProperties.Add
    ''' throws on a duplicate key, so this may run only once, on a fresh instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "aInvoicesDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2135")
        Me.ExtendedProperties.Add("DataSetName", "aInvoicesDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaInvoicesDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "aInvoices")
        Me.ExtendedProperties.Add("ObjectDescription", "aInvoices")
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
    ''' Shared by the public constructor and InitializeDerivedDataSet. It creates the single table,
    ''' caches it in the field, and adds it to the base collection.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "aInvoicesDataSet"
        Me.Namespace = "http://www.tempuri.org/aInvoices"
        Me.tableaInvoices = New aInvoicesDataTable
        MyBase.Tables.Add(Me.tableaInvoices)
    End Sub

    ''' <summary>
    ''' Typed table for the invoices. Enumerating it yields its DataRow objects through Rows.
    ''' </summary>
    <Serializable()> Public Class aInvoicesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references. InitClass sets them when it builds the columns, and InitVars
        ''' sets them by name after cloning or deserialization.
        ''' </summary>
        Private columnInvoiceID As DataColumn

        Private columnInvoiceDescription As DataColumn

        ''' <summary>
        ''' TableName must be set before InitClass, so the table is known as "aInvoices" when the
        ''' dataset looks it up by name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aInvoices"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings but no columns. Case sensitivity, locale and namespace are
        ''' copied only when they differ from the source dataset's, so otherwise the new table keeps
        ''' inheriting them. For example, a case-sensitive table in a case-insensitive dataset gets
        ''' CaseSensitive set to True. Locales are compared by their ToString names.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (Not (table.Locale.ToString = table.DataSet.Locale.ToString)) Then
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
        ''' Same as Rows.Count, and hidden from property browsers.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the index to the typed row. An out-of-range index fails in Rows, as it
        ''' would on the base collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aInvoicesRow
            Get
                Return CType(Me.Rows(index), aInvoicesRow)
            End Get
        End Property

        ''' <summary>
        ''' Each typed event is raised right after the matching base handler in the On... overrides
        ''' below.
        ''' </summary>
        Public Event aInvoicesRowChanged As aInvoicesRowChangeEventHandler

        Public Event aInvoicesRowChanging As aInvoicesRowChangeEventHandler

        Public Event aInvoicesRowDeleted As aInvoicesRowChangeEventHandler

        Public Event aInvoicesRowDeleting As aInvoicesRowChangeEventHandler

        ''' <summary>
        ''' The row must come from NewaInvoicesRow on this table. Rows.Add rejects a row that
        ''' belongs to another table.
        ''' </summary>
        Public Overloads Sub AddaInvoicesRow(ByVal row As aInvoicesRow)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function NewaInvoicesRow() As aInvoicesRow
            Return CType(Me.NewRow, aInvoicesRow)
        End Function

        ''' <summary>
        ''' Overriding this makes NewRow build an aInvoicesRow. The casts in NewaInvoicesRow and
        ''' AddaInvoicesRow depend on it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aInvoicesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aInvoicesRow)
        End Function

        Public Sub RemoveaInvoicesRow(ByVal row As aInvoicesRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Builds the wire type for a standalone table. It is a sequence of zero or more lax XML
        ''' Schema elements followed by one diffgram element, with fixed attributes naming the
        ''' namespace and the table type. The dataset schema is added to the set from a throwaway
        ''' instance.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence
            Dim ds As New aInvoicesDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aInvoicesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores columns and rows. InitVars then binds the cached column
        ''' fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property InvoiceIDColumn() As DataColumn
            Get
                Return Me.columnInvoiceID
            End Get
        End Property

        Public ReadOnly Property InvoiceDescriptionColumn() As DataColumn
            Get
                Return Me.columnInvoiceDescription
            End Get
        End Property

        ''' <summary>
        ''' InvoiceID is left to auto-increment. With seed -1 and step -1, the first row gets -1,
        ''' the next -2, and so on. A description longer than 250 characters fails because of
        ''' MaxLength.
        ''' </summary>
        Public Overloads Function AddaInvoicesRow(ByVal invoiceDescription As String) As aInvoicesRow
            Dim rowaInvoicesRow As aInvoicesRow = CType(Me.NewRow, aInvoicesRow)
            rowaInvoicesRow("InvoiceDescription") = invoiceDescription
            Me.Rows.Add(rowaInvoicesRow)
            Return rowaInvoicesRow
        End Function

        ''' <summary>
        ''' Searches by the primary key set in InitClass and returns Nothing when no row has that
        ''' ID.
        ''' </summary>
        Public Function FindByInvoiceID(ByVal invoiceID As Long) As aInvoicesRow
            Return CType(Me.Rows.Find(New Object() {invoiceID}), aInvoicesRow)
        End Function

        ''' <summary>
        ''' Columns("name") returns Nothing for a missing column, so a field stays Nothing if the
        ''' schema lacks that column.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnInvoiceID = MyBase.Columns("InvoiceID")
            Me.columnInvoiceDescription = MyBase.Columns("InvoiceDescription")
        End Sub

        ''' <summary>
        ''' Builds both columns and the key. InvoiceID is a non-null, unique auto-increment Long
        ''' counting down from -1, so new rows cannot clash with existing positive IDs. The extended
        ''' properties are string metadata that this file stores but never reads.
        ''' </summary>
        Public Sub InitClass()
            Me.columnInvoiceID = New DataColumn("InvoiceID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnInvoiceID.AllowDBNull = False
            Me.columnInvoiceID.Caption = "Invoice ID"
            Me.columnInvoiceID.Unique = True
            Me.columnInvoiceID.AutoIncrement = True
            Me.columnInvoiceID.AutoIncrementSeed = -1
            Me.columnInvoiceID.AutoIncrementStep = -1
            Me.columnInvoiceID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInvoiceID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInvoiceID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInvoiceID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInvoiceID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInvoiceID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnInvoiceID.ExtendedProperties.Add("IsKey", "true")
            Me.columnInvoiceID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInvoiceID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInvoiceID.ExtendedProperties.Add("Description", "Invoice ID")
            Me.columnInvoiceID.ExtendedProperties.Add("Length", "12")
            Me.columnInvoiceID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInvoiceID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInvoiceID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInvoiceID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInvoiceID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInvoiceID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInvoiceID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInvoiceID.ExtendedProperties.Add("Deklarit.InternalName", "InvoiceID")
            MyBase.Columns.Add(Me.columnInvoiceID)
            Me.columnInvoiceDescription = New DataColumn("InvoiceDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnInvoiceDescription.AllowDBNull = False
            Me.columnInvoiceDescription.Caption = "Invoice Description"
            Me.columnInvoiceDescription.MaxLength = 250
            ' The default is DBNull while the column disallows nulls. A new row therefore needs
            ' its description set before it can be added.
            Me.columnInvoiceDescription.DefaultValue = System.Convert.DBNull
            Me.columnInvoiceDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInvoiceDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnInvoiceDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInvoiceDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Description", "Invoice Description")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Length", "250")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnInvoiceDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInvoiceDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnInvoiceDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInvoiceDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInvoiceDescription.ExtendedProperties.Add("Deklarit.InternalName", "InvoiceDescription")
            MyBase.Columns.Add(Me.columnInvoiceDescription)
            ' Setting the primary key is what lets Rows.Find work in FindByInvoiceID.
            Me.PrimaryKey = New DataColumn() {Me.columnInvoiceID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "aInvoices")
            Me.ExtendedProperties.Add("Description", "aInvoices")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base handler runs first, so untyped RowChanged subscribers see the change before
        ''' typed ones. The same order holds for the three overrides that follow.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aInvoicesRowChanged(Me, New aInvoicesRowChangeEvent(CType(e.Row, aInvoicesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aInvoicesRowChanging(Me, New aInvoicesRowChangeEvent(CType(e.Row, aInvoicesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aInvoicesRowDeleted(Me, New aInvoicesRowChangeEvent(CType(e.Row, aInvoicesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aInvoicesRowDeleting(Me, New aInvoicesRowChangeEvent(CType(e.Row, aInvoicesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Lets For Each run over the table directly. The items are the rows as Object, so callers
        ''' must cast them to aInvoicesRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' As with the dataset clone, the base copies the columns, and InitVars rebinds the cached
        ''' column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aInvoicesDataTable = CType(MyBase.Clone, aInvoicesDataTable)
            cln.InitVars()
            Return cln
        End Function

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write through the owning table's cached column fields.
    ''' </summary>
    Public Class aInvoicesRow
        Inherits DataRow

        ''' <summary>
        ''' Set once in the constructor from the row's Table. Every accessor below depends on that
        ''' table's column fields having been bound.
        ''' </summary>
        Private tableaInvoices As aInvoicesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaInvoices = CType(Me.Table, aInvoicesDataTable)
        End Sub

        Public Property InvoiceID() As Long
            Get
                ' A plain cast, with no DBNull handling. The column disallows nulls and is filled
                ' by auto-increment when the row is created.
                Return CType(Me(Me.tableaInvoices.InvoiceIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaInvoices.InvoiceIDColumn) = value
            End Set
        End Property

        Public Function IsInvoiceIDNull() As Boolean
            Return Me.IsNull(Me.tableaInvoices.InvoiceIDColumn)
        End Function

        ''' <summary>
        ''' Reading a DBNull makes CType throw InvalidCastException, which is rethrown as
        ''' StrongTypingException. Callers should check IsInvoiceDescriptionNull first.
        ''' </summary>
        Public Property InvoiceDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableaInvoices.InvoiceDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InvoiceDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaInvoices.InvoiceDescriptionColumn) = value
            End Set
        End Property

        Public Function IsInvoiceDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaInvoices.InvoiceDescriptionColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, even though InitClass sets AllowDBNull to False on this column. The
        ''' table's null checks will reject a row left in this state.
        ''' </summary>
        Public Sub SetInvoiceDescriptionNull()
            Me(Me.tableaInvoices.InvoiceDescriptionColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event argument that carries the typed row and the DataRowAction from the underlying
    ''' DataTable event.
    ''' </summary>
    Public Class aInvoicesRowChangeEvent
        Inherits EventArgs

        Private eventRow As aInvoicesRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aInvoicesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aInvoicesRow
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
    ''' Signature shared by all four typed row events on aInvoicesDataTable.
    ''' </summary>
    Public Delegate Sub aInvoicesRowChangeEventHandler(ByVal sender As Object, ByVal e As aInvoicesRowChangeEvent)

End Class
