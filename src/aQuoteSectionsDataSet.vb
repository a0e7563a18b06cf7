' Defines a strongly typed ADO.NET DataSet holding one table of quote sections, each row keyed by
' a numeric ID with a required description and code. The outer DataSet owns the single nested
' DataTable, whose rows are the nested row type, and table row events are re-raised with the typed
' row and the nested EventArgs class. The cached typed field for the table, and the table's own
' cached column fields, must be rebound by InitVars whenever the table set is rebuilt by XML
' reading, deserialization, cloning or removal. The DataSet and each new table are built inside
' BeginInit and EndInit.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema


''' <summary>
''' Marked serializable so the standard DataSet serialization constructor further down can rebuild
''' the typed table after binary or XML transport.
''' </summary>
<Serializable()> _
Public Class aQuoteSectionsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the single typed table, so callers avoid a name lookup in Tables; it
    ''' goes stale whenever the Tables collection is rebuilt, which is why InitVars exists.
    ''' </summary>
    Private tableaQuoteSections As aQuoteSectionsDataTable

    ''' <summary>
    ''' Starts as IncludeSchema, so by default serialization writes the schema along with the data
    ''' and the reading side takes the typed rebuild path.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets a designer serialize the table's contents through this property
    ''' instead of through the hidden Tables collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aQuoteSections() As aQuoteSectionsDataTable
        Get
            Return Me.tableaQuoteSections
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema inside BeginInit and EndInit, then hooks SchemaChanged on both Tables and
    ''' Relations so a later removal rebinds the cached table field.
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
    ''' Stores the mode in a private field so the serialization paths below can read back whatever
    ''' the caller chose.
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
    ''' Shadowed and hidden from designer serialization so the table is serialized only once,
    ''' through the typed aQuoteSections property.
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
    ''' DefaultValue(True) tells designers that True is the normal state, so only a False value is
    ''' persisted.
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
    ''' Rebuilds only the base schema (name, namespace and the empty typed table), not the extended
    ''' properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type. InitVars then points the
    ''' clone's cached table and column fields at the clone's own table rather than at objects from
    ''' construction.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As aQuoteSectionsDataSet = CType(MyBase.Clone, aQuoteSectionsDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the Tables collection, in line with the Hidden
    ''' attribute on the shadowed property.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeaQuoteSections() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads an XML stream into this instance, taking one of two paths chosen by whether the stream
    ''' carries its own schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)

        ' With an inline schema, the data is first read into a plain DataSet, because the typed
        ' table has to be rebuilt from that shape before rows can be merged into it.
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            ' Reset drops the current tables and relations, and the collection-changed removals
            ' rebind the cached field to Nothing until InitVars below runs.
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("aQuoteSections")) Is Nothing) Then
                ' The copy constructor carries over only the name and table-level settings and
                ' creates no columns; the columns and rows come in through the Merge below.
                Me.Tables.Add(New aQuoteSectionsDataTable(ds.Tables("aQuoteSections")))
            End If

            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add lets Merge create the columns that the fresh typed table
            ' lacks and then copy the rows, so the typed table ends up matching the XML schema.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Rebinds the table field and the column fields that Merge has just created; without
            ' it the typed column properties would return Nothing.
            Me.InitVars()
        Else
            ' Saves the extended properties before ReadXml so that the keys InitClass set survive.
            ' Any key the XML supplies replaces the saved value, and every saved key the XML lacks
            ' is put back afterwards.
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
    ''' Produces the schema by writing it to memory and parsing it back as an XmlSchema object for
    ''' the two static schema helpers.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As Xml.Schema.XmlSchema
        Dim stream As New IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream; otherwise the reader would start at the end and parse an empty
        ' document.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that also rebinds the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' initTable False refreshes only the table field. The binary path uses it because the table's
    ''' own deserialization constructor has already bound its columns.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' The name indexer returns Nothing when no table named aQuoteSections exists, so the
        ' cached field becomes Nothing after that table is removed.
        Me.tableaQuoteSections = CType(Me.Tables("aQuoteSections"), aQuoteSectionsDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaQuoteSections) Is Nothing) Then
                Me.tableaQuoteSections.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals need handling: a removed table or relation can leave the cached field pointing
    ''' at an object no longer in this DataSet, while additions are handled by the code that adds.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Registers this DataSet's full schema in the given set and returns a type whose content is a
    ''' single any-element in the DataSet namespace, letting schema tools refer to the DataSet
    ''' without inlining its elements.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As aQuoteSectionsDataSet = New aQuoteSectionsDataSet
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
    ''' Deserialization constructor. False tells the base not to build the schema itself, since this
    ''' constructor builds it through either the binary or the XML branch.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' For binary format the base constructor has already restored tables and rows, so only the
        ' cached field and the event hooks need setting up.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For XML format the schema travels as a string under the key XmlSchema, and the data is
        ' loaded from info separately by GetSerializationData below.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' The IncludeSchema branch mirrors ReadXmlSerializable, rebuilding the typed table from a
        ' plain DataSet parsed from the schema string.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aQuoteSections")) Is Nothing) Then
                Me.Tables.Add(New aQuoteSectionsDataTable(ds.Tables("aQuoteSections")))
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
            ' In the other mode, the schema string is read straight into this instance.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the rows only after the schema is complete, so every serialized column has a
        ' matching column to land in.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the base schema and then attaches descriptive string metadata, such as adapter and
    ''' interface names, object type and caching hints. WriteXmlSchema writes these extended
    ''' properties into the schema.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        ' Add throws on a duplicate key, so this must run only once per instance; the public
        ' constructor is its only caller here.
        Me.ExtendedProperties.Add("DataAdapterName", "aQuoteSectionsDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2114")
        Me.ExtendedProperties.Add("DataSetName", "aQuoteSectionsDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaQuoteSectionsDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "aQuoteSections")
        Me.ExtendedProperties.Add("ObjectDescription", "aQuoteSections")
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

    Private Sub InitClassBase()
        Me.DataSetName = "aQuoteSectionsDataSet"
        Me.Namespace = "http://www.tempuri.org/aQuoteSections"

        ' Creates the typed table with its columns already built by the table's parameterless
        ' constructor.
        Me.tableaQuoteSections = New aQuoteSectionsDataTable
        Me.Tables.Add(Me.tableaQuoteSections)
    End Sub

    ''' <summary>
    ''' Typed table with three columns: an auto-numbered Long key, and a description and a code that
    ''' are each a required string of at most 250 characters.
    ''' </summary>
    <Serializable()> _
    Public Class aQuoteSectionsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column fields cached by InitClass or InitVars; the typed row properties read through
        ''' them, so they must match the columns actually in the table.
        ''' </summary>
        Private columnQuoteSectionID As DataColumn
        Private columnQuoteSectionDescription As DataColumn
        Private columnQuoteSectionCode As DataColumn

        ''' <summary>
        ''' Names the table before InitClass, and builds the columns inside BeginInit and EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aQuoteSections"

            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Used when rebuilding from a parsed table. Case sensitivity, locale and namespace are
        ''' copied only where they differ from the source DataSet, so otherwise the table keeps
        ''' following its new parent. No columns are created here.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If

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
        ''' Hidden from property browsers; it simply returns the number of rows, including any still
        ''' marked as deleted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Rows(index) throws for an index outside 0 to Count minus 1. The cast holds because
        ''' NewRowFromBuilder creates only typed rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aQuoteSectionsRow
            Get
                Return CType(Me.Rows(index), aQuoteSectionsRow)
            End Get
        End Property

        Public Event aQuoteSectionsRowChanged As aQuoteSectionsRowChangeEventHandler

        Public Event aQuoteSectionsRowChanging As aQuoteSectionsRowChangeEventHandler

        Public Event aQuoteSectionsRowDeleted As aQuoteSectionsRowChangeEventHandler

        Public Event aQuoteSectionsRowDeleting As aQuoteSectionsRowChangeEventHandler

        ''' <summary>
        ''' Enables For Each over the table by handing out the Rows enumerator, whose items need a
        ''' cast to aQuoteSectionsRow.
        ''' </summary>
        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Rebinds the column fields on the clone so its typed properties refer to its own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aQuoteSectionsDataTable = CType(MyBase.Clone, aQuoteSectionsDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddaQuoteSectionsRow(ByVal row As aQuoteSectionsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached. Its ID is already filled from the auto-increment counter,
        ''' but its description and code hold DBNull and must be set before the row is added.
        ''' </summary>
        Public Function NewaQuoteSectionsRow() As aQuoteSectionsRow
            Return CType(Me.NewRow, aQuoteSectionsRow)
        End Function

        ''' <summary>
        ''' With GetRowType, this override makes the base NewRow and row loading create
        ''' aQuoteSectionsRow instances, which every typed cast in this file relies on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aQuoteSectionsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aQuoteSectionsRow)
        End Function

        Public Sub RemoveaQuoteSectionsRow(ByVal row As aQuoteSectionsRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for schema tools as any number of elements from the XML Schema
        ''' namespace, followed by one required diffgram element. The fixed namespace and
        ''' tableTypeName attributes identify which typed table the content belongs to.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
            Dim ds As aQuoteSectionsDataSet = New aQuoteSectionsDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how XmlSchemaAny expresses an unbounded maxOccurs.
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
            attribute2.FixedValue = "aQuoteSectionsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns from the serialized data, so only the cached
        ''' column fields need rebinding.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property QuoteSectionIDColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionID
            End Get
        End Property

        Public ReadOnly Property QuoteSectionDescriptionColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionDescription
            End Get
        End Property

        Public ReadOnly Property QuoteSectionCodeColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionCode
            End Get
        End Property

        ''' <summary>
        ''' The ID is not passed in: NewRow takes it from the auto-increment counter, so the first
        ''' row added this way gets -1 and the second gets -2. Rows.Add enforces the non-null and
        ''' 250-character rules on the two strings.
        ''' </summary>
        Public Function AddaQuoteSectionsRow(ByVal quoteSectionDescription As String, ByVal quoteSectionCode As String) As aQuoteSectionsRow
            Dim rowaQuoteSectionsRow As aQuoteSectionsRow = CType(Me.NewRow, aQuoteSectionsRow)
            rowaQuoteSectionsRow("QuoteSectionDescription") = quoteSectionDescription
            rowaQuoteSectionsRow("QuoteSectionCode") = quoteSectionCode
            Me.Rows.Add(rowaQuoteSectionsRow)
            Return rowaQuoteSectionsRow
        End Function

        ''' <summary>
        ''' Searches by the primary key set in InitClass and returns Nothing when no row has that
        ''' ID, for example FindByQuoteSectionID(5) on a table that holds only -1 and -2.
        ''' </summary>
        Public Function FindByQuoteSectionID(ByVal quoteSectionID As Long) As aQuoteSectionsRow
            Return CType(Me.Rows.Find(New Object() {quoteSectionID}), aQuoteSectionsRow)
        End Function

        ''' <summary>
        ''' Looks the columns up by name; a missing column leaves its field as Nothing instead of
        ''' throwing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnQuoteSectionID = MyBase.Columns("QuoteSectionID")
            Me.columnQuoteSectionDescription = MyBase.Columns("QuoteSectionDescription")
            Me.columnQuoteSectionCode = MyBase.Columns("QuoteSectionCode")
        End Sub

        ''' <summary>
        ''' Creates the three columns with their constraints and string metadata, then makes the ID
        ''' column the primary key.
        ''' </summary>
        Public Sub InitClass()
            Me.columnQuoteSectionID = New DataColumn("QuoteSectionID", GetType(Long), "", MappingType.Element)
            Me.columnQuoteSectionID.AllowDBNull = False
            Me.columnQuoteSectionID.Caption = "Quote Section ID"
            Me.columnQuoteSectionID.Unique = True
            Me.columnQuoteSectionID.AutoIncrement = True
            ' A seed and step of -1 make rows created in memory get IDs -1, -2, -3 in order, so
            ' they never repeat a positive ID already loaded into the table.
            Me.columnQuoteSectionID.AutoIncrementSeed = -1
            Me.columnQuoteSectionID.AutoIncrementStep = -1
            Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteSectionID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnQuoteSectionID.ExtendedProperties.Add("IsKey", "true")
            Me.columnQuoteSectionID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteSectionID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Description", "Quote Section ID")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Length", "12")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteSectionID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteSectionID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnQuoteSectionID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteSectionID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.InternalName", "QuoteSectionID")
            Me.Columns.Add(Me.columnQuoteSectionID)
            Me.columnQuoteSectionDescription = New DataColumn("QuoteSectionDescription", GetType(String), "", MappingType.Element)
            Me.columnQuoteSectionDescription.AllowDBNull = False
            Me.columnQuoteSectionDescription.Caption = "Quote Section Description"
            ' MaxLength rejects any string longer than 250 characters when it is assigned; a
            ' 251-character description throws when set.
            Me.columnQuoteSectionDescription.MaxLength = 250
            ' A DBNull default together with AllowDBNull False means a new row cannot be added
            ' until a description is supplied.
            Me.columnQuoteSectionDescription.DefaultValue = Convert.DBNull
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Description", "Quote Section Description")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteSectionDescription.ExtendedProperties.Add("Deklarit.InternalName", "QuoteSectionDescription")
            Me.Columns.Add(Me.columnQuoteSectionDescription)
            Me.columnQuoteSectionCode = New DataColumn("QuoteSectionCode", GetType(String), "", MappingType.Element)
            Me.columnQuoteSectionCode.AllowDBNull = False
            Me.columnQuoteSectionCode.Caption = "Quote Section Order"
            Me.columnQuoteSectionCode.MaxLength = 250
            Me.columnQuoteSectionCode.DefaultValue = Convert.DBNull
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Description", "Quote Section Order")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteSectionCode.ExtendedProperties.Add("Deklarit.InternalName", "QuoteSectionCode")
            Me.Columns.Add(Me.columnQuoteSectionCode)
            ' The primary key is what makes FindByQuoteSectionID work through Rows.Find, and it
            ' also enforces uniqueness on top of the Unique flag.
            Me.PrimaryKey = New DataColumn() {Me.columnQuoteSectionID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "aQuoteSections")
            Me.ExtendedProperties.Add("Description", "aQuoteSections")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")


        End Sub

        ''' <summary>
        ''' Runs the base handling first so ordinary RowChanged subscribers are notified, then
        ''' raises the typed event with the row already cast.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aQuoteSectionsRowChanged(Me, New aQuoteSectionsRowChangeEvent(CType(e.Row, aQuoteSectionsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is committed, so a handler that throws here stops the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aQuoteSectionsRowChanging(Me, New aQuoteSectionsRowChangeEvent(CType(e.Row, aQuoteSectionsRow), e.Action))
        End Sub

        ''' <summary>
        ''' After deletion the row is still in Rows with state Deleted, so handlers can read its
        ''' original values but not its current ones.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aQuoteSectionsRowDeleted(Me, New aQuoteSectionsRowChangeEvent(CType(e.Row, aQuoteSectionsRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aQuoteSectionsRowDeleting(Me, New aQuoteSectionsRowChangeEvent(CType(e.Row, aQuoteSectionsRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row exposing each column as a property, with null checks and setters for the two
    ''' string columns.
    ''' </summary>
    Public Class aQuoteSectionsRow
        Inherits DataRow

        ''' <summary>
        ''' The owning table is cached at construction so each property can reach the typed column
        ''' fields without a cast on every access.
        ''' </summary>
        Private tableaQuoteSections As aQuoteSectionsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaQuoteSections = CType(Me.Table, aQuoteSectionsDataTable)
        End Sub

        ''' <summary>
        ''' No null check is needed because the column rejects nulls and NewRow always gives it an
        ''' auto-increment value.
        ''' </summary>
        Public Property QuoteSectionID() As Long
            Get
                Return CType(Me(Me.tableaQuoteSections.QuoteSectionIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuoteSections.QuoteSectionIDColumn) = value
            End Set
        End Property

        Public Function IsQuoteSectionIDNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteSections.QuoteSectionIDColumn)
        End Function

        ''' <summary>
        ''' Casting DBNull to String throws InvalidCastException, which is rethrown as
        ''' StrongTypingException with a clearer message. Call IsQuoteSectionDescriptionNull first
        ''' to avoid it.
        ''' </summary>
        Public Property QuoteSectionDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableaQuoteSections.QuoteSectionDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaQuoteSections.QuoteSectionDescriptionColumn) = value
            End Set
        End Property

        Public Function IsQuoteSectionDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteSections.QuoteSectionDescriptionColumn)
        End Function

        ''' <summary>
        ''' Storing DBNull is allowed on a detached row, but the non-null rule makes the table
        ''' reject it once the row is in Rows.
        ''' </summary>
        Public Sub SetQuoteSectionDescriptionNull()
            Me(Me.tableaQuoteSections.QuoteSectionDescriptionColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull handling as QuoteSectionDescription, applied to the code column.
        ''' </summary>
        Public Property QuoteSectionCode() As String
            Get
                Try
                    Return CType(Me(Me.tableaQuoteSections.QuoteSectionCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaQuoteSections.QuoteSectionCodeColumn) = value
            End Set
        End Property

        Public Function IsQuoteSectionCodeNull() As Boolean
            Return Me.IsNull(Me.tableaQuoteSections.QuoteSectionCodeColumn)
        End Function

        ''' <summary>
        ''' As with the description, the table refuses DBNull here while the row is attached.
        ''' </summary>
        Public Sub SetQuoteSectionCodeNull()
            Me(Me.tableaQuoteSections.QuoteSectionCodeColumn) = Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Read-only pair of the affected typed row and the action, passed to handlers of the four
    ''' typed table events.
    ''' </summary>
    Public Class aQuoteSectionsRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As aQuoteSectionsRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aQuoteSectionsRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aQuoteSectionsRow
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
    ''' Signature shared by the four typed row events of aQuoteSectionsDataTable.
    ''' </summary>
    Public Delegate Sub aQuoteSectionsRowChangeEventHandler(ByVal sender As Object, ByVal e As aQuoteSectionsRowChangeEvent)

End Class
