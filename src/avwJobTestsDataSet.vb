Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwJobTests query: the single aJobTests table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwJobTestsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once by InitClass and handed out unchanged by aJobTests.
    ''' </summary>
    Private tableaJobTests As aJobTestsDataTable

    Public ReadOnly Property aJobTests() As aJobTestsDataTable
        Get
            Return Me.tableaJobTests
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwJobTestsDataSet"
        ' The XML namespace applied to this set's elements when it is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/avwJobTests"
        Me.tableaJobTests = New aJobTestsDataTable()
        Me.Tables.Add(Me.tableaJobTests)
    End Sub

    <Serializable()> _
    Public Class aJobTestsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aJobTests"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Includes loaded rows marked Deleted until AcceptChanges, so it can exceed the
                ' number of live rows.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aJobTestsRow
            Get
                ' The cast succeeds since every row is built by NewRowFromBuilder; Item(0) on an
                ' empty table throws.
                Return CType(Me.Rows(index), aJobTestsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaJobTestsRow() As aJobTestsRow
            ' The new row is detached, with JobTestID and JobTestPercentage both DBNull.
            Return CType(Me.NewRow(), aJobTestsRow)
        End Function

        Public Sub AddaJobTestsRow(ByVal row As aJobTestsRow)
            ' Rows.Add raises an ArgumentException for a row of another table or one already
            ' added.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aJobTestsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Gives the base table the row type for the typed arrays it builds, such as Select
            ' results.
            Return GetType(aJobTestsRow)
        End Function

        Private Sub InitClass()
            Me.Columns.Add("JobTestID", GetType(Long))
            ' No range constraint applies: a percentage of 150 or minus 5 is stored as given, and
            ' DBNull is allowed.
            Me.Columns.Add("JobTestPercentage", GetType(Decimal))
        End Sub
    End Class

    Public Class aJobTestsRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
