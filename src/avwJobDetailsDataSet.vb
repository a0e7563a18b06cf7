Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwJobDetails query: the single aJobs table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwJobDetailsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once by InitClass; aJobs returns this same instance.
    ''' </summary>
    Private tableaJobs As aJobsDataTable

    Public ReadOnly Property aJobs() As aJobsDataTable
        Get
            Return Me.tableaJobs
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwJobDetailsDataSet"
        ' Sets the XML namespace used when this set is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/avwJobDetails"
        Me.tableaJobs = New aJobsDataTable()
        Me.Tables.Add(Me.tableaJobs)
    End Sub

    <Serializable()> _
    Public Class aJobsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aJobs"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts every entry of Rows, including loaded rows marked Deleted, until
                ' AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aJobsRow
            Get
                ' Rows are made through NewRowFromBuilder, so this cast succeeds; an index outside
                ' 0 to Count minus 1 throws.
                Return CType(Me.Rows(index), aJobsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaJobsRow() As aJobsRow
            ' The returned row is detached, and its four columns are DBNull until set and added.
            Return CType(Me.NewRow(), aJobsRow)
        End Function

        Public Sub AddaJobsRow(ByVal row As aJobsRow)
            ' A row from another table, or one already added, raises an ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Called by the base table for each row it creates, so every row here is an aJobsRow.
            Return New aJobsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aJobsRow)
        End Function

        Private Sub InitClass()
            ' Columns added this way allow DBNull, so a job row may lack any field, JobID
            ' included.
            Me.Columns.Add("JobID", GetType(Long))
            Me.Columns.Add("JobNumber", GetType(String))
            Me.Columns.Add("JobDescription", GetType(String))
            Me.Columns.Add("CompanyName", GetType(String))
        End Sub
    End Class

    Public Class aJobsRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
