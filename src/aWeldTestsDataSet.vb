Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aWeldTests component: the one table aWeldTests, keyed by WeldTestID.
'''</summary>
<Serializable()> _
Public Class aWeldTestsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Filled by InitClass and kept for the dataset's life; the aWeldTests property exposes it.
    ''' </summary>
    Private tableaWeldTests As aWeldTestsDataTable

    Public ReadOnly Property aWeldTests() As aWeldTestsDataTable
        Get
            Return Me.tableaWeldTests
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs between BeginInit and EndInit, so the table is in Tables before
    ''' initialization ends.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aWeldTestsDataSet"
        Me.Namespace = "http://www.tempuri.org/aWeldTests"
        Me.tableaWeldTests = New aWeldTestsDataTable()
        Me.Tables.Add(Me.tableaWeldTests)
    End Sub

    ''' <summary>
    ''' GetEnumerator returns the Rows enumerator, which lets For Each walk the rows of this table
    ''' directly.
    ''' </summary>
    <Serializable()> Public Class aWeldTestsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' WeldTestTestID has no field here; read it as row("WeldTestTestID"), where a missing
        ''' value comes back as DBNull.
        ''' </summary>
        Private columnWeldTestID As DataColumn
        Private columnWeldID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aWeldTests"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aWeldTestsRow
            Get
                ' Every row is an aWeldTestsRow because NewRowFromBuilder builds them, so this
                ' cast does not fail for a valid index.
                Return CType(Me.Rows(index), aWeldTestsRow)
            End Get
        End Property

        Public ReadOnly Property WeldTestIDColumn() As DataColumn
            Get
                Return Me.columnWeldTestID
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

        Public Function NewaWeldTestsRow() As aWeldTestsRow
            ' The new row is detached and already numbered by the auto-increment key; it joins the
            ' table only through AddaWeldTestsRow.
            Return CType(Me.NewRow(), aWeldTestsRow)
        End Function

        Public Sub AddaWeldTestsRow(ByVal row As aWeldTestsRow)
            ' A duplicate WeldTestID, or a row that already belongs to a table, makes Rows.Add
            ' throw.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWeldTestsRow(builder)
        End Function

        ''' <summary>
        ''' GetRowType and NewRowFromBuilder together make DataTable create aWeldTestsRow objects.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWeldTestsRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves WeldTestID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnWeldTestID = New DataColumn("WeldTestID", GetType(Long))
            Me.columnWeldTestID.AllowDBNull = False
            Me.columnWeldTestID.Unique = True
            Me.columnWeldTestID.AutoIncrement = True
            Me.columnWeldTestID.AutoIncrementSeed = -1
            Me.columnWeldTestID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnWeldTestID)
            Me.Columns.Add("WeldTestTestID", GetType(Long))
            Me.columnWeldID = New DataColumn("WeldID", GetType(Long))
            Me.Columns.Add(Me.columnWeldID)
            ' Declaring WeldTestID as primary key lets Rows.Find locate a test row by its ID.
            Me.PrimaryKey = New DataColumn() {Me.columnWeldTestID}
        End Sub
    End Class

    Public Class aWeldTestsRow
        Inherits DataRow

        Private tableaWeldTests As aWeldTestsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Me.Table is already set by the builder, so the typed table is cached here for the
            ' column lookups in the properties.
            Me.tableaWeldTests = CType(Me.Table, aWeldTestsDataTable)
        End Sub

        Public Property WeldTestID() As Long
            Get
                ' WeldTestID disallows DBNull and is filled by the auto-increment when the row is
                ' created, so this cast has a value to convert.
                Return CType(Me(Me.tableaWeldTests.WeldTestIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWeldTests.WeldTestIDColumn) = value
            End Set
        End Property

        Public Property WeldID() As Long
            Get
                ' WeldID allows DBNull, and converting DBNull to Long throws InvalidCastException;
                ' check IsNull first.
                Return CType(Me(Me.tableaWeldTests.WeldIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Setting WeldID on an unchanged row that is in the table marks it Modified.
                Me(Me.tableaWeldTests.WeldIDColumn) = value
            End Set
        End Property
    End Class
End Class
