Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aNDTRequest component: the one table aNDTRequest, keyed by NDTRequestID.
'''</summary>
<Serializable()> _
Public Class aNDTRequestDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass. The aNDTRequest property returns this same instance.
    ''' </summary>
    Private tableaNDTRequest As aNDTRequestDataTable

    Public ReadOnly Property aNDTRequest() As aNDTRequestDataTable
        Get
            Return Me.tableaNDTRequest
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the setup as one ISupportInitialize unit, so the DataSet
        ' treats the table it gains as part of initialization.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aNDTRequestDataSet"
        Me.Namespace = "http://www.tempuri.org/aNDTRequest"
        Me.tableaNDTRequest = New aNDTRequestDataTable()
        Me.Tables.Add(Me.tableaNDTRequest)
    End Sub

    <Serializable()> Public Class aNDTRequestDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnNDTRequestID As DataColumn
        Private columnWeldID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aNDTRequest"
            ' The table brackets its column and key setup in the same way, using its own
            ' ISupportInitialize calls.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Browsable(False) hides Count from designer property grids. The count includes rows
        ''' marked Deleted that are still waiting for AcceptChanges.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aNDTRequestRow
            Get
                ' The cast holds because NewRowFromBuilder creates every row of this table as an
                ' aNDTRequestRow. An out-of-range index throws.
                Return CType(Me.Rows(index), aNDTRequestRow)
            End Get
        End Property

        Public ReadOnly Property NDTRequestIDColumn() As DataColumn
            Get
                Return Me.columnNDTRequestID
            End Get
        End Property

        Public ReadOnly Property WeldIDColumn() As DataColumn
            Get
                Return Me.columnWeldID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows directly, so deleted rows are visited too. Reading their current
            ' values throws.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaNDTRequestRow() As aNDTRequestRow
            ' The returned row is detached and already carries the next negative key: -1 from the
            ' first call, then -2, and so on.
            Return CType(Me.NewRow(), aNDTRequestRow)
        End Function

        Public Sub AddaNDTRequestRow(ByVal row As aNDTRequestRow)
            ' Fails with a ConstraintException if NDTRequestID duplicates a key already present.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row the DataTable builds, whether through NewRow, Load or Merge, comes from
            ' here and is an aNDTRequestRow.
            Return New aNDTRequestRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' DataTable uses this type to build row arrays, so the arrays that Select returns are
            ' typed as aNDTRequestRow.
            Return GetType(aNDTRequestRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves NDTRequestID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnNDTRequestID = New DataColumn("NDTRequestID", GetType(Long))
            ' The key column is fully configured before it is added, so it is the first column, at
            ' ordinal 0.
            Me.columnNDTRequestID.AllowDBNull = False
            Me.columnNDTRequestID.Unique = True
            Me.columnNDTRequestID.AutoIncrement = True
            Me.columnNDTRequestID.AutoIncrementSeed = -1
            Me.columnNDTRequestID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnNDTRequestID)
            ' Columns take ordinals in the order they are added: NDTRequestIsComplete is 1, and so
            ' on through NDTRequestType at 20.
            Me.Columns.Add("NDTRequestIsComplete", GetType(Boolean))
            Me.Columns.Add("NDTRequestDate", GetType(Date))
            Me.Columns.Add("NDTRequestIsCancelled", GetType(Boolean))
            Me.Columns.Add("NDTRequestComment", GetType(String))
            Me.Columns.Add("NDTRequestWeldNo", GetType(String))
            Me.Columns.Add("NDTRequestSpoolNo", GetType(String))
            Me.Columns.Add("NDTRequestDrawing", GetType(String))
            Me.Columns.Add("NDTRequestOD", GetType(Decimal))
            Me.Columns.Add("NDTRequestWT", GetType(Decimal))
            Me.Columns.Add("NDTRequestMaterial", GetType(String))
            Me.Columns.Add("NDTRequestWPS", GetType(String))
            Me.Columns.Add("NDTRequestWelderCode", GetType(String))
            Me.Columns.Add("NDTRequestWeldPass", GetType(String))
            Me.Columns.Add("NDTRequestNDTType", GetType(String))
            Me.Columns.Add("NDTRequestJobID", GetType(Long))
            Me.Columns.Add("NDTRequestLocation", GetType(String))
            Me.Columns.Add("NDTRequestVisual", GetType(Decimal))
            Me.Columns.Add("NDTRequestProductionTest", GetType(String))
            Me.Columns.Add("NDTRequestCode", GetType(String))
            Me.Columns.Add("NDTRequestType", GetType(String))
            ' WeldID is added last, at ordinal 21, giving 22 columns in all. Unlike the key, it
            ' keeps the default that allows nulls.
            Me.columnWeldID = New DataColumn("WeldID", GetType(Long))
            Me.Columns.Add(Me.columnWeldID)
            ' Making NDTRequestID the primary key lets Rows.Find locate a request by its ID.
            Me.PrimaryKey = New DataColumn() {Me.columnNDTRequestID}
        End Sub
    End Class

    Public Class aNDTRequestRow
        Inherits DataRow

        Private tableaNDTRequest As aNDTRequestDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The table is cached so each accessor can reach its column without casting Table
            ' again.
            Me.tableaNDTRequest = CType(Me.Table, aNDTRequestDataTable)
        End Sub

        Public Property NDTRequestID() As Long
            Get
                ' Fails on a Deleted row, since its current version can no longer be read.
                Return CType(Me(Me.tableaNDTRequest.NDTRequestIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaNDTRequest.NDTRequestIDColumn) = value
            End Set
        End Property

        Public Property WeldID() As Long
            Get
                ' WeldID may hold DBNull, and CType of DBNull to Long throws an
                ' InvalidCastException. IsNull on WeldIDColumn tells whether the value can be
                ' read.
                Return CType(Me(Me.tableaNDTRequest.WeldIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Assigning any Long stores it as is. Nothing checks it against another table.
                Me(Me.tableaNDTRequest.WeldIDColumn) = value
            End Set
        End Property
    End Class
End Class
