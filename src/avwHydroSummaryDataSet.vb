Option Strict Off
Option Explicit On

'''<summary>
'''Read-only result of avwHydroSummaryDataAdapter: hydro summary rows of a job with their charge
'''type. No key; every column may be DBNull.
'''</summary>
<Serializable()> _
Public Class avwHydroSummaryDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in InitClass and exposed read-only through aHydroSummary.
    ''' </summary>
    Private tableaHydroSummary As aHydroSummaryDataTable

    Public ReadOnly Property aHydroSummary() As aHydroSummaryDataTable
        Get
            Return Me.tableaHydroSummary
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket InitClass, so the base DataSet completes its
        ' initialization only after the table has been added.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwHydroSummaryDataSet"
        Me.tableaHydroSummary = New aHydroSummaryDataTable()
        Me.Tables.Add(Me.tableaHydroSummary)
    End Sub

    <Serializable()> _
    Public Class aHydroSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aHydroSummary"
            ' The same BeginInit and EndInit bracketing, here around adding the nine columns.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aHydroSummaryRow
            Get
                ' The cast succeeds because rows of this table are created by NewRowFromBuilder; a
                ' negative index, or one at Count or beyond, throws.
                Return CType(Me.Rows(index), aHydroSummaryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates in Rows order and includes rows marked Deleted, so callers reading fields
            ' must skip those rows or reading their current values throws.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaHydroSummaryRow() As aHydroSummaryRow
            ' Returns a detached row whose columns are all DBNull; it joins the table only through
            ' AddaHydroSummaryRow.
            Return CType(Me.NewRow(), aHydroSummaryRow)
        End Function

        Public Sub AddaHydroSummaryRow(ByVal row As aHydroSummaryRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aHydroSummaryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Lets the base table build row arrays, such as Select results, typed as
            ' aHydroSummaryRow.
            Return GetType(aHydroSummaryRow)
        End Function

        Private Sub InitClass()
            ' MappingType.Element writes each column as a child element of its row when the set is
            ' saved as XML.
            Me.Columns.Add(New DataColumn("HydroSummaryID", GetType(Long), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("ChargeTypeDescription", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("ChargeTypeHyRate", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryCharge", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryQuantity", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryQuoteUnit", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryVariance", GetType(Decimal), "", System.Data.MappingType.Element))
            ' HydroSummaryTotal and HydroSummaryVarianceTotal are plain stored values, not
            ' expressions, so the table does not recompute them when quantity or charge changes.
            Me.Columns.Add(New DataColumn("HydroSummaryTotal", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryVarianceTotal", GetType(Decimal), "", System.Data.MappingType.Element))
        End Sub

    End Class

    Public Class aHydroSummaryRow
        Inherits DataRow

        Private tableaHydroSummary As aHydroSummaryDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Cast once when the row is built, so the field refers to the owning typed table.
            Me.tableaHydroSummary = CType(Me.Table, aHydroSummaryDataTable)
        End Sub

    End Class

End Class
