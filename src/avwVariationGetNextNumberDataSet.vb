Option Strict Off
Option Explicit On

'''<summary>
'''Read-only result of avwVariationGetNextNumberDataAdapter: the variation numbers of a job, highest
'''first by default. No key; the column may be DBNull.
'''</summary>
<Serializable()> _
Public Class avwVariationGetNextNumberDataSet
    Inherits DataSet

    ''' <summary>
    ''' This nested table type has the same name as the one in avwVariationDataSet but is a separate
    ''' class, so rows of one set cannot be cast to the other's row type.
    ''' </summary>
    Private tableaVariations As aVariationsDataTable

    Public ReadOnly Property aVariations() As aVariationsDataTable
        Get
            Return Me.tableaVariations
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs between BeginInit and EndInit, so the table is added to Tables within one
    ''' initialization step.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwVariationGetNextNumberDataSet"
        Me.tableaVariations = New aVariationsDataTable()
        Me.Tables.Add(Me.tableaVariations)
    End Sub

    <Serializable()> _
    Public Class aVariationsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aVariations"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Returns 0 when nothing has been loaded; check it before reading Item(0), which throws on
        ''' an empty table.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aVariationsRow
            Get
                Return CType(Me.Rows(index), aVariationsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Returns a detached row whose only column, VariationNumber, stays DBNull until it is set.
        ''' </summary>
        Public Function NewaVariationsRow() As aVariationsRow
            Return CType(Me.NewRow(), aVariationsRow)
        End Function

        Public Sub AddaVariationsRow(ByVal row As aVariationsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' With this override, NewRow produces aVariationsRow instances, and both the cast in Item
        ''' and the type reported by GetRowType depend on that.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aVariationsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aVariationsRow)
        End Function

        Private Sub InitClass()
            ' One Integer column at ordinal 0. Test it for DBNull before converting, because an
            ' empty value cannot be cast to Integer.
            Me.Columns.Add(New DataColumn("VariationNumber", GetType(Integer), "", System.Data.MappingType.Element))
        End Sub

    End Class

    Public Class aVariationsRow
        Inherits DataRow

        Private tableaVariations As aVariationsDataTable

        ''' <summary>
        ''' The table is cast and kept as the typed table; this works because only this table's
        ''' NewRowFromBuilder creates the row.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaVariations = CType(Me.Table, aVariationsDataTable)
        End Sub

    End Class

End Class
