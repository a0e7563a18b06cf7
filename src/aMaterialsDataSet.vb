' Defines a typed DataSet that holds one table, "aMaterials", with two columns: a Long MaterialID
' key that auto-increments downward from -1, and a required MaterialDescription string of up to
' 100 characters. The DataSet keeps a cached reference to its table, and the table keeps cached
' references to its two columns. The InitVars methods re-fetch these references by name, so they
' must run after cloning, deserialization, an XML read or a table removal, or the typed accessors
' will point at stale objects. Rows are always built as aMaterialsRow, and each row change is
' raised again as a typed event carrying that row.
Option Strict Off
Option Explicit On

<Serializable()> _
Public Class aMaterialsDataSet
  Inherits DataSet

  ''' <summary>
  ''' Cached typed reference to the "aMaterials" table. InitVars re-reads it from Tables, and it
  ''' becomes Nothing once that table is gone.
  ''' </summary>
  Private tableaMaterials As aMaterialsDataTable

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property aMaterials() As aMaterialsDataTable
    Get
      Return Me.tableaMaterials
    End Get
  End Property

  Public Sub New()
    MyBase.New()
    ' InitClass runs between BeginInit and EndInit, and the schema handlers are attached only
    ' after it, so building the table does not call SchemaChanged.
    Me.BeginInit()
    Me.InitClass()
    Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
    AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
    AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
    Me.EndInit()
  End Sub

  ''' <summary>
  ''' Backing field for SchemaSerializationMode, defaulting to IncludeSchema. ReadXmlSerializable
  ''' and the deserialization constructor read this mode to decide whether to rebuild the schema.
  ''' </summary>
  Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
  Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
    Get
      Return Me._schemaSerializationMode
    End Get
    Set(ByVal value As SchemaSerializationMode)
      Me._schemaSerializationMode = value
    End Set
  End Property

  ''' <summary>
  ''' Hidden from designer serialization; the typed aMaterials property, marked Content, carries the
  ''' table instead.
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
  ''' Uses InitClassBase rather than InitClass, so it creates the names and the table but adds none
  ''' of the dataset-level extended properties.
  ''' </summary>
  Protected Overrides Sub InitializeDerivedDataSet()
    Me.BeginInit()
    Me.InitClassBase()
    Me.EndInit()
  End Sub

  Public Overrides Function Clone() As DataSet
    ' MyBase.Clone returns an instance of this derived type with a copied schema, so InitVars must
    ' repoint the cached table and column fields at the clone's own objects.
    Dim cln As aMaterialsDataSet = CType(MyBase.Clone, aMaterialsDataSet)
    cln.InitVars()
    Return cln
  End Function

  ''' <summary>
  ''' Returning False here and in ShouldSerializeRelations keeps the designer from persisting these
  ''' collections a second time.
  ''' </summary>
  Protected Overrides Function ShouldSerializeTables() As Boolean
    Return False
  End Function

  Protected Overrides Function ShouldSerializeRelations() As Boolean
    Return False
  End Function

  Private Function ShouldSerializeaMaterials() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' With IncludeSchema, the dataset is reset and rebuilt from the incoming XML. Otherwise the
  ''' schema already defined here is kept and only the data is read.
  ''' </summary>
  Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
    If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
      ' Reset clears the existing tables and state before the incoming copy is rebuilt.
      Me.Reset()
      Dim ds As New DataSet()
      ds.ReadXml(reader)
      ' If the XML has no "aMaterials" table, none is added, and InitVars then leaves
      ' tableaMaterials as Nothing.
      If (Not (ds.Tables("aMaterials")) Is Nothing) Then
        ' The copy constructor brings over only table-level settings, not columns. The Merge below
        ' adds the columns and rows from ds.
        Me.Tables.Add(New aMaterialsDataTable(ds.Tables("aMaterials")))
      End If
      Me.DataSetName = ds.DataSetName
      Me.Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Me.Locale = ds.Locale
      Me.CaseSensitive = ds.CaseSensitive
      Me.EnforceConstraints = ds.EnforceConstraints
      ' preserveChanges False lets the incoming values win, and MissingSchemaAction.Add creates
      ' the columns that the bare typed table still lacks.
      Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
      Me.InitVars()
    Else
      ' ReadXml may replace ExtendedProperties, so they are copied first. Afterwards, only keys
      ' absent from the read data are put back, which means values read from the XML win on
      ' duplicate keys.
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
  ''' Writes the schema into a memory stream and parses it back into an XmlSchema object.
  ''' </summary>
  Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
    Dim stream As New System.IO.MemoryStream()
    Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
    ' The writer leaves the stream positioned at its end; rewinding to 0 lets the reader see the
    ' schema text.
    stream.Position = 0
    Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
  End Function

  Friend Sub InitVars()
    Me.InitVars(True)
  End Sub

  ''' <summary>
  ''' Passing initTable False skips rebinding the table's column fields. The binary deserialization
  ''' constructor uses this because the table's own deserialization constructor has already bound
  ''' them.
  ''' </summary>
  Friend Sub InitVars(ByVal initTable As Boolean)
    ' CType of Nothing yields Nothing, so a missing table clears the field instead of throwing.
    Me.tableaMaterials = CType(Me.Tables("aMaterials"), aMaterialsDataTable)
    If initTable = True Then
      If (Not (Me.tableaMaterials) Is Nothing) Then
        Me.tableaMaterials.InitVars()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Acts only on Remove, re-running InitVars so tableaMaterials does not keep pointing at a table
  ''' that has left the collection. Adds are ignored.
  ''' </summary>
  Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
    If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
      Me.InitVars()
    End If
  End Sub

  ''' <summary>
  ''' Adds this dataset's full schema to xs, then returns a complex type whose single xs:any element
  ''' is bound to the dataset's namespace, so the dataset is described by reference to that added
  ''' schema.
  ''' </summary>
  Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
    Dim ds As New aMaterialsDataSet()
    Dim type As New System.Xml.Schema.XmlSchemaComplexType()
    Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
    xs.Add(ds.GetSchemaSerializable)
    Dim any1 As New System.Xml.Schema.XmlSchemaAny()
    any1.Namespace = ds.Namespace
    sequence.Items.Add(any1)
    type.Particle = sequence
    Return type
  End Function

  ''' <summary>
  ''' Passing False to the base constructor stops it from building the schema, because this
  ''' constructor does that itself below.
  ''' </summary>
  Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context, False)
    ' For binary serialization, the base constructor has already restored the tables, so only the
    ' cached fields and schema handlers need setting up.
    If (Me.IsBinarySerialized(info, context) = True) Then
      Me.InitVars(False)
      Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
      AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
      AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
      Return
    End If
    ' For XML serialization, the schema arrives as a string stored under "XmlSchema" in info.
    Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
    ' The IncludeSchema branch mirrors ReadXmlSerializable: it reads the schema into a plain
    ' DataSet, wraps its table as a typed table and merges the columns in.
    If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
      Dim ds As New DataSet()
      ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
      If (Not (ds.Tables("aMaterials")) Is Nothing) Then
        Me.Tables.Add(New aMaterialsDataTable(ds.Tables("aMaterials")))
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
      ' Without IncludeSchema, the schema string is applied directly to this instance.
      Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
    End If
    ' Loads the row data only after the schema is in place.
    Me.GetSerializationData(info, context)
    Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
    AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
  End Sub

  ''' <summary>
  ''' Builds the schema through InitClassBase, then attaches fixed dataset-level metadata.
  ''' Hashtable.Add throws on a duplicate key, so this must run only once per instance.
  ''' </summary>
  Private Sub InitClass()
    Me.InitClassBase()
    Me.ExtendedProperties.Add("DataAdapterName", "aMaterialsDataAdapter")
    Me.ExtendedProperties.Add("BigImage", " ")
    Me.ExtendedProperties.Add("SmallImage", " ")
    Me.ExtendedProperties.Add("Image", " ")
    Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2056")
    Me.ExtendedProperties.Add("DataSetName", "aMaterialsDataSet")
    Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaMaterialsDataAdapter")
    Me.ExtendedProperties.Add("ObjectName", "aMaterials")
    Me.ExtendedProperties.Add("ObjectDescription", "aMaterials")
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
  ''' Sets the dataset name and namespace, then creates and adds the typed table, storing it in
  ''' tableaMaterials.
  ''' </summary>
  Private Sub InitClassBase()
    Me.DataSetName = "aMaterialsDataSet"
    Me.Namespace = "http://www.tempuri.org/aMaterials"
    Me.tableaMaterials = New aMaterialsDataTable()
    Me.Tables.Add(Me.tableaMaterials)
  End Sub

  <Serializable()> _
  Public Class aMaterialsDataTable
    Inherits DataTable
    Implements System.Collections.IEnumerable

    Private columnMaterialID As DataColumn
    Private columnMaterialDescription As DataColumn

    ''' <summary>
    ''' Runs InitClass inside BeginInit/EndInit after setting the name, so the columns, primary key
    ''' and metadata are set up together.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "aMaterials"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies only table-level settings from an untyped table. Columns and rows are expected to
    ''' come later through Merge. table.DataSet is dereferenced, so table must belong to a DataSet.
    ''' </summary>
    Friend Sub New(ByVal table As DataTable)
      MyBase.New(table.TableName)
      ' Copies CaseSensitive, Locale and Namespace only where the table differs from its dataset;
      ' otherwise this table keeps its own defaults.
      If table.CaseSensitive <> table.DataSet.CaseSensitive Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      ' Locales are compared by their string names, for example "en-US" against "en-US", rather
      ' than by object identity.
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
    ''' Hidden from property browsers; it returns the current number of rows.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' The cast always succeeds because NewRowFromBuilder makes every row an aMaterialsRow. An
    ''' index that is out of range throws from Rows.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As aMaterialsRow
      Get
        Return CType(Me.Rows(index), aMaterialsRow)
      End Get
    End Property

    ''' <summary>
    ''' Enumerates the raw DataRowCollection, so loop items are typed Object and need casting to
    ''' aMaterialsRow.
    ''' </summary>
    Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return Me.Rows.GetEnumerator
    End Function

    Public Overrides Function Clone() As DataTable
      ' After the base clone, InitVars rebinds the column fields to the clone's own columns.
      Dim cln As aMaterialsDataTable = CType(MyBase.Clone, aMaterialsDataTable)
      cln.InitVars()
      Return cln
    End Function

    Public Overloads Sub AddaMaterialsRow(ByVal row As aMaterialsRow)
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Goes through NewRowFromBuilder, so the new row is typed but detached until it is added.
    ''' </summary>
    Public Function NewaMaterialsRow() As aMaterialsRow
      Return CType(Me.NewRow, aMaterialsRow)
    End Function

    ''' <summary>
    ''' The DataTable calls this for every new row, which is what makes each row an aMaterialsRow.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return New aMaterialsRow(builder)
    End Function

    Protected Overrides Function GetRowType() As System.Type
      Return GetType(aMaterialsRow)
    End Function

    Public Sub RemoveaMaterialsRow(ByVal row As aMaterialsRow)
      Me.Rows.Remove(row)
    End Sub

    ''' <summary>
    ''' Adds the dataset schema to xs, then describes the table as any number of XML Schema elements
    ''' followed by exactly one diffgram element. The fixed namespace and tableTypeName attributes
    ''' identify which typed table the content belongs to.
    ''' </summary>
    Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
      Dim type As New System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
      Dim ds As New aMaterialsDataSet()
      xs.Add(ds.GetSchemaSerializable)
      Dim any1 As New System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      ' MinOccurs 0 together with a MaxOccurs of Decimal.MaxValue lets this element appear zero or
      ' more times with no upper limit.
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
      attribute2.FixedValue = "aMaterialsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Return type
    End Function

    ''' <summary>
    ''' The base constructor restores the columns from info, and InitVars then re-fetches the column
    ''' fields by name.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    Public ReadOnly Property MaterialIDColumn() As DataColumn
      Get
        Return Me.columnMaterialID
      End Get
    End Property

    Public ReadOnly Property MaterialDescriptionColumn() As DataColumn
      Get
        Return Me.columnMaterialDescription
      End Get
    End Property

    Public Event aMaterialsRowChanged As aMaterialsRowChangeEventHandler

    Public Event aMaterialsRowChanging As aMaterialsRowChangeEventHandler

    Public Event aMaterialsRowDeleted As aMaterialsRowChangeEventHandler

    Public Event aMaterialsRowDeleting As aMaterialsRowChangeEventHandler

    ''' <summary>
    ''' Only the description is set. MaterialID comes from auto-increment, so in an empty table the
    ''' first two calls create rows with IDs -1 and -2.
    ''' </summary>
    Public Overloads Function AddaMaterialsRow(ByVal materialDescription As String) As aMaterialsRow
      Dim rowaMaterialsRow As aMaterialsRow = CType(Me.NewRow, aMaterialsRow)
      rowaMaterialsRow.Item("MaterialDescription") = materialDescription
      Me.Rows.Add(rowaMaterialsRow)
      Return rowaMaterialsRow
    End Function

    ''' <summary>
    ''' Searches by the primary key set in InitClass. Rows.Find returns Nothing when no row has that
    ''' ID.
    ''' </summary>
    Public Function FindByMaterialID(ByVal materialID As Long) As aMaterialsRow
      Return CType(Me.Rows.Find(New Object() {materialID}), aMaterialsRow)
    End Function

    ''' <summary>
    ''' Looks the columns up by name. A column that is missing leaves its field as Nothing, and any
    ''' row accessor that uses it will then fail.
    ''' </summary>
    Friend Sub InitVars()
      Me.columnMaterialID = MyBase.Columns("MaterialID")
      Me.columnMaterialDescription = MyBase.Columns("MaterialDescription")
    End Sub

    ''' <summary>
    ''' Adds both columns and the primary key to the table. A second call would throw, because
    ''' column names and extended-property keys must be unique.
    ''' </summary>
    Public Sub InitClass()
      Me.columnMaterialID = New DataColumn("MaterialID", GetType(Long), "", MappingType.Element)
      Me.columnMaterialID.AllowDBNull = False
      Me.columnMaterialID.Caption = "Material ID"
      Me.columnMaterialID.Unique = True
      Me.columnMaterialID.AutoIncrement = True
      ' With seed -1 and step -1, generated IDs count down: -1, -2, -3 and so on.
      Me.columnMaterialID.AutoIncrementSeed = -1
      Me.columnMaterialID.AutoIncrementStep = -1
      Me.columnMaterialID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
      Me.columnMaterialID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
      Me.columnMaterialID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
      Me.columnMaterialID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
      Me.columnMaterialID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
      Me.columnMaterialID.ExtendedProperties.Add("AutoNumber", "true")
      Me.columnMaterialID.ExtendedProperties.Add("IsKey", "true")
      Me.columnMaterialID.ExtendedProperties.Add("ReadOnly", "false")
      Me.columnMaterialID.ExtendedProperties.Add("DeklaritType", "int")
      Me.columnMaterialID.ExtendedProperties.Add("Description", "Material ID")
      Me.columnMaterialID.ExtendedProperties.Add("Length", "12")
      Me.columnMaterialID.ExtendedProperties.Add("Decimals", "0")
      Me.columnMaterialID.ExtendedProperties.Add("IsDomainAttribute", "true")
      Me.columnMaterialID.ExtendedProperties.Add("DomainType", "AutoNumberType")
      Me.columnMaterialID.ExtendedProperties.Add("AllowDBNulls", "false")
      Me.columnMaterialID.ExtendedProperties.Add("IsInReader", "true")
      Me.columnMaterialID.ExtendedProperties.Add("Deklarit.Casing", "default")
      Me.columnMaterialID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
      Me.columnMaterialID.ExtendedProperties.Add("Deklarit.InternalName", "MaterialID")
      MyBase.Columns.Add(Me.columnMaterialID)
      Me.columnMaterialDescription = New DataColumn("MaterialDescription", GetType(String), "", MappingType.Element)
      Me.columnMaterialDescription.AllowDBNull = False
      Me.columnMaterialDescription.Caption = "Material Description"
      Me.columnMaterialDescription.MaxLength = 100
      ' The default is DBNull while AllowDBNull is False, so a row's description must be set
      ' before the row is added, or the add fails the null rule.
      Me.columnMaterialDescription.DefaultValue = System.Convert.DBNull
      Me.columnMaterialDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
      Me.columnMaterialDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
      Me.columnMaterialDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
      Me.columnMaterialDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
      Me.columnMaterialDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
      Me.columnMaterialDescription.ExtendedProperties.Add("IsKey", "false")
      Me.columnMaterialDescription.ExtendedProperties.Add("ReadOnly", "false")
      Me.columnMaterialDescription.ExtendedProperties.Add("DeklaritType", "svchar")
      Me.columnMaterialDescription.ExtendedProperties.Add("Description", "Material Description")
      Me.columnMaterialDescription.ExtendedProperties.Add("Length", "100")
      Me.columnMaterialDescription.ExtendedProperties.Add("Decimals", "0")
      Me.columnMaterialDescription.ExtendedProperties.Add("AllowDBNulls", "false")
      Me.columnMaterialDescription.ExtendedProperties.Add("IsInReader", "true")
      Me.columnMaterialDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
      Me.columnMaterialDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
      Me.columnMaterialDescription.ExtendedProperties.Add("Deklarit.InternalName", "MaterialDescription")
      MyBase.Columns.Add(Me.columnMaterialDescription)
      ' Declaring MaterialID as the primary key is what makes Rows.Find, and therefore
      ' FindByMaterialID, work.
      Me.PrimaryKey = New DataColumn() {Me.columnMaterialID}
      Me.ExtendedProperties.Add("ParentLvl", "")
      Me.ExtendedProperties.Add("LevelName", "aMaterials")
      Me.ExtendedProperties.Add("Description", "aMaterials")
      Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
      Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
      Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
      Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
      Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
    End Sub

    ''' <summary>
    ''' The base handler runs first; then the typed event is raised with the row cast to
    ''' aMaterialsRow. The other three overrides follow the same pattern.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      RaiseEvent aMaterialsRowChanged(Me, New aMaterialsRowChangeEvent(CType(e.Row, aMaterialsRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      RaiseEvent aMaterialsRowChanging(Me, New aMaterialsRowChangeEvent(CType(e.Row, aMaterialsRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      RaiseEvent aMaterialsRowDeleted(Me, New aMaterialsRowChangeEvent(CType(e.Row, aMaterialsRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      RaiseEvent aMaterialsRowDeleting(Me, New aMaterialsRowChangeEvent(CType(e.Row, aMaterialsRow), e.Action))
    End Sub

  End Class

  Public Class aMaterialsRow
    Inherits DataRow

    ''' <summary>
    ''' The owning table is cached when the row is built, so the column accessors can reach its
    ''' column fields without a lookup each time.
    ''' </summary>
    Private tableaMaterials As aMaterialsDataTable

    Friend Sub New(ByVal rb As DataRowBuilder)
      MyBase.New(rb)
      Me.tableaMaterials = CType(Me.Table, aMaterialsDataTable)
    End Sub

    Public Property MaterialID() As Long
      Get
        ' The indexed value is unboxed to Long. A DBNull value would throw InvalidCastException.
        Return CType(Me(Me.tableaMaterials.MaterialIDColumn), Long)
      End Get
      Set(ByVal value As Long)
        Me(Me.tableaMaterials.MaterialIDColumn) = value
      End Set
    End Property

    Public Function IsMaterialIDNull() As Boolean
      Return Me.IsNull(Me.tableaMaterials.MaterialIDColumn)
    End Function

    Public Property MaterialDescription() As String
      Get
        Try
          ' A DBNull value cannot be cast to String. The resulting InvalidCastException is wrapped
          ' in StrongTypingException, so callers should check IsMaterialDescriptionNull first.
          Return CType(Me(Me.tableaMaterials.MaterialDescriptionColumn), String)
        Catch e As InvalidCastException
          Throw New StrongTypingException("Cannot get value MaterialDescription because it is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableaMaterials.MaterialDescriptionColumn) = value
      End Set
    End Property

    Public Function IsMaterialDescriptionNull() As Boolean
      Return Me.IsNull(Me.tableaMaterials.MaterialDescriptionColumn)
    End Function

    Public Sub SetMaterialDescriptionNull()
      ' Stores DBNull; the column's AllowDBNull False rule still applies to the row.
      Me(Me.tableaMaterials.MaterialDescriptionColumn) = System.Convert.DBNull
    End Sub
  End Class

  ''' <summary>
  ''' Typed handler signature used by the table's four row events.
  ''' </summary>
  Public Delegate Sub aMaterialsRowChangeEventHandler(ByVal sender As Object, ByVal e As aMaterialsRowChangeEvent)

  ''' <summary>
  ''' Immutable event data: the typed row that changed and the DataRowAction taken, captured when
  ''' the event is raised.
  ''' </summary>
  Public Class aMaterialsRowChangeEvent
    Inherits EventArgs

    Private eventRow As aMaterialsRow
    Private eventAction As DataRowAction

    Public Sub New(ByVal row As aMaterialsRow, ByVal action As DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    Public ReadOnly Property Row() As aMaterialsRow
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
