' Provides a strongly typed DataSet holding one table of process records: an auto-numbered Long
' key, a required description of up to 250 characters and a required active flag. The nested typed
' table, row, event-args and delegate types sit inside it. The constructor builds the table and
' its columns and caches references to them in fields. InitVars looks those references up again by
' name whenever the underlying collections may have been rebuilt: after cloning, deserialization,
' XML reading or removal of a table or relation. Typed row properties read columns only through
' the table's cached fields, so those fields must be refreshed before rows are used.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Serializable()> _
 Public Class aProcessesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed table. InitClassBase sets it and InitVars refreshes it. It is Nothing when the
    ''' Tables collection holds no table named "aProcesses".
    ''' </summary>
    Private tableaProcesses As aProcessesDataTable
    ''' <summary>
    ''' With the default IncludeSchema, the schema travels with the data when this DataSet is
    ''' serialized.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility makes designer serialization persist the table's contents rather than the
    ''' property reference.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aProcesses() As aProcessesDataTable
        Get
            Return Me.tableaProcesses
        End Get
    End Property

#Region "Constructors"
    ''' <summary>
    ''' BeginInit and EndInit bracket the schema setup. The change handlers are attached only after
    ''' InitClass has added the table, so that first Add is not observed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        With Me
            ' A removed table or relation would leave tableaProcesses pointing at a detached
            ' table. SchemaChanged reacts by calling InitVars, which looks the table up again.
            AddHandler .Tables.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
            AddHandler .Relations.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        End With
        Me.EndInit()
    End Sub

#End Region

    ''' <summary>
    ''' Overridden with a plain backing field, so the mode can be set per instance and read back
    ''' unchanged.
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
    ''' Shadowed only to attach the Hidden designer attribute. It returns the base collection as is.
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
    ''' DefaultValue(True) lets designers treat True as the default and skip persisting it.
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
    ''' Rebuilds only the name, namespace and typed table through InitClassBase. The extended
    ''' properties that InitClass adds are left out.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone produces a copy of this type whose tables come from the copied schema.
    ''' InitVars then rebinds the table and column fields, so the clone's typed accessors reach its
    ''' own table.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As aProcessesDataSet = CType(MyBase.Clone, aProcessesDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designer serialization from writing the Tables and Relations
    ''' collections; the constructor rebuilds them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Matched to the aProcesses property by the ShouldSerialize naming convention, so that
    ''' property is not persisted either.
    ''' </summary>
    Private Function ShouldSerializeaProcesses() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads this DataSet through its XML-serializable path. When the incoming XML carries a
    ''' schema, the typed table is rebuilt from that schema; otherwise the XML is read into the
    ''' schema the constructor already built.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (MyBase.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the table the constructor built. The removal fires SchemaChanged, which
            ' leaves tableaProcesses as Nothing until the InitVars call below.
            Me.Reset()
            ' Reading into a plain DataSet first makes the incoming table available by name before
            ' it is turned into the typed table.
            Dim dsNew As DataSet = New DataSet()
            dsNew.ReadXml(reader)

            If (Not (dsNew.Tables("aProcesses")) Is Nothing) Then
                ' The copy constructor takes only table-level settings, not columns. The columns
                ' and rows arrive through the Merge below, because MissingSchemaAction.Add creates
                ' any missing columns.
                Me.Tables.Add(New aProcessesDataTable(dsNew.Tables("aProcesses")))
            End If

            Me.DataSetName = dsNew.DataSetName
            Me.Prefix = dsNew.Prefix
            Me.Namespace = dsNew.Namespace
            Me.Locale = dsNew.Locale
            Me.CaseSensitive = dsNew.CaseSensitive
            Me.EnforceConstraints = dsNew.EnforceConstraints
            ' preserveChanges False lets incoming values overwrite matching rows rather than keep
            ' current ones.
            Me.Merge(dsNew, False, System.Data.MissingSchemaAction.Add)
            ' Must run after Merge, because only then do the columns exist for the column fields
            ' to bind to.
            Me.InitVars()
        Else
            ' ReadXml may replace extended properties, so a copy is kept first. Afterwards only
            ' keys the XML did not set are restored. Example: if the XML sets "ObjectName" but not
            ' "CachePriority", the XML's "ObjectName" stays and the saved "CachePriority" comes
            ' back.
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
    ''' Writes the schema into a memory stream and parses it back as an XmlSchema object. Position
    ''' must be reset to 0, or the reader would start at the end of the stream and find nothing.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Refreshes both the table reference and the table's own column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing initTable False refreshes only the table reference and leaves the table's column
    ''' fields as they are.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' When no table of that name exists, the cast yields Nothing and the null check below
        ' skips the column refresh.
        Me.tableaProcesses = CType(Me.Tables("aProcesses"), aProcessesDataTable)
        If (initTable = True) Then
            If (Not (Me.tableaProcesses) Is Nothing) Then
                Me.tableaProcesses.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Additions need no action because InitClassBase already stores the table it adds. A removal
    ''' can leave a stale reference, so the table is looked up by name again, giving Nothing or
    ''' whichever table now has the name.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this DataSet's full schema to the supplied set using a throwaway instance. It returns a
    ''' complex type whose only particle is a wildcard limited to the DataSet's namespace, so any
    ''' element from that schema is accepted.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As aProcessesDataSet = New aProcessesDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Passing False stops the base constructor from building the schema itself, so this
    ''' constructor decides how to build it. In binary form the base has already restored the
    ''' tables, so only the table reference is rebound before the handlers are attached.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            AddHandler Me.Tables.CollectionChanged, AddressOf Me.SchemaChanged
            AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
        Else
            ' For XML-format serialization, the schema is stored as a string under the "XmlSchema"
            ' key.
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
            If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
                ' Mirrors ReadXmlSerializable: the schema is loaded into a plain DataSet, then its
                ' table is wrapped in the typed table and merged in.
                Dim ds As DataSet = New DataSet()
                ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))

                If (Not (ds.Tables("aProcesses")) Is Nothing) Then
                    Me.Tables.Add(New aProcessesDataTable(ds.Tables("aProcesses")))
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
                ' Without an embedded mode, the schema string is read straight into this instance.
                Me.ReadXmlSchema(New Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            End If
            ' Loads the row data from the serialization info. This must follow the schema steps so
            ' the data has columns to land in.
            Me.GetSerializationData(info, context)

            ' Handlers are attached last, so removals made while the schema was being built do not
            ' trigger InitVars.
            AddHandler MyBase.Tables.CollectionChanged, AddressOf Me.SchemaChanged
            AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
        End If
    End Sub

    ''' <summary>
    ''' PropertyCollection.Add throws on a duplicate key, so InitClass can run only once per
    ''' instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        'Add the following ExtendedProperties at the time of InitClass
        Me.ExtendedProperties.Add("DataAdapterName", "aProcessesDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2067")
        Me.ExtendedProperties.Add("DataSetName", "aProcessesDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IaProcessesDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "aProcesses")
        Me.ExtendedProperties.Add("ObjectDescription", "aProcesses")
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
    ''' Tables.Add rejects a second table with the same name, so the collection must not already
    ''' hold "aProcesses".
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "aProcessesDataSet"
        Me.Namespace = "http://www.tempuri.org/aProcesses"
        Me.tableaProcesses = New aProcessesDataTable()
        Me.Tables.Add(Me.tableaProcesses)
    End Sub

    ''' <summary>
    ''' Typed table. Enumerating it walks Rows, and each row change is re-raised as a typed event
    ''' carrying an aProcessesRow.
    ''' </summary>
    <Serializable()> Public Class aProcessesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Typed row properties read through these fields. InitClass sets them when it creates the
        ''' columns. InitVars rebinds them by name when the columns come from a clone, a stream or a
        ''' merge.
        ''' </summary>
        Private columnProcessID As DataColumn
        Private columnProcessDescription As DataColumn
        Private columnProcessIsActive As DataColumn

        ''' <summary>
        ''' The table name is set before InitClass, so the table is already called "aProcesses" when
        ''' its columns are added.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            MyBase.TableName = "aProcesses"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Each setting is copied only when it differs from the source's DataSet. A value the
        ''' source merely inherited is left to be inherited again from whichever DataSet this table
        ''' joins. The source table must belong to a DataSet, because its DataSet is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                MyBase.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture-name strings, not by reference.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                MyBase.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                MyBase.Namespace = table.Namespace
            End If
            MyBase.Prefix = table.Prefix
            MyBase.MinimumCapacity = table.MinimumCapacity
            MyBase.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Browsable(False) hides Count from property grids. It equals Rows.Count, which includes
        ''' rows marked deleted but not yet accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count-1 throws from the Rows collection.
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

        Public Overloads Sub RemoveaProcessesRow(ByVal row As aProcessesRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Yields every DataRow in Rows, including rows in the Deleted state until AcceptChanges.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Same pattern as the DataSet's Clone: the copy's column fields are rebound to the copy's
        ''' own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aProcessesDataTable = CType(MyBase.Clone, aProcessesDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Function NewaProcessesRow() As aProcessesRow
            Return CType(Me.NewRow, aProcessesRow)
        End Function

        ''' <summary>
        ''' The base NewRow calls this, so every row the table creates is an aProcessesRow. That is
        ''' why the casts in NewaProcessesRow, Item and the event overrides succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aProcessesRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type to use when it creates typed row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aProcessesRow)
        End Function

        Public Sub AddaProcessesRow(ByVal row As aProcessesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Adds the DataSet's schema to the set. It returns a type holding any number of lax XML
        ''' Schema elements followed by at least one diffgram element. Two fixed attributes record
        ''' the DataSet namespace and the table class name, so a consumer can map the XML back to
        ''' this table.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New Xml.Schema.XmlSchemaSequence()
            Dim ds As aProcessesDataSet = New aProcessesDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aProcessesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' Columns arrive from the stream rather than from InitClass, so the column fields are
        ''' rebound afterwards.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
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

        Public ReadOnly Property ProcessIsActiveColumn() As DataColumn
            Get
                Return Me.columnProcessIsActive
            End Get
        End Property

        ''' <summary>
        ''' The ID is not passed in; auto-increment assigns it. Example: in an empty table with seed
        ''' -1 and step -1, the first added row gets -1, the second -2 and the third -3. Rows.Add
        ''' enforces the non-null and length rules and raises the row events.
        ''' </summary>
        Public Function AddaProcessesRow(ByVal processDescription As String, ByVal processIsActive As Boolean) As aProcessesRow
            Dim rowaProcesses As aProcessesRow = CType(Me.NewRow, aProcessesRow)
            rowaProcesses("ProcessDescription") = processDescription
            rowaProcesses("ProcessIsActive") = processIsActive
            Me.Rows.Add(rowaProcesses)
            Return rowaProcesses
        End Function

        ''' <summary>
        ''' Searches by the primary key. It returns Nothing when no row matches, and Rows.Find
        ''' throws MissingPrimaryKeyException if the table has no key.
        ''' </summary>
        Public Function FindByProcessID(ByVal processID As Long) As aProcessesRow
            Return CType(Me.Rows.Find(New Object() {processID}), aProcessesRow)
        End Function

        ''' <summary>
        ''' Looks the columns up by name, so a column missing from the table leaves its field as
        ''' Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnProcessID = MyBase.Columns("ProcessID")
            Me.columnProcessDescription = MyBase.Columns("ProcessDescription")
            Me.columnProcessIsActive = MyBase.Columns("ProcessIsActive")
        End Sub

        ''' <summary>
        ''' Builds all three columns with AllowDBNull False, then sets ProcessID as the primary key.
        ''' </summary>
        Public Sub InitClass()
            Me.columnProcessID = New DataColumn("ProcessID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnProcessID.AllowDBNull = False
            Me.columnProcessID.Caption = "Process ID"
            Me.columnProcessID.Unique = True
            ' The seed and step are both -1, so generated IDs count downward from -1 and never
            ' collide with non-negative values.
            Me.columnProcessID.AutoIncrement = True
            Me.columnProcessID.AutoIncrementSeed = -1
            Me.columnProcessID.AutoIncrementStep = -1
            ' Extended properties are string metadata stored with the schema; nothing in this
            ' class reads them.
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnProcessID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnProcessID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnProcessID.ExtendedProperties.Add("IsKey", "true")
            Me.columnProcessID.ExtendedProperties.Add("ReadOnly", "false")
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
            MyBase.Columns.Add(Me.columnProcessID)
            Me.columnProcessDescription = New DataColumn("ProcessDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnProcessDescription.AllowDBNull = False
            Me.columnProcessDescription.Caption = "Process Description"
            ' Assigning a string longer than 250 characters raises ArgumentException.
            Me.columnProcessDescription.MaxLength = 250
            ' A DBNull default combined with AllowDBNull False means a new row with no description
            ' set is rejected when it is added to the table.
            Me.columnProcessDescription.DefaultValue = System.Convert.DBNull
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnProcessDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnProcessDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnProcessDescription.ExtendedProperties.Add("ReadOnly", "false")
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
            MyBase.Columns.Add(Me.columnProcessDescription)
            Me.columnProcessIsActive = New DataColumn("ProcessIsActive", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnProcessIsActive.AllowDBNull = False
            Me.columnProcessIsActive.Caption = "Process Is Active"
            Me.columnProcessIsActive.DefaultValue = System.Convert.DBNull
            Me.columnProcessIsActive.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnProcessIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnProcessIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnProcessIsActive.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnProcessIsActive.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnProcessIsActive.ExtendedProperties.Add("IsKey", "false")
            Me.columnProcessIsActive.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnProcessIsActive.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnProcessIsActive.ExtendedProperties.Add("Description", "Process Is Active")
            Me.columnProcessIsActive.ExtendedProperties.Add("Length", "1")
            Me.columnProcessIsActive.ExtendedProperties.Add("Decimals", "0")
            Me.columnProcessIsActive.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnProcessIsActive.ExtendedProperties.Add("IsInReader", "true")
            Me.columnProcessIsActive.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnProcessIsActive.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnProcessIsActive.ExtendedProperties.Add("Deklarit.InternalName", "ProcessIsActive")
            MyBase.Columns.Add(Me.columnProcessIsActive)

            ' The primary key makes FindByProcessID work and enforces unique IDs alongside Unique
            ' = True.
            Me.PrimaryKey = New DataColumn() {Me.columnProcessID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "aProcesses")
            Me.ExtendedProperties.Add("Description", "aProcesses")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base handler runs first, so untyped RowChanged subscribers are notified before the
        ''' typed event fires.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aProcessesRowChanged(Me, New aProcessesRowChangeEvent(CType(e.Row, aProcessesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Same order as OnRowChanged: base handlers first, then the typed event with the same row
        ''' and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aProcessesRowChanging(Me, New aProcessesRowChangeEvent(CType(e.Row, aProcessesRow), e.Action))
        End Sub

        ''' <summary>
        ''' The typed deleted event reuses the row from the base arguments; by then that row is in
        ''' the Deleted state.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aProcessesRowDeleted(Me, New aProcessesRowChangeEvent(CType(e.Row, aProcessesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the deletion is applied, after the base RowDeleting handlers.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aProcessesRowDeleting(Me, New aProcessesRowChangeEvent(CType(e.Row, aProcessesRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row. Each property reads or writes its value through the owning table's cached column
    ''' field.
    ''' </summary>
    Public Class aProcessesRow
        Inherits DataRow

        ''' <summary>
        ''' Captured once in the constructor from Me.Table. It is the route to the column fields
        ''' every property uses.
        ''' </summary>
        Private tableaProcesses As aProcessesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaProcesses = CType(Me.Table, aProcessesDataTable)
        End Sub

        ''' <summary>
        ''' There is no DBNull guard here. The getter relies on auto-increment having given every
        ''' row an ID when NewRow created it.
        ''' </summary>
        Public Property ProcessID() As Long
            Get
                Return CType(Me(Me.tableaProcesses.ProcessIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaProcesses.ProcessIDColumn) = value
            End Set
        End Property

        Public Function IsProcessIDNull() As Boolean
            Return Me.IsNull(Me.tableaProcesses.ProcessIDColumn)
        End Function

        Public Property ProcessDescription() As String
            Get
                ' Casting DBNull to String throws InvalidCastException, which is rethrown as
                ' StrongTypingException with the original as its inner exception. Callers can
                ' check IsProcessDescriptionNull first.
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

        ''' <summary>
        ''' The column has AllowDBNull False, so setting DBNull on a row already in the table raises
        ''' NoNullAllowedException.
        ''' </summary>
        Public Sub SetProcessDescriptionNull()
            Me(Me.tableaProcesses.ProcessDescriptionColumn) = System.Convert.DBNull
        End Sub

        Public Property ProcessIsActive() As Boolean
            Get
                ' Same pattern as ProcessDescription: a DBNull value surfaces as
                ' StrongTypingException instead of InvalidCastException.
                Try
                    Return CType(Me(Me.tableaProcesses.ProcessIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ProcessIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableaProcesses.ProcessIsActiveColumn) = value
            End Set
        End Property

        Public Function IsProcessIsActiveNull() As Boolean
            Return Me.IsNull(Me.tableaProcesses.ProcessIsActiveColumn)
        End Function

        ''' <summary>
        ''' As with SetProcessDescriptionNull, the non-null rule rejects this on a row that is
        ''' already in the table.
        ''' </summary>
        Public Sub SetProcessIsActiveNull()
            Me(Me.tableaProcesses.ProcessIsActiveColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Carries the affected row and the DataRowAction from the base event. Both are fixed at
    ''' construction.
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

    ''' <summary>
    ''' Signature for the typed row events raised by aProcessesDataTable.
    ''' </summary>
    Public Delegate Sub aProcessesRowChangeEventHandler(ByVal sender As Object, ByVal e As aProcessesRowChangeEvent)

End Class
