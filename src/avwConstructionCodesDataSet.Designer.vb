Option Strict Off
Option Explicit On

<Serializable()>  _
Public Class avwConstructionCodesDataSet
    Inherits DataSet
    
    Private tableaConstructionCodes As aConstructionCodesDataTable
    
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property aConstructionCodes() As aConstructionCodesDataTable
        Get
            Return Me.tableaConstructionCodes
        End Get
    End Property
    
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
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
    
    <System.ComponentModel.DefaultValue(true)>  _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set
            MyBase.EnforceConstraints = value
        End Set
    End Property
    
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClassBase
        Me.EndInit
    End Sub
    
    Public Overrides Function Clone() As DataSet
        Dim cln As avwConstructionCodesDataSet = CType(MyBase.Clone,avwConstructionCodesDataSet)
        cln.InitVars
        Return cln
    End Function
    
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    Private Function ShouldSerializeaConstructionCodes() As Boolean
        Return false
    End Function
    
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If(Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema)  Then
            Me.Reset
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If(Not(ds.Tables("aConstructionCodes")) Is Nothing)  Then
                Me.Tables.Add(New aConstructionCodesDataTable(ds.Tables("aConstructionCodes")))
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
    
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableaConstructionCodes = CType(Me.Tables("aConstructionCodes"),aConstructionCodesDataTable)
        If(initTable = true)  Then
            If(Not(Me.tableaConstructionCodes) Is Nothing)  Then
                Me.tableaConstructionCodes.InitVars
            End If
        End If
    End Sub
    
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If(e.Action = System.ComponentModel.CollectionChangeAction.Remove)  Then
            Me.InitVars
        End If
    End Sub
    
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As avwConstructionCodesDataSet = New avwConstructionCodesDataSet
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
    
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If(Me.IsBinarySerialized(info, context) = true)  Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If(Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema)  Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If(Not(ds.Tables("aConstructionCodes")) Is Nothing)  Then
                Me.Tables.Add(New aConstructionCodesDataTable(ds.Tables("aConstructionCodes")))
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
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    Private Sub InitClass()
        Me.InitClassBase
        Me.ExtendedProperties.Add("DataAdapterName", "avwConstructionCodesDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2059")
        Me.ExtendedProperties.Add("DataSetName", "avwConstructionCodesDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IavwConstructionCodesDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "avwConstructionCodes")
        Me.ExtendedProperties.Add("ObjectDescription", "avwConstructionCodes")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "RalroLix")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "aConstructionCodes")
        Me.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        Me.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        Me.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        Me.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        Me.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub
    
    Private Sub InitClassBase()
        Me.DataSetName = "avwConstructionCodesDataSet"
        Me.Namespace = "http://www.tempuri.org/avwConstructionCodes"
        Me.tableaConstructionCodes = New aConstructionCodesDataTable
        Me.Tables.Add(Me.tableaConstructionCodes)
    End Sub
    
    <System.Serializable()>  _
    Public Class aConstructionCodesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        
        Private columnConstructionCodeID As DataColumn
        
        Private columnConstructionCodeDescription As DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "aConstructionCodes"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If(table.CaseSensitive <> table.DataSet.CaseSensitive)  Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If(table.Locale.ToString <> table.DataSet.Locale.ToString)  Then
                Me.Locale = table.Locale
            End If
            If(table.Namespace <> table.DataSet.Namespace)  Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub
        
        <System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As aConstructionCodesRow
            Get
                Return CType(Me.Rows(index),aConstructionCodesRow)
            End Get
        End Property
        
        Public Event aConstructionCodesRowChanged As aConstructionCodesRowChangeEventHandler
        
        Public Event aConstructionCodesRowChanging As aConstructionCodesRowChangeEventHandler
        
        Public Event aConstructionCodesRowDeleted As aConstructionCodesRowChangeEventHandler
        
        Public Event aConstructionCodesRowDeleting As aConstructionCodesRowChangeEventHandler
        
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overloads Sub AddaConstructionCodesRow(ByVal row As aConstructionCodesRow)
            Me.Rows.Add(row)
        End Sub
        
        Public Overloads Function AddaConstructionCodesRow(ByVal constructionCodeID As Long, ByVal constructionCodeDescription As String) As aConstructionCodesRow
            Dim rowaConstructionCodesRow As aConstructionCodesRow = CType(Me.NewRow,aConstructionCodesRow)
            Dim columnValuesArray() As Object = New Object() {constructionCodeID, constructionCodeDescription}
            rowaConstructionCodesRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowaConstructionCodesRow)
            Return rowaConstructionCodesRow
        End Function
        
        Public Overrides Function Clone() As DataTable
            Dim cln As aConstructionCodesDataTable = CType(MyBase.Clone,aConstructionCodesDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Friend Sub InitVars()
            Me.columnConstructionCodeID = MyBase.Columns("ConstructionCodeID")
            Me.columnConstructionCodeDescription = MyBase.Columns("ConstructionCodeDescription")
        End Sub
        
        Public Sub InitClass()
            Me.columnConstructionCodeID = New DataColumn("ConstructionCodeID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnConstructionCodeID.Caption = "Construction Code ID"
            Me.columnConstructionCodeID.DefaultValue = Convert.DBNull
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnConstructionCodeID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnConstructionCodeID.ExtendedProperties.Add("IsKey", "false")
            Me.columnConstructionCodeID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnConstructionCodeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Description", "Construction Code ID")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Length", "12")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnConstructionCodeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnConstructionCodeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnConstructionCodeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnConstructionCodeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnConstructionCodeID.ExtendedProperties.Add("Deklarit.InternalName", "ConstructionCodeID")
            Me.Columns.Add(Me.columnConstructionCodeID)
            Me.columnConstructionCodeDescription = New DataColumn("ConstructionCodeDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnConstructionCodeDescription.Caption = "Construction Code Description"
            Me.columnConstructionCodeDescription.MaxLength = 100
            Me.columnConstructionCodeDescription.DefaultValue = Convert.DBNull
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Description", "Construction Code Description")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Length", "100")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnConstructionCodeDescription.ExtendedProperties.Add("Deklarit.InternalName", "ConstructionCodeDescription")
            Me.Columns.Add(Me.columnConstructionCodeDescription)
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "avwConstructionCodes")
            Me.ExtendedProperties.Add("Description", "aConstructionCodes")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub
        
        Public Function NewaConstructionCodesRow() As aConstructionCodesRow
            Return CType(Me.NewRow,aConstructionCodesRow)
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aConstructionCodesRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aConstructionCodesRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If(Not(Me.aConstructionCodesRowChangedEvent) Is Nothing)  Then
                RaiseEvent aConstructionCodesRowChanged(Me, New aConstructionCodesRowChangeEvent(CType(e.Row,aConstructionCodesRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If(Not(Me.aConstructionCodesRowChangingEvent) Is Nothing)  Then
                RaiseEvent aConstructionCodesRowChanging(Me, New aConstructionCodesRowChangeEvent(CType(e.Row,aConstructionCodesRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If(Not(Me.aConstructionCodesRowDeletedEvent) Is Nothing)  Then
                RaiseEvent aConstructionCodesRowDeleted(Me, New aConstructionCodesRowChangeEvent(CType(e.Row,aConstructionCodesRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If(Not(Me.aConstructionCodesRowDeletingEvent) Is Nothing)  Then
                RaiseEvent aConstructionCodesRowDeleting(Me, New aConstructionCodesRowChangeEvent(CType(e.Row,aConstructionCodesRow), e.Action))
            End If
        End Sub
        
        Public Sub RemoveaConstructionCodesRow(ByVal row As aConstructionCodesRow)
            Me.Rows.Remove(row)
        End Sub
        
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As avwConstructionCodesDataSet = New avwConstructionCodesDataSet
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
            attribute2.FixedValue = "aConstructionCodesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property ConstructionCodeIDColumn() As DataColumn
            Get
                Return Me.columnConstructionCodeID
            End Get
        End Property
        
        Public ReadOnly Property ConstructionCodeDescriptionColumn() As DataColumn
            Get
                Return Me.columnConstructionCodeDescription
            End Get
        End Property
    End Class
    
    Public Class aConstructionCodesRowChangeEvent
        Inherits EventArgs
        
        Private eventRow As aConstructionCodesRow
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As aConstructionCodesRow, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As aConstructionCodesRow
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
    
    Public Class aConstructionCodesRow
        Inherits DataRow
        
        Private tableaConstructionCodes As aConstructionCodesDataTable
        
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaConstructionCodes = CType(Me.Table,aConstructionCodesDataTable)
        End Sub
        
        Public Property ConstructionCodeID() As Long
            Get
                Try 
                    Return CType(Me(Me.tableaConstructionCodes.ConstructionCodeIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ConstructionCodeID because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableaConstructionCodes.ConstructionCodeIDColumn) = value
            End Set
        End Property
        
        Public Function IsConstructionCodeIDNull() As Boolean
            Return Me.IsNull(Me.tableaConstructionCodes.ConstructionCodeIDColumn)
        End Function
        
        Public Sub SetConstructionCodeIDNull()
            Me(Me.tableaConstructionCodes.ConstructionCodeIDColumn) = Convert.DBNull
        End Sub
        
        Public Property ConstructionCodeDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tableaConstructionCodes.ConstructionCodeDescriptionColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ConstructionCodeDescription because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableaConstructionCodes.ConstructionCodeDescriptionColumn) = value
            End Set
        End Property
        
        Public Function IsConstructionCodeDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableaConstructionCodes.ConstructionCodeDescriptionColumn)
        End Function
        
        Public Sub SetConstructionCodeDescriptionNull()
            Me(Me.tableaConstructionCodes.ConstructionCodeDescriptionColumn) = Convert.DBNull
        End Sub
        
    End Class
    
    Public Delegate Sub aConstructionCodesRowChangeEventHandler(ByVal sender As Object, ByVal e As aConstructionCodesRowChangeEvent)
    
End Class
