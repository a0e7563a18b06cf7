Option Strict Off
Option Explicit On

'''<summary>
'''Read-only result of avwWorkSummaryGetIDDataAdapter: the work summary of a job and charge type. No
'''key; every column may be DBNull.
'''</summary>
<Serializable()> _
Public Class avwWorkSummaryGetIDDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds this set's own aWorkSummaryDataTable type, which is separate from the one in
    ''' avwWorkSummaryDataSet.
    ''' </summary>
    Private tableaWorkSummary As aWorkSummaryDataTable

    Public ReadOnly Property aWorkSummary() As aWorkSummaryDataTable
        Get
            Return Me.tableaWorkSummary
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Table setup sits inside BeginInit and EndInit so the set finishes initializing after the
        ' table is added.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwWorkSummaryGetIDDataSet"
        Me.tableaWorkSummary = New aWorkSummaryDataTable()
        Me.Tables.Add(Me.tableaWorkSummary)
    End Sub

    ''' <summary>
    ''' Has the same name as the table in avwWorkSummaryDataSet but keeps only the ID and charge
    ''' columns.
    ''' </summary>
    <Serializable()> _
    Public Class aWorkSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aWorkSummary"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based typed access. When the result is empty, Count is 0 and Item(0) throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aWorkSummaryRow
            Get
                Return CType(Me.Rows(index), aWorkSummaryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaWorkSummaryRow() As aWorkSummaryRow
            Return CType(Me.NewRow(), aWorkSummaryRow)
        End Function

        Public Sub AddaWorkSummaryRow(ByVal row As aWorkSummaryRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWorkSummaryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWorkSummaryRow)
        End Function

        ''' <summary>
        ''' Only two columns: WorkSummaryID at index 0 and WorkSummaryCharge at index 1. With the
        ''' adapter default MissingSchemaAction.Add, any other column in a filled result would be
        ''' added when the fill runs.
        ''' </summary>
        Private Sub InitClass()
            Me.Columns.Add(New DataColumn("WorkSummaryID", GetType(Long), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("WorkSummaryCharge", GetType(Decimal), "", System.Data.MappingType.Element))
        End Sub

    End Class

    Public Class aWorkSummaryRow
        Inherits DataRow

        Private tableaWorkSummary As aWorkSummaryDataTable

        ''' <summary>
        ''' Stores the owning table as its typed class.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaWorkSummary = CType(Me.Table, aWorkSummaryDataTable)
        End Sub

    End Class

End Class
