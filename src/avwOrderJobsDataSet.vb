Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwOrderJobs query, holding one aOrderJobs table: the jobs linked to
''' orders, with job details and the client company name. The query adapter fills it and never
''' writes it back, so the table has no key and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwOrderJobsDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's only table. InitClass sets it once during construction, and the aOrderJobs
    ''' property always returns that same instance, so callers and the filling adapter share one
    ''' table.
    ''' </summary>
    Private tableaOrderJobs As aOrderJobsDataTable

    Public ReadOnly Property aOrderJobs() As aOrderJobsDataTable
        Get
            Return Me.tableaOrderJobs
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket InitClass, so the table and its registration are set up as
        ' the DataSet's initialisation.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwOrderJobsDataSet"
        Me.tableaOrderJobs = New aOrderJobsDataTable()
        ' Once added to Tables, the table can be reached both through the aOrderJobs property and
        ' as Tables("aOrderJobs"), the name set in the table's constructor.
        Me.Tables.Add(Me.tableaOrderJobs)
    End Sub

    <Serializable()> Public Class aOrderJobsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrderJobs"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Returns Rows.Count, so rows marked deleted but not yet accepted are still counted.
        ''' Browsable(False) keeps it out of property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aOrderJobsRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' aOrderJobsRow. An index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), aOrderJobsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields the same rows as Rows, so a For Each can take each item as an aOrderJobsRow.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaOrderJobsRow() As aOrderJobsRow
            ' NewRow goes through NewRowFromBuilder, so the cast gets an aOrderJobsRow. The row
            ' stays detached, with every column DBNull, until its values are set and
            ' AddaOrderJobsRow attaches it.
            Return CType(Me.NewRow, aOrderJobsRow)
        End Function

        Public Sub AddaOrderJobsRow(ByVal row As aOrderJobsRow)
            ' Rows.Add rejects Nothing, a row already in a table, and a row made by another
            ' table's NewRow.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row this table creates, whether through NewRow or while it is being loaded,
            ' comes through here. That is what makes the typed casts above hold.
            Return New aOrderJobsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which typed row class to use for the row arrays it builds.
            Return GetType(aOrderJobsRow)
        End Function

        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("OrderJobsID", GetType(System.Int64), "", MappingType.Element))
            ' Column order fixes the ordinals, from OrderJobsID at 0 to OrderID at 6. The empty
            ' expression keeps each column as plain stored data, not a computed one.
            Me.Columns.Add(New DataColumn("JobNumber", GetType(System.String), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("JobDescription", GetType(System.String), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("JobDate", GetType(System.DateTime), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("CompanyName", GetType(System.String), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("JobID", GetType(System.Int64), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("OrderID", GetType(System.Int64), "", MappingType.Element))
        End Sub
    End Class

    Public Class aOrderJobsRow
        Inherits DataRow
        Private tableaOrderJobs As aOrderJobsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table in its typed form as soon as the builder has attached the
            ' row.
            Me.tableaOrderJobs = CType(Me.Table, aOrderJobsDataTable)
        End Sub
    End Class
End Class
