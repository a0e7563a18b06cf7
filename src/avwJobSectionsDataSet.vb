' Defines a typed DataSet that holds a single table, aJobSections, with three columns: a 64-bit
' ID, a description of up to 250 characters and a Boolean select flag. The nested table class
' builds the columns and raises typed row events. The row class wraps each column in a strongly
' typed property that throws StrongTypingException when the value is DBNull. The DataSet and the
' table cache references to their table and columns, and InitVars re-reads those references by
' name after cloning, schema reading, deserialization or a table removal. The DataSet can be
' rebuilt from XML, with or without an embedded schema, and from SerializationInfo in either XML
' or binary form.
Option Strict Off
Option Explicit On

<Serializable()> _
    Public Class avwJobSectionsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the typed table. InitVars refreshes it by looking up the table by name,
    ''' so it becomes Nothing once the table is removed from Tables.
    ''' </summary>
    Private tableaJobSections As aJobSectionsDataTable

    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode property, which only stores and
    ''' returns it. It defaults to IncludeSchema.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    ''' <summary>
    ''' Returns the cached field rather than looking the table up. It stays correct only because
    ''' InitVars runs after every path that replaces or removes the table.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aJobSections() As aJobSectionsDataTable
        Get
            Return Me.tableaJobSections
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build. The handlers are attached after InitClass
    ''' has added the table, and SchemaChanged ignores additions anyway.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One handler serves both the Tables and the Relations collections, and it only acts on
        ' removals.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization, so designer output goes through the aJobSections
    ''' property instead. The getter simply passes through to the base collection.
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
    ''' Shadowed only to attach DefaultValue(True). Getting and setting pass straight through to the
    ''' base property.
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
    ''' Uses InitClassBase rather than InitClass, so the table is created but the DataSet-level
    ''' extended properties are not added on this path.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone produces an instance of this type with the schema copied. InitVars then
    ''' re-reads the table and its columns from the clone's own collections, so the clone's cached
    ''' fields do not refer to this instance's objects.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As avwJobSectionsDataSet = CType(MyBase.Clone(), avwJobSectionsDataSet)

        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designer code generation from emitting the table and relation
    ''' collections.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Follows the ShouldSerialize naming convention, so designer serialization skips the
    ''' aJobSections property.
    ''' </summary>
    Private Function ShouldSerializeaJobSections() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The IXmlSerializable read path. When the XML carries a schema, the typed structure is
    ''' rebuilt from it. Otherwise the data is read into the schema that already exists.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the table built by the constructor, so the table and its columns come
            ' from the XML's schema instead.
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' The typed table is created only when the XML contains a table with this exact name.
            ' Any other tables are still brought in by the Merge below, through
            ' MissingSchemaAction.Add.
            If (Not (ds.Tables("aJobSections")) Is Nothing) Then
                ' The copy constructor takes only table-level settings. Columns and rows arrive
                ' through the Merge.
                Me.Tables.Add(New aJobSectionsDataTable(ds.Tables("aJobSections")))
            End If

            ' The DataSet-level settings are copied from the temporary DataSet before merging, so
            ' the merged data is held under the XML's name, namespace, locale, case rule and
            ' constraint setting.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges is False, and MissingSchemaAction.Add adds any columns that the
            ' empty typed table lacks before the rows are copied in.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' The table and all its columns are new objects here, so the cached references must be
            ' refreshed.
            Me.InitVars()
        Else
            ' Cleared first so that the extended properties the XML carries replace the ones
            ' InitClass added; the others are put back after the read.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            ' Puts back only the keys the XML did not supply. If the XML carries ObjectName, its
            ' value wins; if it lacks CachePriority, the value Medium set by InitClass is
            ' restored.
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this DataSet's schema into memory and parses it back as an XmlSchema. The rewind to
    ''' position 0 is needed, or the reader would start at the end of the stream and find nothing.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function
    ''' <summary>
    ''' Refreshes both the DataSet's table reference and the table's column references.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' With initTable False, only the DataSet's table field is refreshed and the table's column
    ''' fields are left alone. When the table is missing, the field becomes Nothing and nothing else
    ''' is touched.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableaJobSections = CType(MyBase.Tables("aJobSections"), aJobSectionsDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaJobSections) Is Nothing) Then
                Me.tableaJobSections.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals trigger a refresh, so that removing the table clears the cached reference
    ''' instead of leaving it pointing at a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a throwaway instance to obtain the full schema, adds that schema to xs, and returns a
    ''' complex type whose content is a single wildcard element in this DataSet's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As avwJobSectionsDataSet = New avwJobSectionsDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' The deserialization constructor. It passes False so the base does not build the schema
    ''' itself; this constructor builds it below, either from the binary data or from the embedded
    ''' XML schema.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal _
     context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)

        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler

        ' In the binary form, only the DataSet's table field is re-read. The method hooks the
        ' handlers and returns early, skipping the XML schema handling.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            schemaChangedHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
            Return
        End If

        ' The schema text is stored in the serialization data under the key XmlSchema.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' Mirrors the schema-included branch of ReadXmlSerializable, but reads only the schema;
        ' the data is loaded afterwards.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aJobSections")) Is Nothing) Then
                Me.Tables.Add(New aJobSectionsDataTable(ds.Tables("aJobSections")))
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
        ' Loads the serialized data into the tables. This must come after the schema is in place
        ' so that the rows have columns to fill.
        Me.GetSerializationData(info, context)

        ' The handlers are attached last, as in the parameterless constructor, after the tables
        ' have been rebuilt.
        schemaChangedHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler

        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub


    ''' <summary>
    ''' Builds the table, then records metadata as string key-value pairs on the DataSet. The
    ''' extended properties collection is a Hashtable, so Add throws on a duplicate key; this method
    ''' must therefore run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "avwJobSectionsDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", CStr(2181))

        Me.ExtendedProperties.Add("DataSetName", "avwJobSectionsDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwJobSectionsDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwJobSections")
        Me.ExtendedProperties.Add("ObjectDescription", "avwJobSections")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aJobSections")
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
    ''' The minimal shared setup: DataSet name, namespace and the typed table. Both the constructor
    ''' and InitializeDerivedDataSet call it.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwJobSectionsDataSet"
        Me.Namespace = "http://www.tempuri.org/avwJobSections"
        Me.tableaJobSections = New aJobSectionsDataTable()
        Me.Tables.Add(tableaJobSections)
    End Sub
    ''' <summary>
    ''' A typed table that exposes rows by index and by enumeration, offers typed add, create and
    ''' remove helpers, and re-raises the base row events with typed arguments.
    ''' </summary>
    <Serializable()> _
    Public Class aJobSectionsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references are set by InitClass when the columns are built, or by InitVars when
        ''' they are looked up by name after cloning or deserialization.
        ''' </summary>
        Private columnJobSectionID As DataColumn
        Private columnJobSectionDescription As DataColumn
        Private columnJobSectionSelect As DataColumn

        ''' <summary>
        ''' The table name is set before InitClass, so the columns are added to a table that is
        ''' already named.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aJobSections"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub
        ''' <summary>
        ''' Copies table-level settings from a table read out of XML or schema. Case sensitivity,
        ''' locale and namespace are copied only when they differ from the source's own DataSet, so
        ''' otherwise this table keeps following its DataSet. The source table must belong to a
        ''' DataSet. No columns are copied.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If

            ' Locales are compared by their culture names through ToString.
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
        ''' The row count, hidden from property browsers.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the base row to the typed row. An index outside the range of Rows throws from the
        ''' Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As aJobSectionsRow
            Get
                Return CType(Me.Rows(index), aJobSectionsRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the underlying Rows collection. Every item is an aJobSectionsRow, because of
        ''' NewRowFromBuilder.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Re-reads the column references so the clone refers to its own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aJobSectionsDataTable = CType(MyBase.Clone(), aJobSectionsDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must have been created by this table, for example through NewaJobSectionsRow,
        ''' and must not already be attached, or Rows.Add throws.
        ''' </summary>
        Public Sub AddaJobSectionsRow(ByVal row As aJobSectionsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewaJobSectionsRow() As aJobSectionsRow
            Return CType(Me.NewRow(), aJobSectionsRow)
        End Function

        ''' <summary>
        ''' Because the base NewRow uses this override, every row the table creates is an
        ''' aJobSectionsRow, which makes the casts in Item and NewaJobSectionsRow valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow

            Return New aJobSectionsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type

            Return GetType(aJobSectionsRow)
        End Function

        Public Sub RemoveaJobSectionsRow(ByVal row As aJobSectionsRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table's serialized form: any number of schema elements followed by exactly
        ''' one diffgram element, plus fixed attributes naming the namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As avwJobSectionsDataSet = New avwJobSectionsDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue marks the occurrence count as unbounded.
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
            attribute2.FixedValue = "aJobSectionsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores the columns from the serialized data. InitVars then binds the cached
        ''' column fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        ''' <summary>
        ''' The row class reads and writes its values through these column references.
        ''' </summary>
        Public ReadOnly Property JobSectionIDColumn() As DataColumn
            Get
                Return Me.columnJobSectionID
            End Get
        End Property

        Public ReadOnly Property JobSectionDescriptionColumn() As DataColumn
            Get
                Return Me.columnJobSectionDescription
            End Get
        End Property

        Public ReadOnly Property JobSectionSelectColumn() As DataColumn
            Get
                Return Me.columnJobSectionSelect
            End Get
        End Property

        ''' <summary>
        ''' Typed counterparts of the base row events, raised from the overrides below after the
        ''' base handlers have run.
        ''' </summary>
        Public Event aJobSectionsRowChanged As aJobSectionsRowChangeEventHandler
        Public Event aJobSectionsRowChanging As aJobSectionsRowChangeEventHandler
        Public Event aJobSectionsRowDeleted As aJobSectionsRowChangeEventHandler
        Public Event aJobSectionsRowDeleting As aJobSectionsRowChangeEventHandler

        ''' <summary>
        ''' The values are placed in column order: ID, description, select. A description longer
        ''' than 250 characters, or a value that cannot convert to its column type, makes the add
        ''' fail.
        ''' </summary>
        Public Function AddaJobSectionsRow(ByVal jobSectionID As Long, ByVal jobSectionDescription As String, ByVal jobSectionSelect As Boolean) As aJobSectionsRow
            Dim rowaJobSectionsRow As aJobSectionsRow = CType(Me.NewRow(), aJobSectionsRow)
            rowaJobSectionsRow.ItemArray = New Object() {jobSectionID, jobSectionDescription, jobSectionSelect}
            Me.Rows.Add(rowaJobSectionsRow)
            Return rowaJobSectionsRow
        End Function

        ''' <summary>
        ''' Looks the columns up by name. A column that is missing leaves its field Nothing.
        ''' </summary>
        Friend Overloads Sub InitVars()
            Me.columnJobSectionID = MyBase.Columns("JobSectionID")
            Me.columnJobSectionDescription = MyBase.Columns("JobSectionDescription")
            Me.columnJobSectionSelect = MyBase.Columns("JobSectionSelect")
        End Sub

        ''' <summary>
        ''' Builds the three columns with DBNull as their default, so each column of a new row reads
        ''' as null until it is set. The extended properties are string metadata and have no effect
        ''' on DataTable behavior.
        ''' </summary>
        Public Sub InitClass()
            ' The Int64 type matches the Long used by the row's JobSectionID property.
            Me.columnJobSectionID = New DataColumn("JobSectionID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnJobSectionID.Caption = "Job Section ID"

            Me.columnJobSectionID.DefaultValue = System.Convert.DBNull

            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobSectionID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobSectionID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnJobSectionID.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobSectionID.ExtendedProperties.Add("ReadOnly", "true")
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
            Me.Columns.Add(Me.columnJobSectionID)


            Me.columnJobSectionDescription = New DataColumn("JobSectionDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnJobSectionDescription.Caption = "Job Section Description"
            ' MaxLength is enforced on assignment, so storing a 251-character string throws.
            Me.columnJobSectionDescription.MaxLength = 250
            Me.columnJobSectionDescription.DefaultValue = System.Convert.DBNull

            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobSectionDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobSectionDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobSectionDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Description", "Job Section Description")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Length", "250")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobSectionDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobSectionDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnJobSectionDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobSectionDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobSectionDescription.ExtendedProperties.Add("Deklarit.InternalName", "JobSectionDescription")
            Me.Columns.Add(Me.columnJobSectionDescription)


            Me.columnJobSectionSelect = New DataColumn("JobSectionSelect", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnJobSectionSelect.Caption = "Job Section Select"

            Me.columnJobSectionSelect.DefaultValue = System.Convert.DBNull

            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobSectionSelect.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobSectionSelect.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobSectionSelect.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Description", "Job Section Select")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Length", "1")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobSectionSelect.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobSectionSelect.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobSectionSelect.ExtendedProperties.Add("Deklarit.InternalName", "JobSectionSelect")
            Me.Columns.Add(Me.columnJobSectionSelect)

            ' Table-level metadata, stored as strings like the column metadata.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwJobSections")
            Me.ExtendedProperties.Add("Description", "aJobSections")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base handler runs first. The typed event then carries the same row, cast to
        ''' aJobSectionsRow, together with the same action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aJobSectionsRowChanged(Me, New aJobSectionsRowChangeEvent(CType(e.Row, aJobSectionsRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aJobSectionsRowChanging(Me, New aJobSectionsRowChangeEvent(CType(e.Row, aJobSectionsRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aJobSectionsRowDeleted(Me, New aJobSectionsRowChangeEvent(CType(e.Row, _
                    aJobSectionsRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aJobSectionsRowDeleting(Me, New aJobSectionsRowChangeEvent(CType(e.Row, _
                    aJobSectionsRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' A typed row. Each column has a property plus IsNull and SetNull helpers, and each getter
    ''' turns a DBNull read into a StrongTypingException.
    ''' </summary>
    Public Class aJobSectionsRow
        Inherits DataRow

        ''' <summary>
        ''' Set once in the constructor from the row's owning table, and used to reach that table's
        ''' column references.
        ''' </summary>
        Private tableaJobSections As aJobSectionsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaJobSections = CType(Me.Table, aJobSectionsDataTable)
        End Sub

        ''' <summary>
        ''' Reading DBNull makes the conversion throw InvalidCastException, which is rethrown as
        ''' StrongTypingException. A row fresh from NewaJobSectionsRow holds DBNull here, so call
        ''' IsJobSectionIDNull before reading.
        ''' </summary>
        Public Property JobSectionID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaJobSections.JobSectionIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobSectionID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                ' Assigns through the column indexer, so the DataTable's type conversion, change
                ' tracking and row events apply.
                Me(Me.tableaJobSections.JobSectionIDColumn) = value
            End Set
        End Property

        Public Function IsJobSectionIDNull() As Boolean
            Return Me.IsNull(Me.tableaJobSections.JobSectionIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, after which IsJobSectionIDNull returns True and the getter throws.
        ''' </summary>
        Public Sub SetJobSectionIDNull()
            Me(Me.tableaJobSections.JobSectionIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same DBNull-to-StrongTypingException pattern as JobSectionID.
        ''' </summary>
        Public Property JobSectionDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableaJobSections.JobSectionDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobSectionDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Values longer than the column's MaxLength of 250 are rejected on assignment.
                Me(Me.tableaJobSections.JobSectionDescriptionColumn) = value
            End Set
        End Property

        Public Function IsJobSectionDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaJobSections.JobSectionDescriptionColumn)
        End Function

        Public Sub SetJobSectionDescriptionNull()
            Me(Me.tableaJobSections.JobSectionDescriptionColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same DBNull-to-StrongTypingException pattern. Because the column default is
        ''' DBNull, the value is neither True nor False until it is set.
        ''' </summary>
        Public Property JobSectionSelect() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableaJobSections.JobSectionSelectColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobSectionSelect because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableaJobSections.JobSectionSelectColumn) = value
            End Set
        End Property

        Public Function IsJobSectionSelectNull() As Boolean
            Return Me.IsNull(Me.tableaJobSections.JobSectionSelectColumn)
        End Function

        Public Sub SetJobSectionSelectNull()
            Me(Me.tableaJobSections.JobSectionSelectColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction for the typed row events. Both are fixed at
    ''' construction.
    ''' </summary>
    Public Class aJobSectionsRowChangeEvent
        Inherits EventArgs

        Private eventRow As aJobSectionsRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aJobSectionsRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aJobSectionsRow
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
    ''' The signature shared by all four typed row events on aJobSectionsDataTable.
    ''' </summary>
    Public Delegate Sub aJobSectionsRowChangeEventHandler(ByVal sender As Object, ByVal e As aJobSectionsRowChangeEvent)
End Class
