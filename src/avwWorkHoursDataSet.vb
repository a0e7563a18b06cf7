Option Strict Off
Option Explicit On

'''<summary>
'''Read-only result of avwWorkHoursDataAdapter: work hours of a job with their charge type. No key;
'''every column may be DBNull.
'''</summary>
<Serializable()> _
Public Class avwWorkHoursDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in InitClass and exposed read-only through aWorkHours.
    ''' </summary>
    Private tableaWorkHours As aWorkHoursDataTable

    Public ReadOnly Property aWorkHours() As aWorkHoursDataTable
        Get
            Return Me.tableaWorkHours
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the table setup, so the set finishes initializing in one
        ' step after aWorkHours is added. The table constructor does the same for its columns.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwWorkHoursDataSet"
        Me.tableaWorkHours = New aWorkHoursDataTable()
        Me.Tables.Add(Me.tableaWorkHours)
    End Sub

    <Serializable()> _
    Public Class aWorkHoursDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aWorkHours"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Returns Rows.Count, which is 0 for an empty result. Check it before reading Item(0).
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the zero-based row to aWorkHoursRow. The cast holds because NewRowFromBuilder
        ''' creates every row in this table.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aWorkHoursRow
            Get
                Return CType(Me.Rows(index), aWorkHoursRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Returns a detached row whose columns are DBNull until set. It joins the table only
        ''' through AddaWorkHoursRow.
        ''' </summary>
        Public Function NewaWorkHoursRow() As aWorkHoursRow
            Return CType(Me.NewRow(), aWorkHoursRow)
        End Function

        Public Sub AddaWorkHoursRow(ByVal row As aWorkHoursRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWorkHoursRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWorkHoursRow)
        End Function

        ''' <summary>
        ''' Each column gets an empty expression, so no value is computed, and MappingType.Element,
        ''' so the value is written as a child element in XML. WorkHourQuantity is Decimal, so a
        ''' value such as 7.5 is held exactly.
        ''' </summary>
        Private Sub InitClass()
            Me.Columns.Add(New DataColumn("WorkHourID", GetType(Long), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("WorkHourDate", GetType(Date), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("WorkHourTask", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("ChargeTypeDescription", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("WorkHourQuantity", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("WorkHourName", GetType(String), "", System.Data.MappingType.Element))
        End Sub

    End Class

    Public Class aWorkHoursRow
        Inherits DataRow

        Private tableaWorkHours As aWorkHoursDataTable

        ''' <summary>
        ''' Keeps a typed reference to the owning table, taken from the builder that
        ''' NewRowFromBuilder passes in.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaWorkHours = CType(Me.Table, aWorkHoursDataTable)
        End Sub

    End Class

End Class
