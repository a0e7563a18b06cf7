Option Strict Off
Option Explicit On

'''<summary>
'''Read-only result of avwVariationSummaryGetIDDataAdapter: the variation summary of a job, charge
'''type and variation number. No key; every column may be DBNull.
'''</summary>
<Serializable()> _
Public Class avwVariationSummaryGetIDDataSet
    Inherits DataSet

    ''' <summary>
    ''' The single table of the set, added to Tables under "aVariationsSummary" by InitClass.
    ''' </summary>
    Private tableaVariationsSummary As aVariationsSummaryDataTable

    Public ReadOnly Property aVariationsSummary() As aVariationsSummaryDataTable
        Get
            Return Me.tableaVariationsSummary
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs between BeginInit and EndInit, so the summary table is complete before the
    ''' set is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwVariationSummaryGetIDDataSet"
        Me.tableaVariationsSummary = New aVariationsSummaryDataTable()
        Me.Tables.Add(Me.tableaVariationsSummary)
    End Sub

    <Serializable()> _
    Public Class aVariationsSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aVariationsSummary"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Returns Rows.Count, which is 0 when no summary was found; test it before reading
        ''' Item(0).
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the stored row to the typed row. An index outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aVariationsSummaryRow
            Get
                Return CType(Me.Rows(index), aVariationsSummaryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Returns a detached row with all three columns DBNull; it joins the table only through
        ''' AddaVariationsSummaryRow.
        ''' </summary>
        Public Function NewaVariationsSummaryRow() As aVariationsSummaryRow
            Return CType(Me.NewRow(), aVariationsSummaryRow)
        End Function

        Public Sub AddaVariationsSummaryRow(ByVal row As aVariationsSummaryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow calls this override, so each row here is an aVariationsSummaryRow, which is what
        ''' Item casts to.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aVariationsSummaryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aVariationsSummaryRow)
        End Function

        Private Sub InitClass()
            ' The columns get ordinals in the order they are added: ID at 0, charge at 1, number
            ' at 2.
            Me.Columns.Add(New DataColumn("VariationSummaryID", GetType(Long), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationSummaryCharge", GetType(Decimal), "", System.Data.MappingType.Element))
            ' VariationSummaryNumber is Decimal, unlike the Integer VariationNumber in the other
            ' variation sets, so comparing the two needs a conversion.
            Me.Columns.Add(New DataColumn("VariationSummaryNumber", GetType(Decimal), "", System.Data.MappingType.Element))
        End Sub

    End Class

    Public Class aVariationsSummaryRow
        Inherits DataRow

        Private tableaVariationsSummary As aVariationsSummaryDataTable

        ''' <summary>
        ''' Friend construction leaves NewRowFromBuilder as the only source of rows, so the cast to
        ''' the typed table holds.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaVariationsSummary = CType(Me.Table, aVariationsSummaryDataTable)
        End Sub

    End Class

End Class
