' Defines a strongly typed DataSet that holds one table of job rows with seven columns, together
' with the typed row, event-argument and table classes nested inside it. The outer class builds
' its schema through InitClass and InitClassBase and caches the table in tableaJobs. It refreshes
' that cache through InitVars when tables are removed, when the set is cloned, and when it is
' rebuilt from XML or serialization data. aJobsDataTable creates its columns in InitClass or
' re-binds existing ones in InitVars, and aJobsRow reads and writes every value through those
' column fields, so they must be bound before any typed row property is used. Row notifications
' raised by the base DataTable are passed on as typed events that carry an aJobsRowChangeEvent.
Imports System.Runtime.Serialization
Imports System.Xml


''' <summary>
''' The Serializable attribute and the protected (info, context) constructor together let the set be
''' restored from binary or XML serialization data as this typed class rather than as a plain
''' DataSet.
''' </summary>
<Serializable()> _
Public Class avwJobsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the table named "aJobs" in Tables, kept in step by InitVars; it becomes
    ''' Nothing after that table is removed or when rebuilt data carries no such table.
    ''' </summary>
    Private tableaJobs As aJobsDataTable

    ''' <summary>
    ''' Starts as IncludeSchema; the overridden SchemaSerializationMode property reads and writes
    ''' this field instead of the base class value.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility makes a designer serialize the table's contents rather than the
    ''' reference; the getter returns the cached field, so callers can get Nothing after the table
    ''' is removed.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property aJobs() As aJobsDataTable
        Get
            Return Me.tableaJobs
        End Get
    End Property

    ''' <summary>
    ''' Runs BeginInit, then InitClass, then hooks the collection handlers, then EndInit; the
    ''' handlers are attached only after the table has been added, so the initial build is never
    ''' seen by SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Kept in a private field so the chosen mode survives on this instance and is what
    ''' serialization reads back through this property.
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
    ''' Shadowed only to attach Hidden designer visibility; it returns the base collection
    ''' unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Shadowed only to attach Hidden designer visibility; it returns the base relation collection
    ''' unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' A pass-through to the base property that adds a DefaultValue of True for designers; reading
    ''' and writing behave exactly as on DataSet.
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
    ''' Builds only the base schema (name, namespace and the table) between BeginInit and EndInit;
    ''' unlike the public constructor it does not add the set-level extended properties from
    ''' InitClass.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new avwJobsDataSet; InitVars then points the clone's
    ''' tableaJobs field and its table's column fields at the clone's own objects instead of leaving
    ''' them unbound.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As avwJobsDataSet = CType(MyBase.Clone, avwJobsDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the Tables collection separately; the typed
    ''' aJobs property covers it.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the Relations collection separately.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the aJobs property as a separate value.
    ''' </summary>
    Private Function ShouldSerializeaJobs() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads the set from XML in one of two ways, depending on whether the incoming XML carries its
    ''' own schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' When the XML includes a schema, the set is reset and rebuilt from a plain DataSet that
        ' reads both schema and data, so the incoming schema wins over the typed one.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As New DataSet
            ds.ReadXml(reader)
            ' If the XML has no table named "aJobs", no typed table is added, and the InitVars
            ' call below leaves tableaJobs as Nothing.
            If (Not (ds.Tables("aJobs")) Is Nothing) Then
                ' The Friend table constructor copies only table-level settings, not columns; the
                ' Merge below supplies the columns and rows from the plain DataSet.
                Me.Tables.Add(New aJobsDataTable(ds.Tables("aJobs")))
            End If
            ' Set-level settings are copied one by one from the plain DataSet before merging, so
            ' the typed set takes on the name, prefix, namespace, locale, case rule and constraint
            ' setting found in the XML.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merges with preserveChanges False and MissingSchemaAction.Add, so columns missing
            ' from the typed table are created and the incoming rows are added.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Must run after Merge, because the column fields can only bind to columns that Merge
            ' has just created.
            Me.InitVars()
        Else
            ' The schema is not in the XML, so the existing typed schema is kept. The extended
            ' properties are cleared first, and the earlier entries are put back afterwards for
            ' any key the XML does not carry.
            Dim savedProperties As New System.Collections.Hashtable(Me.ExtendedProperties)
            Me.ExtendedProperties.Clear()
            ' ReadXml into the set itself keeps the typed schema and loads only data and any
            ' extended properties the XML brings.
            Me.ReadXml(reader)
            For Each entry As System.Collections.DictionaryEntry In savedProperties
                If Not Me.ExtendedProperties.ContainsKey(entry.Key) Then
                    Me.ExtendedProperties.Add(entry.Key, entry.Value)
                End If
            Next
            ' Re-binds the table and column fields after reading, in case the read changed the
            ' table's columns.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this set's schema into a memory stream and parses it back as an XmlSchema object for
    ''' XML serialization.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream, because after writing, the position sits at the end and
        ' XmlSchema.Read would find nothing to read.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that re-binds both the set's table field and that table's column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' initTable False skips the table's own InitVars; the binary-deserialization constructor uses
    ''' it because the deserialized table already bound its columns in its own constructor.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looks the table up by name, giving Nothing when it is absent; CType throws
        ' InvalidCastException if a table of that name exists but is not an aJobsDataTable.
        Me.tableaJobs = CType(Me.Tables("aJobs"),aJobsDataTable)
        If initTable Then
            If (Not (Me.tableaJobs) Is Nothing) Then
                Me.tableaJobs.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles changes to both Tables and Relations, but only removals matter: after the "aJobs"
    ''' table is removed, InitVars resets tableaJobs to Nothing so the aJobs property does not
    ''' return a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Creates a fresh instance, adds its serialized schema to the caller's schema set, and returns
    ''' a complex type whose content is one xs:any element limited to this set's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As avwJobsDataSet = New avwJobsDataSet
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Restores the set from serialization data; passing False to the base constructor stops the
    ''' base from building the schema, so this constructor builds it itself.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' For binary data the base constructor has already restored tables and rows, so only the
        ' cached field is bound and the handlers hooked before returning early.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For XML data the schema comes as a string stored under the "XmlSchema" entry of the
        ' serialization info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)),String)
        ' With IncludeSchema the same rebuild as in ReadXmlSerializable is used, except that the
        ' plain DataSet reads only the schema, so the merge brings columns but no rows yet.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("aJobs")) Is Nothing) Then
                Me.Tables.Add(New aJobsDataTable(ds.Tables("aJobs")))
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
            ' Without an included schema, the stored schema string is read straight into this set.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the row data only after the schema is in place, so every value has a column to
        ' land in.
        Me.GetSerializationData(info, context)
        ' The handlers are hooked last, after the schema and data are loaded, so rebuilding does
        ' not trigger SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the base schema and then adds the set-level extended properties;
    ''' PropertyCollection.Add throws on a key that already exists, so this must run only once per
    ''' instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "avwJobsDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2053")
        Me.ExtendedProperties.Add("DataSetName", "avwJobsDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwJobsDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwJobs")
        Me.ExtendedProperties.Add("ObjectDescription", "avwJobs")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aJobs")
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
    ''' Sets the set name and namespace, then creates the typed table and adds it, so tableaJobs and
    ''' Tables("aJobs") refer to the same object from the start.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "avwJobsDataSet"
        Me.Namespace = "http://www.tempuri.org/avwJobs"
        Me.tableaJobs = New aJobsDataTable
        Me.Tables.Add(Me.tableaJobs)
    End Sub

    ''' <summary>
    ''' Signature shared by the four typed row events of aJobsDataTable.
    ''' </summary>
    Public Delegate Sub aJobsRowChangeEventHandler(ByVal sender As Object, ByVal e As aJobsRowChangeEvent)

    ''' <summary>
    ''' Typed row over aJobsDataTable; the table creates instances only through NewRowFromBuilder,
    ''' so every row in that table is of this class.
    ''' </summary>
    Public Class aJobsRow
        Inherits DataRow

        Private tableaJobs As aJobsDataTable

        ''' <summary>
        ''' Caches the owning table as aJobsDataTable so each property can reach its column field
        ''' without casting again.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaJobs = CType(Me.Table,aJobsDataTable)
        End Sub

        ''' <summary>
        ''' Reads through the cached column field; a DBNull value cannot be cast to Long, so the
        ''' InvalidCastException is rethrown as StrongTypingException. For example, a row from
        ''' NewaJobsRow holds DBNull in every column, so reading JobID before it is set throws, and
        ''' IsJobIDNull should be checked first.
        ''' </summary>
        Public Property JobID() As Long
            Get
                Try
                    Return CType(Me(Me.tableaJobs.JobIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                ' The value is boxed and written to the column, which raises the table's changing
                ' and changed notifications.
                Me(Me.tableaJobs.JobIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Checks the stored value for DBNull through the same column field the property uses.
        ''' </summary>
        Public Function IsJobIDNull() As Boolean
            Return Me.IsNull(Me.tableaJobs.JobIDColumn)
        End Function

        Public Sub SetJobIDNull()
            ' Stores DBNull, after which the JobID getter throws until a value is set again.
            Me(Me.tableaJobs.JobIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same pattern as JobID; converting DBNull to String raises
        ''' InvalidCastException, so a null value surfaces as StrongTypingException.
        ''' </summary>
        Public Property JobNumber() As String
            Get
                Try
                    Return CType(Me(Me.tableaJobs.JobNumberColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' The column has MaxLength 250, so assigning a longer string fails at this point
                ' with an exception from the DataColumn.
                Me(Me.tableaJobs.JobNumberColumn) = value
            End Set
        End Property

        Public Function IsJobNumberNull() As Boolean
            Return Me.IsNull(Me.tableaJobs.JobNumberColumn)
        End Function

        Public Sub SetJobNumberNull()
            Me(Me.tableaJobs.JobNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull handling as JobNumber; the column limit is also 250 characters.
        ''' </summary>
        Public Property JobRevision() As String
            Get
                Try
                    Return CType(Me(Me.tableaJobs.JobRevisionColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobRevision because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobs.JobRevisionColumn) = value
            End Set
        End Property

        Public Function IsJobRevisionNull() As Boolean
            Return Me.IsNull(Me.tableaJobs.JobRevisionColumn)
        End Function

        Public Sub SetJobRevisionNull()
            Me(Me.tableaJobs.JobRevisionColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull handling as the other string columns; the column limit is 250 characters.
        ''' </summary>
        Public Property JobDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableaJobs.JobDescriptionColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobs.JobDescriptionColumn) = value
            End Set
        End Property

        Public Function IsJobDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaJobs.JobDescriptionColumn)
        End Function

        Public Sub SetJobDescriptionNull()
            Me(Me.tableaJobs.JobDescriptionColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The date is read by casting the stored value, so DBNull raises StrongTypingException as
        ''' with JobID.
        ''' </summary>
        Public Property JobDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableaJobs.JobDateColumn),Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value JobDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableaJobs.JobDateColumn) = value
            End Set
        End Property

        Public Function IsJobDateNull() As Boolean
            Return Me.IsNull(Me.tableaJobs.JobDateColumn)
        End Function

        Public Sub SetJobDateNull()
            Me(Me.tableaJobs.JobDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull handling as the other string properties, with a 50-character column limit;
        ''' the extended property marking nulls as allowed is metadata only and does not change this
        ''' getter.
        ''' </summary>
        Public Property CompanyName() As String
            Get
                Try
                    Return CType(Me(Me.tableaJobs.CompanyNameColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobs.CompanyNameColumn) = value
            End Set
        End Property

        Public Function IsCompanyNameNull() As Boolean
            Return Me.IsNull(Me.tableaJobs.CompanyNameColumn)
        End Function

        Public Sub SetCompanyNameNull()
            Me(Me.tableaJobs.CompanyNameColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull handling and 50-character limit as CompanyName.
        ''' </summary>
        Public Property StatusName() As String
            Get
                Try
                    Return CType(Me(Me.tableaJobs.StatusNameColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StatusName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableaJobs.StatusNameColumn) = value
            End Set
        End Property

        Public Function IsStatusNameNull() As Boolean
            Return Me.IsNull(Me.tableaJobs.StatusNameColumn)
        End Function

        Public Sub SetStatusNameNull()
            Me(Me.tableaJobs.StatusNameColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Immutable pair of row and action handed to the typed row events; both values are fixed in
    ''' the constructor.
    ''' </summary>
    Public Class aJobsRowChangeEvent
        Inherits EventArgs

        Private eventRow As aJobsRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As aJobsRow, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As aJobsRow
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
    ''' Typed table with seven fixed columns; it exposes typed row access, typed add and remove
    ''' helpers, and typed row events.
    ''' </summary>
    <Serializable()> _
    Public Class aJobsDataTable
        Inherits DataTable
        Implements IEnumerable

        ''' <summary>
        ''' Each column field is set either by InitClass when building a new table or by InitVars
        ''' when binding to columns that already exist; aJobsRow reads these fields on every
        ''' property access.
        ''' </summary>
        Private columnJobID As DataColumn

        Private columnJobNumber As DataColumn

        Private columnJobRevision As DataColumn

        Private columnJobDescription As DataColumn

        Private columnJobDate As DataColumn

        Private columnCompanyName As DataColumn

        Private columnStatusName As DataColumn

        ''' <summary>
        ''' Sets TableName before InitClass and wraps the column build in BeginInit/EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "aJobs"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from an untyped table but no columns; the table passed in
        ''' must belong to a DataSet, since its DataSet is dereferenced. The column fields stay
        ''' Nothing until InitVars runs after the columns arrive.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' Case sensitivity, locale and namespace are copied only when they differ from the
            ' source table's DataSet, so otherwise the typed table keeps following whatever set it
            ' is added to.
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their string names rather than by object identity.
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
        ''' Hidden from property browsers; it simply reports the number of rows.
        ''' </summary>
        <System.ComponentModel.Browsable(false)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the index; out-of-range indexes throw from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aJobsRow
            Get
                Return CType(Me.Rows(index),aJobsRow)
            End Get
        End Property

        Public Event aJobsRowChanged As aJobsRowChangeEventHandler

        Public Event aJobsRowChanging As aJobsRowChangeEventHandler

        Public Event aJobsRowDeleted As aJobsRowChangeEventHandler

        Public Event aJobsRowDeleting As aJobsRowChangeEventHandler

        ''' <summary>
        ''' Enumerates the underlying Rows collection, so each item arrives as Object and must be
        ''' cast to aJobsRow by the caller.
        ''' </summary>
        Public Overloads Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The base Clone copies the columns into a new aJobsDataTable; InitVars binds the clone's
        ''' column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As aJobsDataTable = CType(MyBase.Clone, aJobsDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row should come from NewaJobsRow on this table; Rows.Add raises the changing and
        ''' changed notifications and fails if the row already belongs to a table.
        ''' </summary>
        Public Sub AddaJobsRow(ByVal row As aJobsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow calls NewRowFromBuilder, so this cast always succeeds; the row is detached and
        ''' holds DBNull in every column until values are set.
        ''' </summary>
        Public Function NewaJobsRow() As aJobsRow
            Return CType(Me.NewRow,aJobsRow)
        End Function

        ''' <summary>
        ''' Override that makes every row this table creates an aJobsRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aJobsRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type this table uses.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aJobsRow)
        End Function

        Public Sub RemoveaJobsRow(ByVal row As aJobsRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Adds the set's schema to the caller's schema set and describes the table as a sequence
        ''' of any number of elements from the XML Schema namespace, read laxly, followed by at
        ''' least one element from the diffgram namespace. Two fixed attributes name the set's
        ''' namespace and the table type; MaxOccurs of Decimal.MaxValue is how XmlSchema expresses
        ''' unbounded.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As avwJobsDataSet = New avwJobsDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "aJobsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores columns and rows from the serialization info; InitVars
        ''' then binds the column fields to those restored columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property
        Public ReadOnly Property JobNumberColumn() As DataColumn
            Get
                Return Me.columnJobNumber
            End Get
        End Property
        Public ReadOnly Property JobRevisionColumn() As DataColumn
            Get
                Return Me.columnJobRevision
            End Get
        End Property
        Public ReadOnly Property JobDescriptionColumn() As DataColumn
            Get
                Return Me.columnJobDescription
            End Get
        End Property
        Public ReadOnly Property JobDateColumn() As DataColumn
            Get
                Return Me.columnJobDate
            End Get
        End Property
        Public ReadOnly Property CompanyNameColumn() As DataColumn
            Get
                Return Me.columnCompanyName
            End Get
        End Property
        Public ReadOnly Property StatusNameColumn() As DataColumn
            Get
                Return Me.columnStatusName
            End Get
        End Property

        ''' <summary>
        ''' Values are placed by position into ItemArray, so their order must match the column order
        ''' built in InitClass. For example, (7, "J-1", "A", "Pump", date, "Acme", "Open") puts 7
        ''' into JobID and "Open" into StatusName. The row is added at once, which raises the
        ''' changing and changed events.
        ''' </summary>
        Public Function AddaJobsRow(ByVal jobID As Long, ByVal jobNumber As String, ByVal jobRevision As String, ByVal jobDescription As String, _
                                              ByVal jobDate As Date, ByVal companyName As String, ByVal statusName As String) As aJobsRow
            Dim rowaJobsRow As aJobsRow = CType(Me.NewRow,aJobsRow)
            rowaJobsRow.ItemArray = New [Object]() {jobID, jobNumber, jobRevision, jobDescription, jobDate, companyName, statusName}
            Me.Rows.Add(rowaJobsRow)
            Return rowaJobsRow
        End Function

        ''' <summary>
        ''' Looks each column up by name; a column missing from the table leaves its field as
        ''' Nothing, and any aJobsRow property that then uses it fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnJobID = MyBase.Columns("JobID")
            Me.columnJobNumber = MyBase.Columns("JobNumber")
            Me.columnJobRevision = MyBase.Columns("JobRevision")
            Me.columnJobDescription = MyBase.Columns("JobDescription")
            Me.columnJobDate = MyBase.Columns("JobDate")
            Me.columnCompanyName = MyBase.Columns("CompanyName")
            Me.columnStatusName = MyBase.Columns("StatusName")
        End Sub

        ''' <summary>
        ''' Builds the seven columns in the fixed order that AddaJobsRow relies on, each with DBNull
        ''' as its default. The extended properties are descriptive strings only; for example
        ''' "ReadOnly" set to "true" does not set DataColumn.ReadOnly, and "AllowDBNulls" does not
        ''' set AllowDBNull. Calling this a second time throws, because a column name is already
        ''' present.
        ''' </summary>
        Public Sub InitClass()
            ' JobID is stored as Long; the extended properties describe it as a twelve-digit
            ' auto-number, but nothing here generates the values.
            Me.columnJobID = New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnJobID.Caption = "Job ID"
            Me.columnJobID.DefaultValue = System.Convert.DBNull
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnJobID.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnJobID.ExtendedProperties.Add("Description", "Job ID")
            Me.columnJobID.ExtendedProperties.Add("Length", "12")
            Me.columnJobID.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnJobID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobID.ExtendedProperties.Add("Deklarit.InternalName", "JobID")
            MyBase.Columns.Add(Me.columnJobID)
            Me.columnJobNumber = New DataColumn("JobNumber", GetType(String), "", System.Data.MappingType.Element)
            Me.columnJobNumber.Caption = "Job Number"
            ' DataTable enforces this limit when a value is assigned, unlike the "Length" extended
            ' property that repeats it.
            Me.columnJobNumber.MaxLength = 250
            Me.columnJobNumber.DefaultValue = System.Convert.DBNull
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobNumber.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnJobNumber.ExtendedProperties.Add("Description", "Job Number")
            Me.columnJobNumber.ExtendedProperties.Add("Length", "250")
            Me.columnJobNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobNumber.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobNumber.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnJobNumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobNumber.ExtendedProperties.Add("Deklarit.InternalName", "JobNumber")
            MyBase.Columns.Add(Me.columnJobNumber)
            Me.columnJobRevision = New DataColumn("JobRevision", GetType(String), "", System.Data.MappingType.Element)
            Me.columnJobRevision.Caption = "Job Revision"
            Me.columnJobRevision.MaxLength = 250
            Me.columnJobRevision.DefaultValue = System.Convert.DBNull
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobRevision.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobRevision.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobRevision.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnJobRevision.ExtendedProperties.Add("Description", "Job Revision")
            Me.columnJobRevision.ExtendedProperties.Add("Length", "250")
            Me.columnJobRevision.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobRevision.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobRevision.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnJobRevision.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobRevision.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobRevision.ExtendedProperties.Add("Deklarit.InternalName", "JobRevision")
            MyBase.Columns.Add(Me.columnJobRevision)
            Me.columnJobDescription = New DataColumn("JobDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnJobDescription.Caption = "Job Description"
            Me.columnJobDescription.MaxLength = 250
            Me.columnJobDescription.DefaultValue = System.Convert.DBNull
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnJobDescription.ExtendedProperties.Add("Description", "Job Description")
            Me.columnJobDescription.ExtendedProperties.Add("Length", "250")
            Me.columnJobDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobDescription.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnJobDescription.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnJobDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobDescription.ExtendedProperties.Add("Deklarit.InternalName", "JobDescription")
            MyBase.Columns.Add(Me.columnJobDescription)
            ' JobDate is a Date column with no minimum or maximum set here.
            Me.columnJobDate = New DataColumn("JobDate", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnJobDate.Caption = "Job Date"
            Me.columnJobDate.DefaultValue = System.Convert.DBNull
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnJobDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnJobDate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnJobDate.ExtendedProperties.Add("DeklaritType", "date")
            Me.columnJobDate.ExtendedProperties.Add("Description", "Date")
            Me.columnJobDate.ExtendedProperties.Add("Length", "8")
            Me.columnJobDate.ExtendedProperties.Add("Decimals", "0")
            Me.columnJobDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnJobDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnJobDate.ExtendedProperties.Add("Deklarit.InternalName", "JobDate")
            MyBase.Columns.Add(Me.columnJobDate)
            ' CompanyName and StatusName are limited to 50 characters, against 250 for the other
            ' three string columns.
            Me.columnCompanyName = New DataColumn("CompanyName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnCompanyName.Caption = "Company Name"
            Me.columnCompanyName.MaxLength = 50
            Me.columnCompanyName.DefaultValue = System.Convert.DBNull
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnCompanyName.ExtendedProperties.Add("IsKey", "false")
            Me.columnCompanyName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnCompanyName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnCompanyName.ExtendedProperties.Add("Description", "Company Name")
            Me.columnCompanyName.ExtendedProperties.Add("Length", "50")
            Me.columnCompanyName.ExtendedProperties.Add("Decimals", "0")
            Me.columnCompanyName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnCompanyName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.InternalName", "CompanyName")
            MyBase.Columns.Add(Me.columnCompanyName)
            Me.columnStatusName = New DataColumn("StatusName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnStatusName.Caption = "Status Name"
            Me.columnStatusName.MaxLength = 50
            Me.columnStatusName.DefaultValue = System.Convert.DBNull
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnStatusName.ExtendedProperties.Add("IsKey", "false")
            Me.columnStatusName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnStatusName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnStatusName.ExtendedProperties.Add("Description", "Status")
            Me.columnStatusName.ExtendedProperties.Add("Length", "50")
            Me.columnStatusName.ExtendedProperties.Add("Decimals", "0")
            Me.columnStatusName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnStatusName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.InternalName", "StatusName")
            MyBase.Columns.Add(Me.columnStatusName)
            ' Table-level descriptive properties are added after all columns; like the column
            ' properties, they have no effect on how DataTable behaves.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwJobs")
            Me.ExtendedProperties.Add("Description", "aJobs")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' Lets the base class raise RowChanged first, then raises the typed event with the row
        ''' cast to aJobsRow and the same action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent aJobsRowChanged(Me, New aJobsRowChangeEvent(CType(e.Row,aJobsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a change is committed, after the base RowChanging handlers have run.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent aJobsRowChanging(Me, New aJobsRowChangeEvent(CType(e.Row,aJobsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised after a row is deleted; the typed event carries the deleted row.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent aJobsRowDeleted(Me, New aJobsRowChangeEvent(CType(e.Row,aJobsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a row is deleted, after the base RowDeleting handlers have run.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent aJobsRowDeleting(Me, New aJobsRowChangeEvent(CType(e.Row,aJobsRow), e.Action))
        End Sub

    End Class

End Class
