Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aWeldEmployeeLink component: the one table aWeldEmployeeLink, keyed by WeldEmployeeLinkID.
'''</summary>
<Serializable()> _
Public Class aWeldEmployeeLinkDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once by InitClass and never replaced, so the aWeldEmployeeLink property always returns
    ''' the same table instance that sits in Tables.
    ''' </summary>
    Private tableaWeldEmployeeLink As aWeldEmployeeLinkDataTable

    Public ReadOnly Property aWeldEmployeeLink() As aWeldEmployeeLinkDataTable
        Get
            Return Me.tableaWeldEmployeeLink
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket InitClass so the name, namespace and table are set up as one
    ''' initialization.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aWeldEmployeeLinkDataSet"
        ' Namespace is the XML namespace the dataset uses when it is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/aWeldEmployeeLink"
        Me.tableaWeldEmployeeLink = New aWeldEmployeeLinkDataTable()
        Me.Tables.Add(Me.tableaWeldEmployeeLink)
    End Sub

    ''' <summary>
    ''' DataTable does not enumerate its own rows, so GetEnumerator hands out the enumerator of
    ''' Rows; a For Each over the table then yields each row, which can be cast to
    ''' aWeldEmployeeLinkRow.
    ''' </summary>
    <Serializable()> Public Class aWeldEmployeeLinkDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only the key and WeldID columns are kept in fields; the three other columns are added by
        ''' name in InitClass and are reached through the row's string indexer.
        ''' </summary>
        Private columnWeldEmployeeLinkID As DataColumn
        Private columnWeldID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aWeldEmployeeLink"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aWeldEmployeeLinkRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' aWeldEmployeeLinkRow; an index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), aWeldEmployeeLinkRow)
            End Get
        End Property

        Public ReadOnly Property WeldEmployeeLinkIDColumn() As DataColumn
            Get
                Return Me.columnWeldEmployeeLinkID
            End Get
        End Property

        Public ReadOnly Property WeldIDColumn() As DataColumn
            Get
                Return Me.columnWeldID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaWeldEmployeeLinkRow() As aWeldEmployeeLinkRow
            ' NewRow returns a detached row that already carries the next key, for example -1 for
            ' the first and -2 for the second; it is not in Rows until AddaWeldEmployeeLinkRow
            ' adds it.
            Return CType(Me.NewRow(), aWeldEmployeeLinkRow)
        End Function

        Public Sub AddaWeldEmployeeLinkRow(ByVal row As aWeldEmployeeLinkRow)
            ' While constraints are enforced, adding a row whose WeldEmployeeLinkID is already
            ' present throws ConstraintException, because the column is unique and the primary
            ' key.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWeldEmployeeLinkRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWeldEmployeeLinkRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves WeldEmployeeLinkID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnWeldEmployeeLinkID = New DataColumn("WeldEmployeeLinkID", GetType(Long))
            Me.columnWeldEmployeeLinkID.AllowDBNull = False
            Me.columnWeldEmployeeLinkID.Unique = True
            Me.columnWeldEmployeeLinkID.AutoIncrement = True
            Me.columnWeldEmployeeLinkID.AutoIncrementSeed = -1
            Me.columnWeldEmployeeLinkID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnWeldEmployeeLinkID)
            Me.Columns.Add("WeldEmployeeLinkEmployeeID", GetType(Long))
            Me.Columns.Add("WeldEmployeeLinkProcessID", GetType(Long))
            Me.Columns.Add("WeldEmployeeLinkPassID", GetType(Long))
            Me.columnWeldID = New DataColumn("WeldID", GetType(Long))
            Me.Columns.Add(Me.columnWeldID)
            ' With the key set, Rows.Find can look a link up by WeldEmployeeLinkID.
            Me.PrimaryKey = New DataColumn() {Me.columnWeldEmployeeLinkID}
        End Sub
    End Class

    Public Class aWeldEmployeeLinkRow
        Inherits DataRow

        Private tableaWeldEmployeeLink As aWeldEmployeeLinkDataTable

        ''' <summary>
        ''' Friend, so rows come only from the table's NewRowFromBuilder, which passes the builder
        ''' through.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaWeldEmployeeLink = CType(Me.Table, aWeldEmployeeLinkDataTable)
        End Sub

        Public Property WeldEmployeeLinkID() As Long
            Get
                Return CType(Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWeldEmployeeLink.WeldEmployeeLinkIDColumn) = value
            End Set
        End Property

        Public Property WeldID() As Long
            Get
                ' A DBNull WeldID cannot convert to Long and throws InvalidCastException, so test
                ' IsNull on the WeldID column before reading.
                Return CType(Me(Me.tableaWeldEmployeeLink.WeldIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWeldEmployeeLink.WeldIDColumn) = value
            End Set
        End Property
    End Class
End Class
