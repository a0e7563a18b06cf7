Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aTestTypes component: the one table aTestTypes, keyed by TestTypeID.
'''</summary>
<Serializable()> _
Public Class aTestTypesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created in InitClass and returned unchanged by the aTestTypes property.
    ''' </summary>
    Private tableaTestTypes As aTestTypesDataTable

    Public ReadOnly Property aTestTypes() As aTestTypesDataTable
        Get
            Return Me.tableaTestTypes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass runs inside the BeginInit and EndInit pair of ISupportInitialize.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aTestTypesDataSet"
        ' The namespace written on the set's XML when it is serialized.
        Me.Namespace = "http://www.tempuri.org/aTestTypes"
        Me.tableaTestTypes = New aTestTypesDataTable()
        Me.Tables.Add(Me.tableaTestTypes)
    End Sub

    <Serializable()> Public Class aTestTypesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only the key column has a field. TestTypeDescription is reached by name, as
        ''' row("TestTypeDescription").
        ''' </summary>
        Private columnTestTypeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aTestTypes"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                ' Counts every row in Rows, including those marked Deleted.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aTestTypesRow
            Get
                ' The cast succeeds because NewRowFromBuilder makes aTestTypesRow instances.
                ' Indexes run from 0 to Count - 1.
                Return CType(Me.Rows(index), aTestTypesRow)
            End Get
        End Property

        Public ReadOnly Property TestTypeIDColumn() As DataColumn
            Get
                Return Me.columnTestTypeID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the Rows enumerator, so deleted rows come back too, typed only as DataRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaTestTypesRow() As aTestTypesRow
            Return CType(Me.NewRow(), aTestTypesRow)
        End Function

        Public Sub AddaTestTypesRow(ByVal row As aTestTypesRow)
            ' The row must be a detached row from NewaTestTypesRow. While constraints are
            ' enforced, a repeated TestTypeID throws.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aTestTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Gives DataTable the row type for the row arrays it allocates.
            Return GetType(aTestTypesRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves TestTypeID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnTestTypeID = New DataColumn("TestTypeID", GetType(Long))
            ' The auto-increment fills TestTypeID on every new row, so the not-null rule only
            ' rejects an explicit DBNull.
            Me.columnTestTypeID.AllowDBNull = False
            Me.columnTestTypeID.Unique = True
            Me.columnTestTypeID.AutoIncrement = True
            Me.columnTestTypeID.AutoIncrementSeed = -1
            Me.columnTestTypeID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnTestTypeID)
            Me.Columns.Add("TestTypeDescription", GetType(String))
            ' Lets Rows.Find look up a type by its ID.
            Me.PrimaryKey = New DataColumn() {Me.columnTestTypeID}
        End Sub
    End Class

    Public Class aTestTypesRow
        Inherits DataRow

        Private tableaTestTypes As aTestTypesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the typed owner table for the TestTypeID property.
            Me.tableaTestTypes = CType(Me.Table, aTestTypesDataTable)
        End Sub

        Public Property TestTypeID() As Long
            Get
                ' Throws when the row is marked Deleted, because its current values can no longer
                ' be read.
                Return CType(Me(Me.tableaTestTypes.TestTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaTestTypes.TestTypeIDColumn) = value
            End Set
        End Property
    End Class
End Class
