Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aTests component: the one table aTests, keyed by TestID.
'''</summary>
<Serializable()> _
Public Class aTestsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Built once by InitClass, so the aTests property always returns this table.
    ''' </summary>
    Private tableaTests As aTestsDataTable

    Public ReadOnly Property aTests() As aTestsDataTable
        Get
            Return Me.tableaTests
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' The setup runs between BeginInit and EndInit of ISupportInitialize.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aTestsDataSet"
        ' Used as the XML namespace when the set is read or written as XML.
        Me.Namespace = "http://www.tempuri.org/aTests"
        Me.tableaTests = New aTestsDataTable()
        Me.Tables.Add(Me.tableaTests)
    End Sub

    <Serializable()> Public Class aTestsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' TestID and TestTypeID have fields and typed properties. TestDescription and TestWeldType
        ''' are reached by name through Item.
        ''' </summary>
        Private columnTestID As DataColumn
        Private columnTestTypeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aTests"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                ' Includes rows marked Deleted, which leave Rows only at AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aTestsRow
            Get
                ' Safe to cast because NewRowFromBuilder builds every row as an aTestsRow. An
                ' index past Count - 1 throws.
                Return CType(Me.Rows(index), aTestsRow)
            End Get
        End Property

        Public ReadOnly Property TestIDColumn() As DataColumn
            Get
                Return Me.columnTestID
            End Get
        End Property

        Public ReadOnly Property TestTypeIDColumn() As DataColumn
            Get
                Return Me.columnTestTypeID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Each row is yielded as a DataRow, deleted rows included.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaTestsRow() As aTestsRow
            Return CType(Me.NewRow(), aTestsRow)
        End Function

        Public Sub AddaTestsRow(ByVal row As aTestsRow)
            ' Throws for a row owned by another table and, while constraints are enforced, for a
            ' duplicate TestID.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aTestsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' The row type DataTable uses for its typed row arrays.
            Return GetType(aTestsRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves TestID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnTestID = New DataColumn("TestID", GetType(Long))
            ' New rows get TestID from the auto-increment, so this not-null rule only trips when
            ' DBNull is assigned.
            Me.columnTestID.AllowDBNull = False
            Me.columnTestID.Unique = True
            Me.columnTestID.AutoIncrement = True
            Me.columnTestID.AutoIncrementSeed = -1
            Me.columnTestID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnTestID)
            Me.Columns.Add("TestDescription", GetType(String))
            Me.Columns.Add("TestWeldType", GetType(String))
            ' The Add order gives the ordinals TestID 0, TestDescription 1, TestWeldType 2 and
            ' TestTypeID 3.
            Me.columnTestTypeID = New DataColumn("TestTypeID", GetType(Long))
            Me.Columns.Add(Me.columnTestTypeID)
            ' The key lets Rows.Find look up a test by TestID.
            Me.PrimaryKey = New DataColumn() {Me.columnTestID}
        End Sub
    End Class

    Public Class aTestsRow
        Inherits DataRow

        Private tableaTests As aTestsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Stores the owning table as its typed class for the two properties below.
            Me.tableaTests = CType(Me.Table, aTestsDataTable)
        End Sub

        Public Property TestID() As Long
            Get
                Return CType(Me(Me.tableaTests.TestIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaTests.TestIDColumn) = value
            End Set
        End Property

        Public Property TestTypeID() As Long
            Get
                ' TestTypeID allows DBNull, so this getter throws InvalidCastException on a null
                ' value.
                Return CType(Me(Me.tableaTests.TestTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaTests.TestTypeIDColumn) = value
            End Set
        End Property
    End Class
End Class
