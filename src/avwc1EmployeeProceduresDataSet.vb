Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwc1EmployeeProcedures query: one table aEmployeeProcedures, filled by avwc1EmployeeProceduresDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwc1EmployeeProceduresDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned only in InitClass and returned by the aEmployeeProcedures property.
    ''' </summary>
    Private tableaEmployeeProcedures As aEmployeeProceduresDataTable

    Public ReadOnly Property aEmployeeProcedures() As aEmployeeProceduresDataTable
        Get
            Return Me.tableaEmployeeProcedures
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' The set here has no BeginInit and EndInit around InitClass, so the table is added
        ' directly.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwc1EmployeeProceduresDataSet"
        Me.tableaEmployeeProcedures = New aEmployeeProceduresDataTable()
        Me.Tables.Add(Me.tableaEmployeeProcedures)
    End Sub

    ''' <summary>
    ''' Overrides NewRowFromBuilder and GetRowType so the base table creates aEmployeeProceduresRow
    ''' objects.
    ''' </summary>
    <Serializable()> _
    Public Class aEmployeeProceduresDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aEmployeeProcedures"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Returns Rows.Count, which is 0 for an empty result.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aEmployeeProceduresRow
            Get
                Return CType(Me.Rows(index), aEmployeeProceduresRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the rows in table order as aEmployeeProceduresRow objects typed as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The row returned is detached. It counts in Count only after AddaEmployeeProceduresRow.
        ''' </summary>
        Public Function NewaEmployeeProceduresRow() As aEmployeeProceduresRow
            Return CType(Me.NewRow, aEmployeeProceduresRow)
        End Function

        Public Sub AddaEmployeeProceduresRow(ByVal row As aEmployeeProceduresRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aEmployeeProceduresRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aEmployeeProceduresRow)
        End Function

        ''' <summary>
        ''' Six columns: the IDs are Int64, the names are String and EmployeeProcedureExpireDate is
        ''' DateTime. Any of them can hold DBNull, so test IsNull before converting, for example
        ''' before reading the expire date as a Date.
        ''' </summary>
        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("EmployeeProcedureID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("ContactFirstName", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ContactLastName", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ProcedureID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("EmployeeProcedureExpireDate", GetType(System.DateTime)))
            Me.Columns.Add(New DataColumn("ContactID", GetType(System.Int64)))
        End Sub

    End Class

    Public Class aEmployeeProceduresRow
        Inherits DataRow
        Private tableaEmployeeProcedures As aEmployeeProceduresDataTable

        ''' <summary>
        ''' Keeps the owning table typed, cast from Me.Table set by the builder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaEmployeeProcedures = CType(Me.Table, aEmployeeProceduresDataTable)
        End Sub

    End Class

End Class
