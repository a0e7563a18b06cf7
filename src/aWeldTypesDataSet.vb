Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aWeldTypes component: the one table aWeldTypes, keyed by WeldTypeID.
'''</summary>
<Serializable()> _
Public Class aWeldTypesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The only table of this dataset, created in InitClass and returned unchanged by aWeldTypes.
    ''' </summary>
    Private tableaWeldTypes As aWeldTypesDataTable

    Public ReadOnly Property aWeldTypes() As aWeldTypesDataTable
        Get
            Return Me.tableaWeldTypes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aWeldTypesDataSet"
        Me.Namespace = "http://www.tempuri.org/aWeldTypes"
        Me.tableaWeldTypes = New aWeldTypesDataTable()
        Me.Tables.Add(Me.tableaWeldTypes)
    End Sub

    ''' <summary>
    ''' Implements IEnumerable through Rows.GetEnumerator, so For Each can run over the weld types.
    ''' </summary>
    <Serializable()> Public Class aWeldTypesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only the key column has a field and accessor; WeldTypeDescription is added by name in
        ''' InitClass.
        ''' </summary>
        Private columnWeldTypeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aWeldTypes"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aWeldTypesRow
            Get
                ' Rows(index) throws for an index outside 0 to Count - 1; any valid index casts to
                ' aWeldTypesRow because NewRowFromBuilder builds every row.
                Return CType(Me.Rows(index), aWeldTypesRow)
            End Get
        End Property

        Public ReadOnly Property WeldTypeIDColumn() As DataColumn
            Get
                Return Me.columnWeldTypeID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaWeldTypesRow() As aWeldTypesRow
            ' Returns a detached row already given the next negative key; it must go through
            ' AddaWeldTypesRow to enter the table.
            Return CType(Me.NewRow(), aWeldTypesRow)
        End Function

        Public Sub AddaWeldTypesRow(ByVal row As aWeldTypesRow)
            ' While constraints are enforced, Rows.Add rejects a second row with the same
            ' WeldTypeID with ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWeldTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWeldTypesRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves WeldTypeID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnWeldTypeID = New DataColumn("WeldTypeID", GetType(Long))
            Me.columnWeldTypeID.AllowDBNull = False
            Me.columnWeldTypeID.Unique = True
            Me.columnWeldTypeID.AutoIncrement = True
            Me.columnWeldTypeID.AutoIncrementSeed = -1
            Me.columnWeldTypeID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnWeldTypeID)
            ' This String column allows DBNull and has no typed property, so read and write it as
            ' row("WeldTypeDescription").
            Me.Columns.Add("WeldTypeDescription", GetType(String))
            ' The primary key lets Rows.Find look up a weld type by WeldTypeID.
            Me.PrimaryKey = New DataColumn() {Me.columnWeldTypeID}
        End Sub
    End Class

    Public Class aWeldTypesRow
        Inherits DataRow

        Private tableaWeldTypes As aWeldTypesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The cast succeeds because this row is only built for an aWeldTypesDataTable.
            Me.tableaWeldTypes = CType(Me.Table, aWeldTypesDataTable)
        End Sub

        Public Property WeldTypeID() As Long
            Get
                Return CType(Me(Me.tableaWeldTypes.WeldTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' A value already used by another row in the table throws ConstraintException,
                ' since the key column is unique.
                Me(Me.tableaWeldTypes.WeldTypeIDColumn) = value
            End Set
        End Property
    End Class
End Class
