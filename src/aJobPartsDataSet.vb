Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aJobParts component: the single aJobParts table, keyed by
''' JobPartID.
''' </summary>
<Serializable()> _
Public Class aJobPartsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Filled only in InitClass, so callers reach the table through aJobParts rather than looking
    ''' it up by name in Tables.
    ''' </summary>
    Private tableaJobParts As aJobPartsDataTable

    Public ReadOnly Property aJobParts() As aJobPartsDataTable
        Get
            Return Me.tableaJobParts
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aJobPartsDataSet"
        ' The namespace qualifies the XML elements this DataSet writes and expects when reading.
        Me.Namespace = "http://www.tempuri.org/aJobParts"
        Me.tableaJobParts = New aJobPartsDataTable()
        Me.Tables.Add(Me.tableaJobParts)
    End Sub

    <Serializable()> _
    Public Class aJobPartsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnJobPartID As DataColumn
        Private columnPartID As DataColumn
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            ' This name is the key for Tables("aJobParts") and the element name used for each row
            ' in XML.
            Me.TableName = "aJobParts"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes by position, with deleted rows still counted. The cast holds because
        ''' NewRowFromBuilder makes every row in this table an aJobPartsRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aJobPartsRow
            Get
                Return CType(Me.Rows(index), aJobPartsRow)
            End Get
        End Property

        Public ReadOnly Property JobPartIDColumn() As DataColumn
            Get
                Return Me.columnJobPartID
            End Get
        End Property

        Public ReadOnly Property PartIDColumn() As DataColumn
            Get
                Return Me.columnPartID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Walks Rows in index order, deleted rows included, yielding DataRow objects that can
            ' be cast to aJobPartsRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaJobPartsRow() As aJobPartsRow
            Return CType(Me.NewRow(), aJobPartsRow)
        End Function

        Public Sub AddaJobPartsRow(ByVal row As aJobPartsRow)
            ' Rows.Add checks the key. A second row with an existing JobPartID throws, and so does
            ' a row that already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The base table calls this whenever it creates a row, so any row it makes, whether
            ' from NewRow or while loading, is an aJobPartsRow.
            Return New aJobPartsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aJobPartsRow)
        End Function

        Private Sub InitClass()
            ' The order of these calls fixes the column ordinals: JobPartID is 0, PartID is 21 and
            ' JobID is 22.
            Me.columnJobPartID = Me.Columns.Add("JobPartID", GetType(Long))
            Me.Columns.Add("JobPartHeatNumber", GetType(String))
            Me.Columns.Add("JobPartHeatCertificate", GetType(String))
            Me.Columns.Add("JobPartCertificateIndex", GetType(String))
            Me.Columns.Add("JobPartBatchNumber", GetType(String))
            ' The Boolean flags start as DBNull on a new row, not False, because no DefaultValue
            ' is set.
            Me.Columns.Add("JobPartIsReceived", GetType(Boolean))
            Me.Columns.Add("JobPartIsCancelled", GetType(Boolean))
            Me.Columns.Add("JobPartDispatchNumber", GetType(String))
            Me.Columns.Add("JobPartIsStore", GetType(Boolean))
            ' The five weld columns, like SpoolID, OrderID and InvoiceID below, have no typed
            ' accessor and accept DBNull. Read them by name and check IsNull first.
            Me.Columns.Add("JobPartWeld1", GetType(Long))
            Me.Columns.Add("JobPartWeld2", GetType(Long))
            Me.Columns.Add("JobPartWeld3", GetType(Long))
            Me.Columns.Add("JobPartWeld4", GetType(Long))
            Me.Columns.Add("JobPartWeld5", GetType(Long))
            Me.Columns.Add("JobPartIsOrdered", GetType(Boolean))
            Me.Columns.Add("JobPartIsInvoiced", GetType(Boolean))
            Me.Columns.Add("JobPartLength", GetType(Decimal))
            Me.Columns.Add("JobPartIsClientSupplied", GetType(Boolean))
            Me.Columns.Add("JobPartSpoolID", GetType(Long))
            Me.Columns.Add("JobPartOrderID", GetType(Long))
            Me.Columns.Add("JobPartInvoiceID", GetType(Long))
            Me.columnPartID = Me.Columns.Add("PartID", GetType(Long))
            Me.columnJobID = Me.Columns.Add("JobID", GetType(Long))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnJobPartID.AllowDBNull = False
            Me.columnJobPartID.Unique = True
            Me.columnJobPartID.AutoIncrement = True
            ' Rows added here in turn get -1, -2, -3 and so on. Deleting one does not free its
            ' value for reuse.
            Me.columnJobPartID.AutoIncrementSeed = -1
            Me.columnJobPartID.AutoIncrementStep = -1
            ' With JobPartID as the key, Rows.Find(id) returns the matching row or Nothing.
            Me.PrimaryKey = New DataColumn() {Me.columnJobPartID}
        End Sub
    End Class

    Public Class aJobPartsRow
        Inherits DataRow

        ''' <summary>
        ''' Held so the accessors use the column objects exposed by the table instead of looking
        ''' them up by name.
        ''' </summary>
        Private tableaJobParts As aJobPartsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaJobParts = CType(Me.Table, aJobPartsDataTable)
        End Sub

        Public Property JobPartID() As Long
            Get
                ' AllowDBNull is False, so a row in the table always has a value here, unlike
                ' PartID and JobID.
                Return CType(Me(Me.tableaJobParts.JobPartIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobParts.JobPartIDColumn) = value
            End Set
        End Property

        Public Property PartID() As Long
            Get
                ' Throws InvalidCastException when PartID holds DBNull, which a new row does until
                ' it is set.
                Return CType(Me(Me.tableaJobParts.PartIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Changes only this row. This DataSet has no relation that would check the value
                ' against another table.
                Me(Me.tableaJobParts.PartIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                Return CType(Me(Me.tableaJobParts.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobParts.JobIDColumn) = value
            End Set
        End Property
    End Class
End Class
