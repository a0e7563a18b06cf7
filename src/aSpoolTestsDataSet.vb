Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aSpoolTests component: the one table aSpoolTests, keyed by SpoolTestID.
'''</summary>
<Serializable()> _
Public Class aSpoolTestsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in InitClass, so the aSpoolTests property always hands back the same table
    ''' object.
    ''' </summary>
    Private tableaSpoolTests As aSpoolTestsDataTable

    Public ReadOnly Property aSpoolTests() As aSpoolTestsDataTable
        Get
            Return Me.tableaSpoolTests
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit, the ISupportInitialize pair that DataSet
        ' implements.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aSpoolTestsDataSet"
        ' Namespace is the XML namespace the set uses when it is read or written as XML.
        Me.Namespace = "http://www.tempuri.org/aSpoolTests"
        Me.tableaSpoolTests = New aSpoolTestsDataTable()
        Me.Tables.Add(Me.tableaSpoolTests)
    End Sub

    <Serializable()> Public Class aSpoolTestsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Each of the three columns has a field here and a typed property on aSpoolTestsRow, so no
        ''' column needs access by name.
        ''' </summary>
        Private columnSpoolTestID As DataColumn
        Private columnTestID As DataColumn
        Private columnSpoolID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aSpoolTests"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Browsable(False) hides Count from property grids. The value still counts rows marked
        ''' Deleted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aSpoolTestsRow
            Get
                ' The cast is valid because NewRowFromBuilder builds every row as an
                ' aSpoolTestsRow. Indexes run from 0 to Count - 1.
                Return CType(Me.Rows(index), aSpoolTestsRow)
            End Get
        End Property

        Public ReadOnly Property SpoolTestIDColumn() As DataColumn
            Get
                Return Me.columnSpoolTestID
            End Get
        End Property

        Public ReadOnly Property TestIDColumn() As DataColumn
            Get
                Return Me.columnTestID
            End Get
        End Property

        Public ReadOnly Property SpoolIDColumn() As DataColumn
            Get
                Return Me.columnSpoolID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields each row as a DataRow, deleted ones included. A For Each that declares
            ' aSpoolTestsRow casts each item.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaSpoolTestsRow() As aSpoolTestsRow
            Return CType(Me.NewRow(), aSpoolTestsRow)
        End Function

        Public Sub AddaSpoolTestsRow(ByVal row As aSpoolTestsRow)
            ' Rows.Add throws for a row already in a table. While constraints are enforced, it
            ' also throws for a null or repeated SpoolTestID.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aSpoolTestsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which row type to use for the row arrays it creates.
            Return GetType(aSpoolTestsRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves SpoolTestID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnSpoolTestID = New DataColumn("SpoolTestID", GetType(Long))
            ' With AllowDBNull False, a row added with no SpoolTestID throws. Unique makes a
            ' second row with the same ID fail while constraints are enforced.
            Me.columnSpoolTestID.AllowDBNull = False
            Me.columnSpoolTestID.Unique = True
            Me.columnSpoolTestID.AutoIncrement = True
            Me.columnSpoolTestID.AutoIncrementSeed = -1
            Me.columnSpoolTestID.AutoIncrementStep = -1
            ' Columns are added in the order SpoolTestID, TestID, SpoolID, which fixes their
            ' ordinals at 0, 1 and 2.
            Me.Columns.Add(Me.columnSpoolTestID)
            Me.columnTestID = New DataColumn("TestID", GetType(Long))
            Me.Columns.Add(Me.columnTestID)
            Me.columnSpoolID = New DataColumn("SpoolID", GetType(Long))
            Me.Columns.Add(Me.columnSpoolID)
            ' Setting the key lets Rows.Find look up a row by SpoolTestID.
            Me.PrimaryKey = New DataColumn() {Me.columnSpoolTestID}
        End Sub
    End Class

    Public Class aSpoolTestsRow
        Inherits DataRow

        Private tableaSpoolTests As aSpoolTestsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table, cast to its typed class, so each property can reach its
            ' column without a lookup by name.
            Me.tableaSpoolTests = CType(Me.Table, aSpoolTestsDataTable)
        End Sub

        Public Property SpoolTestID() As Long
            Get
                Return CType(Me(Me.tableaSpoolTests.SpoolTestIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' While constraints are enforced, assigning an ID that another row already holds
                ' throws ConstraintException.
                Me(Me.tableaSpoolTests.SpoolTestIDColumn) = value
            End Set
        End Property

        Public Property TestID() As Long
            Get
                ' TestID and SpoolID allow DBNull. Their getters throw InvalidCastException when
                ' the value is null.
                Return CType(Me(Me.tableaSpoolTests.TestIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaSpoolTests.TestIDColumn) = value
            End Set
        End Property

        Public Property SpoolID() As Long
            Get
                Return CType(Me(Me.tableaSpoolTests.SpoolIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaSpoolTests.SpoolIDColumn) = value
            End Set
        End Property
    End Class
End Class
