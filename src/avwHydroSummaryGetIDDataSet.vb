' Holds a typed DataSet with one table whose rows carry a Long ID and a Decimal charge, plus the
' typed row and event-argument classes that go with it. The constructor builds the schema through
' InitClass and InitClassBase, which create the table and register it in Tables. The dataset and
' the table each cache references (to the table, and to its two columns) that InitVars re-binds by
' name whenever tables may have been replaced: after Clone, after deserialization, after an XML
' read, and after a table is removed. The XML and serialization paths rebuild the typed table from
' a same-named table in a scratch DataSet and then Merge the data in. Row accessors read through
' the table's cached column fields, so those fields must be bound before any row value is touched.
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Binary and XML serialization both come back through the protected constructor that takes
''' SerializationInfo, which rebuilds the typed table and its cached fields.
''' </summary>
<Serializable()>  _
Public Class avwHydroSummaryGetIDDataSet
    Inherits DataSet
    
    ''' <summary>
    ''' Cached reference to the table named "aHydroSummary" in Tables. InitClassBase sets it, and
    ''' InitVars refreshes it by name, so it is Nothing when no table of that name is present.
    ''' </summary>
    Private tableaHydroSummary As aHydroSummaryDataTable
    
    ''' <summary>
    ''' Backing field for SchemaSerializationMode. It starts at IncludeSchema, so the schema is
    ''' written along with the data unless a caller switches the mode.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    
    ''' <summary>
    ''' Returns the cached field rather than looking the table up, so its value is only as current
    ''' as the last InitVars call.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property aHydroSummary() As aHydroSummaryDataTable
        Get
            Return Me.tableaHydroSummary
        End Get
    End Property
    
    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build. The handlers are attached only after
    ''' InitClass, so adding the table during construction never reaches SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        ' SchemaChanged acts only on removals, re-running InitVars so the cached table field
        ' cannot keep pointing at a table that has left the collection.
        AddHandler MyBase.Tables.CollectionChanged, AddressOf Me.SchemaChanged
        AddHandler MyBase.Relations.CollectionChanged, AddressOf Me.SchemaChanged
        Me.EndInit
    End Sub
    
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization. It returns the same base
    ''' collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Passes straight through to the base property. The attribute only tells designers that true
    ''' is the default.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(true)>  _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set
            MyBase.EnforceConstraints = value
        End Set
    End Property
    
    ''' <summary>
    ''' Rebuilds just the name, the namespace and the table through InitClassBase, without the
    ''' extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClassBase
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Base Clone copies the schema into a new instance. InitVars then binds that instance's cached
    ''' table and column fields to the tables it actually holds.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As avwHydroSummaryGetIDDataSet = CType(MyBase.Clone,avwHydroSummaryGetIDDataSet)
        cln.InitVars
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning false keeps Tables, Relations and the typed table out of designer serialization.
    ''' The schema travels through GetSchemaSerializable instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    Private Function ShouldSerializeaHydroSummary() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' With an included schema, Reset first drops the current tables. The XML is read into a
    ''' scratch DataSet, and only the "aHydroSummary" table is recreated as a typed table. That
    ''' typed table is added before Merge so the merged rows are created as aHydroSummaryRow.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            ' If the XML carries no table of that name, no typed table is added, and InitVars
            ' afterwards leaves the cached field Nothing.
            If (Not (ds.Tables("aHydroSummary")) Is Nothing) Then
                ' The typed-table constructor used here copies names and settings but no columns.
                ' Merge with MissingSchemaAction.Add then creates the columns, and the final
                ' InitVars binds them. For example, incoming HydroSummaryID and HydroSummaryCharge
                ' columns are both added and then found by name.
                MyBase.Tables.Add(New aHydroSummaryDataTable(ds.Tables("aHydroSummary")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' Copied before Merge, so the incoming data is merged under the constraint setting of
            ' the source XML.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges is false, so incoming values overwrite the current ones, and any
            ' table or column missing here is added.
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Without an included schema, the table built in the constructor must already match
            ' the incoming XML. The extended properties are cleared so that the ones read from the
            ' XML replace them rather than duplicating them; the earlier entries are put back
            ' afterwards for any key the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' The schema is written into a memory stream and parsed back. Resetting Position to 0 is
    ''' required, or the reader would start at the end of the stream and find no content.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
    
    ''' <summary>
    ''' Default form: re-binds both the table field and the table's own column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    ''' <summary>
    ''' Looks the table up by name. The CType fails with an exception if a table of that name exists
    ''' but is not the typed class. If the table is absent the field becomes Nothing and column
    ''' binding is skipped. Passing False skips the column step, for callers whose table has already
    ''' bound its own columns.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableaHydroSummary = CType(MyBase.Tables("aHydroSummary"),aHydroSummaryDataTable)
        If (initTable = true) Then
            If (Not (Me.tableaHydroSummary) Is Nothing) Then
                Me.tableaHydroSummary.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Attached to both Tables and Relations. Additions are ignored, because only a removal can
    ''' leave the cached table reference stale.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Builds a throwaway instance, adds its full schema to the set, and returns a complex type
    ''' containing one xs:any in the dataset's namespace. Consumers resolve the actual structure
    ''' through the schema that was added.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As avwHydroSummaryGetIDDataSet = New avwHydroSummaryGetIDDataSet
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
    ''' constructSchema is False, so the base class builds no schema and this constructor supplies
    ''' it. On the binary path the base has already restored the tables through the typed table's
    ''' own serialization constructor, which binds its columns. For that reason only the table field
    ''' is re-bound there, with InitVars(False).
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            AddHandler Me.Tables.CollectionChanged, AddressOf Me.SchemaChanged
            AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
            Return
        End If
        ' The XML path carries the schema as a string under the "XmlSchema" key. The schema must
        ' be applied before GetSerializationData loads the rows.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' Same reconstruction as in ReadXmlSerializable, except that only the schema is read here.
        ' The rows arrive afterwards through GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aHydroSummary")) Is Nothing) Then
                MyBase.Tables.Add(New aHydroSummaryDataTable(ds.Tables("aHydroSummary")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the tables set up above.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, so building the tables during deserialization does not fire
        ' SchemaChanged.
        AddHandler MyBase.Tables.CollectionChanged, AddressOf Me.SchemaChanged
        AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
    End Sub
    
    ''' <summary>
    ''' Each key is added with Add, which throws on a key that is already present, so this can run
    ''' only once per instance. The constructor is the only caller.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase
        Me.ExtendedProperties.Add("DataAdapterName", "avwHydroSummaryGetIDDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2099")
        Me.ExtendedProperties.Add("DataSetName", "avwHydroSummaryGetIDDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwHydroSummaryGetIDDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwHydroSummaryGetID")
        Me.ExtendedProperties.Add("ObjectDescription", "avwHydroSummaryGetID")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aHydroSummary")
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
    ''' The name and namespace set here are what the schema methods publish and what XML reads are
    ''' matched against.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwHydroSummaryGetIDDataSet"
        Me.Namespace = "http://www.tempuri.org/avwHydroSummaryGetID"
        Me.tableaHydroSummary = New aHydroSummaryDataTable
        Me.Tables.Add(Me.tableaHydroSummary)
    End Sub
    
    ''' <summary>
    ''' Signature shared by the four typed row events on the table.
    ''' </summary>
    Public Delegate Sub aHydroSummaryRowChangeEventHandler(ByVal sender As Object, ByVal e As aHydroSummaryRowChangeEvent)
    
    ''' <summary>
    ''' Typed table with two columns, in the order ID then charge. It re-raises the base row events
    ''' with typed arguments and enumerates its rows.
    ''' </summary>
    <Serializable()>  _
    Public Class aHydroSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        
        ''' <summary>
        ''' Cached column references. InitClass sets them when the table builds its own columns, and
        ''' InitVars sets them by name when the columns came from elsewhere. Row accessors go
        ''' through these fields.
        ''' </summary>
        Private columnHydroSummaryID As DataColumn
        
        Private columnHydroSummaryCharge As DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "aHydroSummary"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Copies only the table name, Prefix, MinimumCapacity and DisplayExpression, with no
        ''' columns or rows. CaseSensitive, Locale and Namespace are copied only where the source
        ''' table differs from its own DataSet, so values it inherited stay inherited. The source
        ''' table must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If Not (table.CaseSensitive = table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Cultures are compared by their names, so two cultures with the same name count as
            ' equal and Locale is left unset.
            If Not (table.Locale.ToString = table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If Not (table.Namespace = table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub
        
        ''' <summary>
        ''' Hidden from property browsers. It is the same as Rows.Count.
        ''' </summary>
        <System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Rows(index) throws for an index outside 0 to Count - 1. The cast succeeds because
        ''' NewRowFromBuilder makes every row typed.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As aHydroSummaryRow
            Get
                Return CType(Me.Rows(index),aHydroSummaryRow)
            End Get
        End Property
        
        Public ReadOnly Property HydroSummaryIDColumn() As DataColumn
            Get
                Return Me.columnHydroSummaryID
            End Get
        End Property
        
        Public ReadOnly Property HydroSummaryChargeColumn() As DataColumn
            Get
                Return Me.columnHydroSummaryCharge
            End Get
        End Property
        
        Public Event aHydroSummaryRowChanged As aHydroSummaryRowChangeEventHandler
        
        Public Event aHydroSummaryRowChanging As aHydroSummaryRowChangeEventHandler
        
        Public Event aHydroSummaryRowDeleted As aHydroSummaryRowChangeEventHandler
        
        Public Event aHydroSummaryRowDeleting As aHydroSummaryRowChangeEventHandler
        
        ''' <summary>
        ''' Returns the untyped enumerator of Rows. Each item is an aHydroSummaryRow and needs a
        ''' cast.
        ''' </summary>
        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' After the base copy, InitVars re-binds the clone's column fields to the clone's own
        ''' columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aHydroSummaryDataTable = CType(MyBase.Clone,aHydroSummaryDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Public Sub AddaHydroSummaryRow(ByVal row As aHydroSummaryRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' ItemArray is positional, so the values must follow the column order set in InitClass.
        ''' For example, (7, 12.50D) gives HydroSummaryID 7 and HydroSummaryCharge 12.50. Adding the
        ''' row raises the changing and changed events with action Add.
        ''' </summary>
        Public Function AddaHydroSummaryRow(ByVal hydroSummaryID As Long, ByVal hydroSummaryCharge As Decimal) As aHydroSummaryRow
            Dim rowaHydroSummaryRow As aHydroSummaryRow = CType(Me.NewRow,aHydroSummaryRow)
            rowaHydroSummaryRow.ItemArray = New Object() {hydroSummaryID, hydroSummaryCharge}
            Me.Rows.Add(rowaHydroSummaryRow)
            Return rowaHydroSummaryRow
        End Function
        
        ''' <summary>
        ''' The row is detached and its columns start as DBNull. It joins the table only once passed
        ''' to AddaHydroSummaryRow.
        ''' </summary>
        Public Function NewaHydroSummaryRow() As aHydroSummaryRow
            Return CType(Me.NewRow,aHydroSummaryRow)
        End Function
        
        ''' <summary>
        ''' Ensures that every row created through NewRow is an aHydroSummaryRow. GetRowType reports
        ''' the same type to the base class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aHydroSummaryRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aHydroSummaryRow)
        End Function
        
        ''' <summary>
        ''' Rows.Remove takes the row out of the collection outright, rather than leaving it in the
        ''' Deleted state.
        ''' </summary>
        Public Sub RemoveaHydroSummaryRow(ByVal row As aHydroSummaryRow)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Describes the table as any number of lax XML Schema elements followed by one required
        ''' diffgram element. Fixed attributes name the dataset namespace and the table type, and
        ''' the full dataset schema is added to the set.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
            Dim ds As avwHydroSummaryGetIDDataSet = New avwHydroSummaryGetIDDataSet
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
            attribute2.FixedValue = "aHydroSummaryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        
        ''' <summary>
        ''' The base restores the columns from the serialized data, so InitVars binds the cached
        ''' fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        ''' <summary>
        ''' A column that is not present leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnHydroSummaryID = MyBase.Columns("HydroSummaryID")
            Me.columnHydroSummaryCharge = MyBase.Columns("HydroSummaryCharge")
        End Sub
        
        ''' <summary>
        ''' Both columns default to DBNull, so a new row reads as null until set. The ReadOnly and
        ''' AllowDBNulls entries are extended-property strings only. The DataColumn ReadOnly and
        ''' AllowDBNull properties themselves are never set here.
        ''' </summary>
        Public Sub InitClass()
            Me.columnHydroSummaryID = New DataColumn("HydroSummaryID", GetType(Long), "", MappingType.Element)
            Me.columnHydroSummaryID.Caption = "Hydro Summary ID"
            Me.columnHydroSummaryID.DefaultValue = Convert.DBNull
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnHydroSummaryID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnHydroSummaryID.ExtendedProperties.Add("IsKey", "false")
            Me.columnHydroSummaryID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnHydroSummaryID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Description", "Hydro Summary ID")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Length", "12")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Decimals", "0")
            Me.columnHydroSummaryID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnHydroSummaryID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnHydroSummaryID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnHydroSummaryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnHydroSummaryID.ExtendedProperties.Add("Deklarit.InternalName", "HydroSummaryID")
            MyBase.Columns.Add(Me.columnHydroSummaryID)
            Me.columnHydroSummaryCharge = New DataColumn("HydroSummaryCharge", GetType(Decimal), "", MappingType.Element)
            Me.columnHydroSummaryCharge.Caption = "Hydro Summary Charge"
            Me.columnHydroSummaryCharge.DefaultValue = Convert.DBNull
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("IsKey", "false")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Description", "Hydro Summary Charge")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Length", "10")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Decimals", "2")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("IsInReader", "true")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnHydroSummaryCharge.ExtendedProperties.Add("Deklarit.InternalName", "HydroSummaryCharge")
            MyBase.Columns.Add(Me.columnHydroSummaryCharge)
            ' Table-level metadata strings only. They do not change how rows are stored or ordered
            ' in memory.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwHydroSummaryGetID")
            Me.ExtendedProperties.Add("Description", "aHydroSummary")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "ChargeTypeID")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub
        
        ''' <summary>
        ''' Base handling runs first. The typed event is raised only when a handler is attached,
        ''' which is what the backing-field check tests. The same pattern applies to the three
        ''' overrides below.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.aHydroSummaryRowChangedEvent) Is Nothing) Then
                RaiseEvent aHydroSummaryRowChanged(Me, New aHydroSummaryRowChangeEvent(CType(e.Row,aHydroSummaryRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.aHydroSummaryRowChangingEvent) Is Nothing) Then
                RaiseEvent aHydroSummaryRowChanging(Me, New aHydroSummaryRowChangeEvent(CType(e.Row,aHydroSummaryRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.aHydroSummaryRowDeletedEvent) Is Nothing) Then
                RaiseEvent aHydroSummaryRowDeleted(Me, New aHydroSummaryRowChangeEvent(CType(e.Row,aHydroSummaryRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.aHydroSummaryRowDeletingEvent) Is Nothing) Then
                RaiseEvent aHydroSummaryRowDeleting(Me, New aHydroSummaryRowChangeEvent(CType(e.Row,aHydroSummaryRow), e.Action))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Typed row that keeps its owning table at construction. Each property reads and writes
    ''' through that table's cached column fields.
    ''' </summary>
    Public Class aHydroSummaryRow
        Inherits DataRow
        
        Private tableaHydroSummary As aHydroSummaryDataTable
        
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaHydroSummary = CType(Me.Table,aHydroSummaryDataTable)
        End Sub
        
        ''' <summary>
        ''' A DBNull value fails the cast to Long, and that failure is rethrown as
        ''' StrongTypingException. A row from NewaHydroSummaryRow throws here until HydroSummaryID
        ''' is set, so call IsHydroSummaryIDNull first.
        ''' </summary>
        Public Property HydroSummaryID() As Long
            Get
                Try 
                    Return CType(Me(Me.tableaHydroSummary.HydroSummaryIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value HydroSummaryID because it is DBNull.", e)
                End Try
            End Get
            Set
                ' A Long cannot carry null, so use SetHydroSummaryIDNull to clear the value.
                ' Assigning through the indexer raises the table's change events.
                Me(Me.tableaHydroSummary.HydroSummaryIDColumn) = value
            End Set
        End Property
        
        Public Function IsHydroSummaryIDNull() As Boolean
            Return Me.IsNull(Me.tableaHydroSummary.HydroSummaryIDColumn)
        End Function
        
        Public Sub SetHydroSummaryIDNull()
            Me(Me.tableaHydroSummary.HydroSummaryIDColumn) = Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Same DBNull rule as HydroSummaryID. Check IsHydroSummaryChargeNull before reading.
        ''' </summary>
        Public Property HydroSummaryCharge() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableaHydroSummary.HydroSummaryChargeColumn),Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value HydroSummaryCharge because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableaHydroSummary.HydroSummaryChargeColumn) = value
            End Set
        End Property
        
        Public Function IsHydroSummaryChargeNull() As Boolean
            Return Me.IsNull(Me.tableaHydroSummary.HydroSummaryChargeColumn)
        End Function
        
        Public Sub SetHydroSummaryChargeNull()
            Me(Me.tableaHydroSummary.HydroSummaryChargeColumn) = Convert.DBNull
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries the affected row and the DataRowAction of a base row event. Both are fixed at
    ''' construction.
    ''' </summary>
    Public Class aHydroSummaryRowChangeEvent
        Inherits EventArgs
        
        Private eventRow As aHydroSummaryRow
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As aHydroSummaryRow, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As aHydroSummaryRow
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
