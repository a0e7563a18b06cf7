' Defines a strongly typed ADO.NET DataSet that holds one table of hydro-hour records, where each
' row has an ID, a date, task text, a charge type description, a decimal quantity and a name. The
' outer dataset builds its table in the constructor and caches a reference to it in a field.
' InitVars looks that table up again by name after cloning, deserialization, an XML read, or the
' removal of a table or relation. The nested table class defines the six columns, caches them in
' fields for the typed row accessors, and re-raises the base row events as typed events that carry
' aHydroHoursRow. Rows read their values through those cached columns and turn a failed DBNull
' cast into a StrongTypingException.
Option Strict Off
Option Explicit On

<Serializable()> _
Public Class avwHydroHoursDataSet
  Inherits System.Data.DataSet

  ''' <summary>
  ''' Cached reference to the table named aHydroHours. InitVars refreshes it by name, so it is
  ''' Nothing whenever no such table is present, for example during a Reset or after an XML read
  ''' that carried no such table.
  ''' </summary>
  Private tableaHydroHours As aHydroHoursDataTable

  ''' <summary>
  ''' Defaults to IncludeSchema, so unless a caller changes it the full schema travels with the data
  ''' when the dataset is serialized.
  ''' </summary>
  Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
  ''' <summary>
  ''' Returns the cached field rather than looking the table up, so its value is only as current as
  ''' the last InitVars call. Content visibility tells the designer to serialize the table's
  ''' contents rather than the reference.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property aHydroHours() As aHydroHoursDataTable
    Get
      Return Me.tableaHydroHours
    End Get
  End Property

  ''' <summary>
  ''' BeginInit and EndInit bracket the schema build. The handlers are attached only after
  ''' InitClass, so adding the table during construction never reaches SchemaChanged.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    Me.BeginInit()
    Me.InitClass()
    ' The same handler is attached to both collections, so removing either a table or a relation
    ' makes the cached table field be looked up again.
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
  ''' Shadowed only to hide the collection from designer serialization; it returns the base
  ''' collection unchanged.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
    Get
      Return MyBase.Tables
    End Get
  End Property

  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
    Get
      Return MyBase.Relations
    End Get
  End Property

  ''' <summary>
  ''' Shadowed only to declare True as the designer default; reads and writes pass straight to the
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
  ''' Rebuilds only the base schema: the name, namespace and typed table. The dataset-level extended
  ''' properties that InitClass adds are not part of this path.
  ''' </summary>
  Protected Overrides Sub InitializeDerivedDataSet()
    Me.BeginInit()
    Me.InitClassBase()
    Me.EndInit()
  End Sub

  ''' <summary>
  ''' The clone's tables are new copies, so the cached field would not point at the clone's own
  ''' table. InitVars looks it up by name in the clone and also rebinds that table's column fields.
  ''' </summary>
  Public Overrides Function Clone() As System.Data.DataSet
    Dim cln As avwHydroHoursDataSet = CType(MyBase.Clone, avwHydroHoursDataSet)
    cln.InitVars()
    Return cln
  End Function

  ''' <summary>
  ''' Returning False here and in the two members below keeps the designer from writing Tables,
  ''' Relations or aHydroHours into generated code. The constructor rebuilds that schema anyway.
  ''' </summary>
  Protected Overrides Function ShouldSerializeTables() As Boolean
    Return False
  End Function

  Protected Overrides Function ShouldSerializeRelations() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Found by the component-model naming convention ShouldSerialize plus the property name, which
  ''' is why it can stay Private.
  ''' </summary>
  Private Function ShouldSerializeaHydroHours() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Runs when the dataset is read through XML serialization. The branch depends on whether the
  ''' incoming XML carries its own schema.
  ''' </summary>
  Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
    If DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema Then
      ' Reset drops the current tables. The Remove notification then sets the cached field to
      ' Nothing until InitVars runs at the end of this branch.
      Me.Reset()
      ' The XML is read into a plain DataSet first so its schema can be inspected. Only a table
      ' named aHydroHours is recreated as the typed table; other tables arrive through the Merge
      ' below as untyped tables.
      Dim DS As New System.Data.DataSet()
      DS.ReadXml(reader)
      If Not (DS.Tables("aHydroHours") Is Nothing) Then
        ' The copy constructor copies table-level settings only, not columns. The Merge below adds
        ' the columns and rows from the read data.
        Me.Tables.Add(New aHydroHoursDataTable(DS.Tables("aHydroHours")))
      End If
      ' Dataset-wide settings are taken from the XML, so after the read they match the sender
      ' rather than the values InitClassBase set.
      Me.DataSetName = DS.DataSetName
      Me.Prefix = DS.Prefix
      Me.Namespace = DS.Namespace
      Me.Locale = DS.Locale
      Me.CaseSensitive = DS.CaseSensitive
      Me.EnforceConstraints = DS.EnforceConstraints
      ' preserveChanges False lets incoming values win. MissingSchemaAction.Add creates any
      ' columns or tables that the target does not yet have.
      Me.Merge(DS, False, System.Data.MissingSchemaAction.Add)
      ' The columns exist only after the Merge, so the table's column fields can be bound only at
      ' this point.
      Me.InitVars()
    Else
      ' On this path the dataset-level extended properties added by InitClass are cleared, and
      ' put back after the read for any key the XML does not carry.
      Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
      Me.ExtendedProperties.Clear()
      ' Reads into the schema that the constructor already built, because the XML carries no
      ' schema of its own on this path.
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
  ''' Serializes the schema into memory and parses it back as an XmlSchema object.
  ''' </summary>
  Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
    Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
    Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
    ' Writing leaves the stream at its end; without rewinding, the reader would see no content.
    stream.Position = 0
    Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
  End Function

  ''' <summary>
  ''' The usual entry point: it binds the dataset field and also the table's column fields.
  ''' </summary>
  Friend Overloads Sub InitVars()
    Me.InitVars(True)
  End Sub

  ''' <summary>
  ''' CType throws if a table named aHydroHours exists but is not the typed class, and yields
  ''' Nothing if the name is absent. Callers pass False when the table's own deserialization
  ''' constructor has already bound its columns.
  ''' </summary>
  Friend Overloads Sub InitVars(ByVal initTable As Boolean)
    Me.tableaHydroHours = CType(Me.Tables("aHydroHours"), aHydroHoursDataTable)
    If initTable Then
      If Not (Me.tableaHydroHours Is Nothing) Then
        Me.tableaHydroHours.InitVars()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Only removals matter here. Every code path that adds the typed table calls InitVars itself
  ''' afterwards.
  ''' </summary>
  Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
    If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then
      Me.InitVars()
    End If
  End Sub

  ''' <summary>
  ''' Builds a complex type whose content is a single xs:any in the dataset's namespace. The full
  ''' dataset schema is added to xs so that the wildcard can resolve. A temporary instance is
  ''' created only to produce that schema.
  ''' </summary>
  Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
    Dim ds As avwHydroHoursDataSet = New avwHydroHoursDataSet()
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
  ''' Passing False tells the base constructor not to build the schema, so this constructor builds
  ''' it from the serialized form itself.
  ''' </summary>
  Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context, False)
    ' For binary data the base has already restored the tables, including the typed table whose
    ' own constructor ran its InitVars. So only the dataset field is bound, with initTable False,
    ' before the handlers are attached.
    If IsBinarySerialized(info, context) = True Then
      Me.InitVars(False)
      Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
      AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
      AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
      Return
    End If
    ' On the XML path the schema is stored as a string under the key XmlSchema; the rows are
    ' loaded later by GetSerializationData.
    Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
    ' Mirrors the IncludeSchema branch of ReadXmlSerializable but reads the schema only, with no
    ' data.
    If DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema Then
      Dim ds As System.Data.DataSet = New System.Data.DataSet()
      ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
      If Not (ds.Tables("aHydroHours") Is Nothing) Then
        Me.Tables.Add(New aHydroHoursDataTable(ds.Tables("aHydroHours")))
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
      ' The schema is read directly into this instance, since no intermediate copy is needed when
      ' the typed table is not rebuilt.
      Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
    End If
    ' Loads the serialized row data into whichever schema the branch above produced.
    Me.GetSerializationData(info, context)
    ' The handlers are attached last, so the table additions made during deserialization do not
    ' reach SchemaChanged.
    Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
  End Sub

  ''' <summary>
  ''' ExtendedProperties.Add throws on a duplicate key, so this must run exactly once, on a freshly
  ''' constructed instance.
  ''' </summary>
  Private Sub InitClass()
    Me.InitClassBase()
    ' These values are string metadata for other code. ADO.NET only stores them and writes them
    ' out with the XML schema, which is why the ReadXml branch above restores any keys the
    ' incoming XML lacks.
    Me.ExtendedProperties.Add("DataAdapterName", "avwHydroHoursDataAdapter")
    Me.ExtendedProperties.Add("BigImage", " ")
    Me.ExtendedProperties.Add("SmallImage", " ")
    Me.ExtendedProperties.Add("Image", " ")
    Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2090")
    Me.ExtendedProperties.Add("DataSetName", "avwHydroHoursDataSet")
    Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwHydroHoursDataAdapter")
    Me.ExtendedProperties.Add("ObjectName", "avwHydroHours")
    Me.ExtendedProperties.Add("ObjectDescription", "avwHydroHours")
    Me.ExtendedProperties.Add("ObjectType", "DataProvider")
    Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
    Me.ExtendedProperties.Add("NameSpace", "RalroLix")
    Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
    Me.ExtendedProperties.Add("CachePriority", "Medium")
    Me.ExtendedProperties.Add("DefaultBusinessComponent", "aHydroHours")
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
  ''' Sets the name and namespace that appear in written XML, then creates the typed table, whose
  ''' own constructor builds the columns. The field and the Tables entry refer to the same instance.
  ''' </summary>
  Private Sub InitClassBase()
    Me.DataSetName = "avwHydroHoursDataSet"
    Me.Namespace = "http://www.tempuri.org/avwHydroHours"
    Me.tableaHydroHours = New aHydroHoursDataTable()
    Me.Tables.Add(Me.tableaHydroHours)
  End Sub

  ''' <summary>
  ''' Typed table. Enumerating it yields the rows in Rows order, including rows marked Deleted that
  ''' have not yet been accepted.
  ''' </summary>
  <Serializable()> _
  Public Class aHydroHoursDataTable
    Inherits System.Data.DataTable
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Cached column references read by the typed row accessors. They are valid only after
    ''' InitClass or InitVars has run on this instance.
    ''' </summary>
    Private columnHydroHourID As System.Data.DataColumn

    Private columnHydroHourDate As System.Data.DataColumn

    Private columnHydroHourTask As System.Data.DataColumn

    Private columnChargeTypeDescription As System.Data.DataColumn

    Private columnHydroHourQuantity As System.Data.DataColumn

    Private columnHydroName As System.Data.DataColumn

    ''' <summary>
    ''' TableName is set before InitClass because InitVars and the dataset look the table up by that
    ''' name.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "aHydroHours"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies table-level settings only; columns and rows must be added afterwards, as the
    ''' dataset's Merge does. The source table must belong to a dataset because its settings are
    ''' compared against that dataset's settings. A value is set only when it differs from the
    ''' source dataset's own value; for example, a table whose Locale equals its dataset's Locale
    ''' stays unset and follows whichever dataset it joins.
    ''' </summary>
    Friend Sub New(ByVal table As System.Data.DataTable)
      MyBase.New(table.TableName)
      If table.CaseSensitive <> table.DataSet.CaseSensitive Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      ' Locales are compared by their culture names rather than by reference.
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
    ''' Same value as Rows.Count. Browsable False keeps it out of property grids.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' Out-of-range indexes fail inside Rows. The cast always succeeds because NewRowFromBuilder
    ''' makes every row of this table an aHydroHoursRow.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As aHydroHoursRow
      Get
        Return CType(Me.Rows(index), aHydroHoursRow)
      End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return Me.Rows.GetEnumerator()
    End Function

    ''' <summary>
    ''' The four typed events are raised by the OnRow overrides below, after the base class has
    ''' raised its own untyped events.
    ''' </summary>
    Public Event aHydroHoursRowChanged As aHydroHoursRowChangeEventHandler

    Public Event aHydroHoursRowChanging As aHydroHoursRowChangeEventHandler

    Public Event aHydroHoursRowDeleted As aHydroHoursRowChangeEventHandler

    Public Event aHydroHoursRowDeleting As aHydroHoursRowChangeEventHandler

    ''' <summary>
    ''' The ItemArray order must match the column order created in InitClass. For example, an
    ''' hydroHourID of 5 and a hydroHourQuantity of 1.5 land in columns 0 and 4. Rows.Add validates
    ''' constraints and raises the Changing and Changed events with the Add action.
    ''' </summary>
    Public Overloads Function AddaHydroHoursRow(ByVal hydroHourID As Long, ByVal hydroHourDate As Date, ByVal hydroHourTask As String, ByVal chargeTypeDescription As String, ByVal hydroHourQuantity As Decimal, ByVal hydroName As String) As aHydroHoursRow
      Dim rowaHydroHoursRow As aHydroHoursRow = CType(Me.NewRow, aHydroHoursRow)
      rowaHydroHoursRow.ItemArray = New Object() {hydroHourID, hydroHourDate, hydroHourTask, chargeTypeDescription, hydroHourQuantity, hydroName}
      Me.Rows.Add(rowaHydroHoursRow)
      Return rowaHydroHoursRow
    End Function

    ''' <summary>
    ''' Columns(name) yields Nothing for an absent name, so the matching field becomes Nothing.
    ''' </summary>
    Friend Sub InitVars()
      Me.columnHydroHourID = MyBase.Columns("HydroHourID")
      Me.columnHydroHourDate = MyBase.Columns("HydroHourDate")
      Me.columnHydroHourTask = MyBase.Columns("HydroHourTask")
      Me.columnChargeTypeDescription = MyBase.Columns("ChargeTypeDescription")
      Me.columnHydroHourQuantity = MyBase.Columns("HydroHourQuantity")
      Me.columnHydroName = MyBase.Columns("HydroName")
    End Sub

    ''' <summary>
    ''' Adds the six columns in a fixed order that AddaHydroHoursRow relies on. A second call would
    ''' fail because the column names and extended-property keys already exist.
    ''' </summary>
    Public Sub InitClass()
      ' An empty expression makes this a stored column rather than a computed one.
      ' MappingType.Element writes each value as a child element in XML.
      Me.columnHydroHourID = New System.Data.DataColumn("HydroHourID", GetType(System.Int64), "", System.Data.MappingType.Element)
      Me.columnHydroHourID.Caption = "Hydro Hour ID"
      ' A DBNull default means a new row reads as null in every column until it is assigned, so
      ' the typed getters throw StrongTypingException on a fresh row.
      Me.columnHydroHourID.DefaultValue = System.Convert.DBNull
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
      Me.columnHydroHourID.ExtendedProperties.Add("AutoNumber", "true")
      Me.columnHydroHourID.ExtendedProperties.Add("IsKey", "false")
      Me.columnHydroHourID.ExtendedProperties.Add("ReadOnly", "true")
      Me.columnHydroHourID.ExtendedProperties.Add("DeklaritType", "int")
      Me.columnHydroHourID.ExtendedProperties.Add("Description", "Hydro Hour ID")
      Me.columnHydroHourID.ExtendedProperties.Add("Length", "12")
      Me.columnHydroHourID.ExtendedProperties.Add("Decimals", "0")
      Me.columnHydroHourID.ExtendedProperties.Add("IsDomainAttribute", "true")
      Me.columnHydroHourID.ExtendedProperties.Add("DomainType", "AutoNumberType")
      Me.columnHydroHourID.ExtendedProperties.Add("AllowDBNulls", "false")
      Me.columnHydroHourID.ExtendedProperties.Add("IsInReader", "true")
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.Casing", "default")
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
      Me.columnHydroHourID.ExtendedProperties.Add("Deklarit.InternalName", "HydroHourID")
      MyBase.Columns.Add(Me.columnHydroHourID)
      Me.columnHydroHourDate = New System.Data.DataColumn("HydroHourDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
      Me.columnHydroHourDate.Caption = "Hydro Hour Date"
      Me.columnHydroHourDate.DefaultValue = System.Convert.DBNull
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
      Me.columnHydroHourDate.ExtendedProperties.Add("IsKey", "false")
      Me.columnHydroHourDate.ExtendedProperties.Add("ReadOnly", "true")
      Me.columnHydroHourDate.ExtendedProperties.Add("DeklaritType", "date")
      Me.columnHydroHourDate.ExtendedProperties.Add("Description", "Hydro Hour Date")
      Me.columnHydroHourDate.ExtendedProperties.Add("Length", "8")
      Me.columnHydroHourDate.ExtendedProperties.Add("Decimals", "0")
      Me.columnHydroHourDate.ExtendedProperties.Add("AllowDBNulls", "false")
      Me.columnHydroHourDate.ExtendedProperties.Add("IsInReader", "true")
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.Casing", "default")
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
      Me.columnHydroHourDate.ExtendedProperties.Add("Deklarit.InternalName", "HydroHourDate")
      MyBase.Columns.Add(Me.columnHydroHourDate)
      Me.columnHydroHourTask = New System.Data.DataColumn("HydroHourTask", GetType(System.String), "", System.Data.MappingType.Element)
      Me.columnHydroHourTask.Caption = "Hydro Hour Task"
      ' DataColumn enforces MaxLength on strings, so assigning text longer than 250 characters
      ' throws when the value is set.
      Me.columnHydroHourTask.MaxLength = 250
      Me.columnHydroHourTask.DefaultValue = System.Convert.DBNull
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.IsDescription", "false")
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.WinInputMask", "")
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.RelevantData", "false")
      Me.columnHydroHourTask.ExtendedProperties.Add("IsKey", "false")
      Me.columnHydroHourTask.ExtendedProperties.Add("ReadOnly", "true")
      Me.columnHydroHourTask.ExtendedProperties.Add("DeklaritType", "svchar")
      Me.columnHydroHourTask.ExtendedProperties.Add("Description", "Hydro Hour Task")
      Me.columnHydroHourTask.ExtendedProperties.Add("Length", "250")
      Me.columnHydroHourTask.ExtendedProperties.Add("Decimals", "0")
      Me.columnHydroHourTask.ExtendedProperties.Add("IsDomainAttribute", "true")
      Me.columnHydroHourTask.ExtendedProperties.Add("DomainType", "StringType")
      Me.columnHydroHourTask.ExtendedProperties.Add("AllowDBNulls", "false")
      Me.columnHydroHourTask.ExtendedProperties.Add("IsInReader", "true")
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.Casing", "default")
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.IsPassword", "false")
      Me.columnHydroHourTask.ExtendedProperties.Add("Deklarit.InternalName", "HydroHourTask")
      MyBase.Columns.Add(Me.columnHydroHourTask)
      Me.columnChargeTypeDescription = New System.Data.DataColumn("ChargeTypeDescription", GetType(System.String), "", System.Data.MappingType.Element)
      Me.columnChargeTypeDescription.Caption = "Charge Type Description"
      Me.columnChargeTypeDescription.MaxLength = 250
      Me.columnChargeTypeDescription.DefaultValue = System.Convert.DBNull
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("IsKey", "false")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("ReadOnly", "true")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("DeklaritType", "svchar")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Description", "Charge Type Description")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Length", "250")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Decimals", "0")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("DomainType", "StringType")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("AllowDBNulls", "true")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("IsInReader", "true")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
      Me.columnChargeTypeDescription.ExtendedProperties.Add("Deklarit.InternalName", "ChargeTypeDescription")
      MyBase.Columns.Add(Me.columnChargeTypeDescription)
      ' The quantity is stored as Decimal, so fractional values such as 1.5 are kept exactly.
      Me.columnHydroHourQuantity = New System.Data.DataColumn("HydroHourQuantity", GetType(System.Decimal), "", System.Data.MappingType.Element)
      Me.columnHydroHourQuantity.Caption = "Hydro Hour Quantity"
      Me.columnHydroHourQuantity.DefaultValue = System.Convert.DBNull
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.RelevantData", "false")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("IsKey", "false")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("ReadOnly", "true")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("DeklaritType", "int")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Description", "Hydro Hour Quantity")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Length", "10")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Decimals", "5")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("AllowDBNulls", "false")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("IsInReader", "true")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.Casing", "default")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
      Me.columnHydroHourQuantity.ExtendedProperties.Add("Deklarit.InternalName", "HydroHourQuantity")
      MyBase.Columns.Add(Me.columnHydroHourQuantity)
      Me.columnHydroName = New System.Data.DataColumn("HydroName", GetType(System.String), "", System.Data.MappingType.Element)
      Me.columnHydroName.Caption = "Hydro Name"
      Me.columnHydroName.MaxLength = 250
      Me.columnHydroName.DefaultValue = System.Convert.DBNull
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
      Me.columnHydroName.ExtendedProperties.Add("IsKey", "false")
      Me.columnHydroName.ExtendedProperties.Add("ReadOnly", "true")
      Me.columnHydroName.ExtendedProperties.Add("DeklaritType", "svchar")
      Me.columnHydroName.ExtendedProperties.Add("Description", "Hydro Name")
      Me.columnHydroName.ExtendedProperties.Add("Length", "250")
      Me.columnHydroName.ExtendedProperties.Add("Decimals", "0")
      Me.columnHydroName.ExtendedProperties.Add("IsDomainAttribute", "true")
      Me.columnHydroName.ExtendedProperties.Add("DomainType", "StringType")
      Me.columnHydroName.ExtendedProperties.Add("AllowDBNulls", "false")
      Me.columnHydroName.ExtendedProperties.Add("IsInReader", "true")
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.Casing", "default")
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
      Me.columnHydroName.ExtendedProperties.Add("Deklarit.InternalName", "HydroName")
      MyBase.Columns.Add(Me.columnHydroName)
      ' Table-level metadata strings, stored and written with the schema but not interpreted by
      ' ADO.NET.
      Me.ExtendedProperties.Add("ParentLvl", "")
      Me.ExtendedProperties.Add("LevelName", "avwHydroHours")
      Me.ExtendedProperties.Add("Description", "aHydroHours")
      Me.ExtendedProperties.Add("HasOrder", "true")
      Me.ExtendedProperties.Add("OrderAttributes", "")
      Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
    End Sub

    ''' <summary>
    ''' The base clone copies the columns into a new instance of this type but not the cached
    ''' fields, so InitVars binds them to the clone's own columns.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataTable
      Dim cln As aHydroHoursDataTable = CType(MyBase.Clone, aHydroHoursDataTable)
      cln.InitVars()
      Return cln
    End Function

    ''' <summary>
    ''' The row must come from NewaHydroHoursRow on this same table; adding it also validates
    ''' constraints and raises the Add events.
    ''' </summary>
    Public Overloads Sub AddaHydroHoursRow(ByVal row As aHydroHoursRow)
      Me.Rows.Add(row)
    End Sub

    Public Function NewaHydroHoursRow() As aHydroHoursRow
      Return CType(Me.NewRow, aHydroHoursRow)
    End Function

    ''' <summary>
    ''' This override is what makes NewRow create aHydroHoursRow. Every cast to aHydroHoursRow in
    ''' this class depends on it.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
      Return New aHydroHoursRow(builder)
    End Function

    ''' <summary>
    ''' Tells the base class which row type to use when it creates arrays of rows.
    ''' </summary>
    Protected Overrides Function GetRowType() As System.Type
      Return GetType(aHydroHoursRow)
    End Function

    ''' <summary>
    ''' Remove detaches the row immediately, unlike Delete, which marks it Deleted so the change can
    ''' be applied later.
    ''' </summary>
    Public Sub RemoveaHydroHoursRow(ByVal row As aHydroHoursRow)
      Me.Rows.Remove(row)
    End Sub

    ''' <summary>
    ''' The content model is any number of XSD elements followed by one diffgram element. The fixed
    ''' attributes carry the dataset namespace and the table type name, and the dataset's full
    ''' schema is added to xs.
    ''' </summary>
    Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
      Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
      Dim ds As avwHydroHoursDataSet = New avwHydroHoursDataSet()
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
      attribute2.FixedValue = "aHydroHoursDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Return type
    End Function

    ''' <summary>
    ''' The base constructor restores the columns and rows from the serialized data; InitVars then
    ''' binds the cached fields to those columns.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    ''' <summary>
    ''' This accessor and the five below return the cached fields, so each returns Nothing before
    ''' InitClass or InitVars has bound it.
    ''' </summary>
    Public ReadOnly Property HydroHourIDColumn() As System.Data.DataColumn
      Get
        Return Me.columnHydroHourID
      End Get
    End Property

    Public ReadOnly Property HydroHourDateColumn() As System.Data.DataColumn
      Get
        Return Me.columnHydroHourDate
      End Get
    End Property

    Public ReadOnly Property HydroHourTaskColumn() As System.Data.DataColumn
      Get
        Return Me.columnHydroHourTask
      End Get
    End Property

    Public ReadOnly Property ChargeTypeDescriptionColumn() As System.Data.DataColumn
      Get
        Return Me.columnChargeTypeDescription
      End Get
    End Property

    Public ReadOnly Property HydroHourQuantityColumn() As System.Data.DataColumn
      Get
        Return Me.columnHydroHourQuantity
      End Get
    End Property

    Public ReadOnly Property HydroNameColumn() As System.Data.DataColumn
      Get
        Return Me.columnHydroName
      End Get
    End Property

    ''' <summary>
    ''' The base runs first, so untyped RowChanged handlers see the change before the typed event
    ''' fires. The same order holds in the three overrides below.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      RaiseEvent aHydroHoursRowChanged(Me, New aHydroHoursRowChangeEvent(CType(e.Row, aHydroHoursRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      RaiseEvent aHydroHoursRowChanging(Me, New aHydroHoursRowChangeEvent(CType(e.Row, aHydroHoursRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      RaiseEvent aHydroHoursRowDeleted(Me, New aHydroHoursRowChangeEvent(CType(e.Row, aHydroHoursRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      RaiseEvent aHydroHoursRowDeleting(Me, New aHydroHoursRowChangeEvent(CType(e.Row, aHydroHoursRow), e.Action))
    End Sub

  End Class

  ''' <summary>
  ''' Typed row, created only through the table's NewRowFromBuilder.
  ''' </summary>
  Public Class aHydroHoursRow
    Inherits System.Data.DataRow

    ''' <summary>
    ''' The owning table, captured once at construction; every accessor resolves its column through
    ''' this reference.
    ''' </summary>
    Private tableaHydroHours As aHydroHoursDataTable

    ''' <summary>
    ''' Me.Table is already set by the builder, so the cast yields this row's typed table.
    ''' </summary>
    Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableaHydroHours = CType(Me.Table, aHydroHoursDataTable)
    End Sub

    ''' <summary>
    ''' Reading a DBNull value raises InvalidCastException, which is rethrown as
    ''' StrongTypingException naming the column, so callers should check IsHydroHourIDNull first.
    ''' Writes go through the DataRow indexer and raise the row change events.
    ''' </summary>
    Public Property HydroHourID() As Long
      Get
        Try
          Return CType(Me(Me.tableaHydroHours.HydroHourIDColumn), Long)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Cannot get value HydroHourID because it is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Long)
        Me(Me.tableaHydroHours.HydroHourIDColumn) = value
      End Set
    End Property

    ''' <summary>
    ''' Lets callers test for DBNull without catching the getter's exception.
    ''' </summary>
    Public Function IsHydroHourIDNull() As Boolean
      Return Me.IsNull(Me.tableaHydroHours.HydroHourIDColumn)
    End Function

    ''' <summary>
    ''' Writes DBNull through the indexer. DataColumn.AllowDBNull is left at its default here, so
    ''' the write is accepted.
    ''' </summary>
    Public Sub SetHydroHourIDNull()
      Me(Me.tableaHydroHours.HydroHourIDColumn) = System.Convert.DBNull
    End Sub

    ''' <summary>
    ''' Follows the same pattern as HydroHourID: a DBNull value surfaces as StrongTypingException,
    ''' so IsHydroHourDateNull should be checked first.
    ''' </summary>
    Public Property HydroHourDate() As System.DateTime
      Get
        Try
          Return CType(Me(Me.tableaHydroHours.HydroHourDateColumn), System.DateTime)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Cannot get value HydroHourDate because it is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As System.DateTime)
        Me(Me.tableaHydroHours.HydroHourDateColumn) = value
      End Set
    End Property

    Public Function IsHydroHourDateNull() As Boolean
      Return Me.IsNull(Me.tableaHydroHours.HydroHourDateColumn)
    End Function

    Public Sub SetHydroHourDateNull()
      Me(Me.tableaHydroHours.HydroHourDateColumn) = System.Convert.DBNull
    End Sub

    ''' <summary>
    ''' Writes longer than the column's 250-character MaxLength throw at the indexer. Reads of
    ''' DBNull throw StrongTypingException.
    ''' </summary>
    Public Property HydroHourTask() As String
      Get
        Try
          Return CType(Me(Me.tableaHydroHours.HydroHourTaskColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Cannot get value HydroHourTask because it is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableaHydroHours.HydroHourTaskColumn) = value
      End Set
    End Property

    Public Function IsHydroHourTaskNull() As Boolean
      Return Me.IsNull(Me.tableaHydroHours.HydroHourTaskColumn)
    End Function

    Public Sub SetHydroHourTaskNull()
      Me(Me.tableaHydroHours.HydroHourTaskColumn) = System.Convert.DBNull
    End Sub

    ''' <summary>
    ''' Same rules as HydroHourTask, including the 250-character limit.
    ''' </summary>
    Public Property ChargeTypeDescription() As String
      Get
        Try
          Return CType(Me(Me.tableaHydroHours.ChargeTypeDescriptionColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Cannot get value ChargeTypeDescription because it is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableaHydroHours.ChargeTypeDescriptionColumn) = value
      End Set
    End Property

    Public Function IsChargeTypeDescriptionNull() As Boolean
      Return Me.IsNull(Me.tableaHydroHours.ChargeTypeDescriptionColumn)
    End Function

    Public Sub SetChargeTypeDescriptionNull()
      Me(Me.tableaHydroHours.ChargeTypeDescriptionColumn) = System.Convert.DBNull
    End Sub

    ''' <summary>
    ''' For example, after SetHydroHourQuantityNull the getter throws until a value such as 1.5 is
    ''' assigned again.
    ''' </summary>
    Public Property HydroHourQuantity() As Decimal
      Get
        Try
          Return CType(Me(Me.tableaHydroHours.HydroHourQuantityColumn), Decimal)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Cannot get value HydroHourQuantity because it is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Decimal)
        Me(Me.tableaHydroHours.HydroHourQuantityColumn) = value
      End Set
    End Property

    Public Function IsHydroHourQuantityNull() As Boolean
      Return Me.IsNull(Me.tableaHydroHours.HydroHourQuantityColumn)
    End Function

    Public Sub SetHydroHourQuantityNull()
      Me(Me.tableaHydroHours.HydroHourQuantityColumn) = System.Convert.DBNull
    End Sub

    ''' <summary>
    ''' Same rules as HydroHourTask, including the 250-character limit.
    ''' </summary>
    Public Property HydroName() As String
      Get
        Try
          Return CType(Me(Me.tableaHydroHours.HydroNameColumn), String)
        Catch e As System.InvalidCastException
          Throw New System.Data.StrongTypingException("Cannot get value HydroName because it is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.tableaHydroHours.HydroNameColumn) = value
      End Set
    End Property

    Public Function IsHydroNameNull() As Boolean
      Return Me.IsNull(Me.tableaHydroHours.HydroNameColumn)
    End Function

    Public Sub SetHydroNameNull()
      Me(Me.tableaHydroHours.HydroNameColumn) = System.Convert.DBNull
    End Sub

  End Class

  ''' <summary>
  ''' Carries the typed row and the DataRowAction for the four table events. Both are set once in
  ''' the constructor and exposed read-only.
  ''' </summary>
  Public Class aHydroHoursRowChangeEvent
    Inherits System.EventArgs

    Private eventRow As aHydroHoursRow

    Private eventAction As System.Data.DataRowAction

    Public Sub New(ByVal row As aHydroHoursRow, ByVal action As System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    Public ReadOnly Property Row() As aHydroHoursRow
      Get
        Return Me.eventRow
      End Get
    End Property

    Public ReadOnly Property Action() As System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Signature shared by all four typed row events of aHydroHoursDataTable.
  ''' </summary>
  Public Delegate Sub aHydroHoursRowChangeEventHandler(ByVal sender As Object, ByVal e As aHydroHoursRowChangeEvent)

End Class
