Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aEmployeeProcedures component: the one table aEmployeeProcedures, keyed by EmployeeProcedureID.
'''</summary>
<Serializable()> _
Public Class aEmployeeProceduresDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in InitClass; the property returns this same instance, the one added to Tables.
    ''' </summary>
    Private tableaEmployeeProcedures As aEmployeeProceduresDataTable

    Public ReadOnly Property aEmployeeProcedures() As aEmployeeProceduresDataTable
        Get
            Return Me.tableaEmployeeProcedures
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket InitClass as a pair; EndInit must follow for the set to
        ' leave its initializing state.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aEmployeeProceduresDataSet"
        ' XML namespace used when the set is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/aEmployeeProcedures"
        Me.tableaEmployeeProcedures = New aEmployeeProceduresDataTable()
        Me.Tables.Add(Me.tableaEmployeeProcedures)
    End Sub

    <Serializable()> Public Class aEmployeeProceduresDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' All three named columns are kept in fields; the expiry date and IsExpired flag are
        ''' reached by name.
        ''' </summary>
        Private columnEmployeeProcedureID As DataColumn
        Private columnContactID As DataColumn
        Private columnProcedureID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aEmployeeProcedures"
            ' The table brackets its own InitClass the same way, so both constructors finish
            ' initialization before returning.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Browsable(False) hides Count from designer property grids; it still returns Rows.Count,
        ''' with Deleted rows included.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Rows made by this table are all aEmployeeProceduresRow, so the cast holds; a bad index
        ''' throws.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As aEmployeeProceduresRow
            Get
                Return CType(Me.Rows(index), aEmployeeProceduresRow)
            End Get
        End Property

        Public ReadOnly Property EmployeeProcedureIDColumn() As DataColumn
            Get
                Return Me.columnEmployeeProcedureID
            End Get
        End Property

        Public ReadOnly Property ContactIDColumn() As DataColumn
            Get
                Return Me.columnContactID
            End Get
        End Property

        Public ReadOnly Property ProcedureIDColumn() As DataColumn
            Get
                Return Me.columnProcedureID
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table goes through Rows and yields Object, with Deleted rows included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' NewRow fills the key at once from the countdown: -1 for the first row made, -2 for the
        ''' next.
        ''' </summary>
        Public Function NewaEmployeeProceduresRow() As aEmployeeProceduresRow
            Return CType(Me.NewRow(), aEmployeeProceduresRow)
        End Function

        ''' <summary>
        ''' Throws if the key repeats or the row already belongs to a table.
        ''' </summary>
        Public Sub AddaEmployeeProceduresRow(ByVal row As aEmployeeProceduresRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Every row DataTable creates comes through here, which is what the typed casts rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aEmployeeProceduresRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aEmployeeProceduresRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves EmployeeProcedureID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnEmployeeProcedureID = New DataColumn("EmployeeProcedureID", GetType(Long))
            ' Unlike Columns.Add(name, type), the column is configured before it joins the table,
            ' so its rules are in place when it is added.
            Me.columnEmployeeProcedureID.AllowDBNull = False
            Me.columnEmployeeProcedureID.Unique = True
            Me.columnEmployeeProcedureID.AutoIncrement = True
            Me.columnEmployeeProcedureID.AutoIncrementSeed = -1
            Me.columnEmployeeProcedureID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnEmployeeProcedureID)
            ' EmployeeProcedureIsExpired is a stored Boolean beside the expiry date; nothing here
            ' derives one from the other.
            Me.Columns.Add("EmployeeProcedureExpireDate", GetType(Date))
            Me.Columns.Add("EmployeeProcedureIsExpired", GetType(Boolean))
            ' ContactID and ProcedureID have no constraints and may be DBNull.
            Me.columnContactID = New DataColumn("ContactID", GetType(Long))
            Me.Columns.Add(Me.columnContactID)
            Me.columnProcedureID = New DataColumn("ProcedureID", GetType(Long))
            Me.Columns.Add(Me.columnProcedureID)
            ' Set last, after every column is in Columns, since a key column must already belong
            ' to this table.
            Me.PrimaryKey = New DataColumn() {Me.columnEmployeeProcedureID}
        End Sub
    End Class

    Public Class aEmployeeProceduresRow
        Inherits DataRow

        Private tableaEmployeeProcedures As aEmployeeProceduresDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table is set by the builder, so the cast holds for rows this table makes.
            Me.tableaEmployeeProcedures = CType(Me.Table, aEmployeeProceduresDataTable)
        End Sub

        Public Property EmployeeProcedureID() As Long
            Get
                Return CType(Me(Me.tableaEmployeeProcedures.EmployeeProcedureIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaEmployeeProcedures.EmployeeProcedureIDColumn) = value
            End Set
        End Property

        Public Property ContactID() As Long
            Get
                ' A DBNull ContactID makes this cast throw InvalidCastException; check IsNull
                ' first.
                Return CType(Me(Me.tableaEmployeeProcedures.ContactIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaEmployeeProcedures.ContactIDColumn) = value
            End Set
        End Property

        Public Property ProcedureID() As Long
            Get
                ' ProcedureID behaves the same way when it is DBNull.
                Return CType(Me(Me.tableaEmployeeProcedures.ProcedureIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaEmployeeProcedures.ProcedureIDColumn) = value
            End Set
        End Property
    End Class
End Class
