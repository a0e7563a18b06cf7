Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aContactUserLnk component: the single aContactUserLnk table, keyed by
''' ContactUserID.
''' </summary>
<Serializable()> _
Public Class aContactUserLnkDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created in InitClass and never replaced; aContactUserLnk always returns it.
    ''' </summary>
    Private tableaContactUserLnk As aContactUserLnkDataTable

    Public ReadOnly Property aContactUserLnk() As aContactUserLnkDataTable
        Get
            Return Me.tableaContactUserLnk
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        ' DataSetName is the root element name when the set is written as XML.
        Me.DataSetName = "aContactUserLnkDataSet"
        Me.Namespace = "http://www.tempuri.org/aContactUserLnk"
        Me.tableaContactUserLnk = New aContactUserLnkDataTable()
        Me.Tables.Add(Me.tableaContactUserLnk)
    End Sub

    <Serializable()> _
    Public Class aContactUserLnkDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' All three columns are held in fields, so each row property reaches its column without a
        ''' name lookup.
        ''' </summary>
        Private columnContactUserID As DataColumn
        Private columnContactID As DataColumn
        Private columnUserID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aContactUserLnk"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Rows.Count, so Deleted rows count until changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' NewRowFromBuilder makes every row an aContactUserLnkRow, so this cast holds; an index
        ''' outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aContactUserLnkRow
            Get
                Return CType(Me.Rows(index), aContactUserLnkRow)
            End Get
        End Property

        Public ReadOnly Property ContactUserIDColumn() As DataColumn
            Get
                Return Me.columnContactUserID
            End Get
        End Property

        Public ReadOnly Property ContactIDColumn() As DataColumn
            Get
                Return Me.columnContactID
            End Get
        End Property

        Public ReadOnly Property UserIDColumn() As DataColumn
            Get
                Return Me.columnUserID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row is detached but already keyed from the countdown: -1, then -2, and so on.
        ''' </summary>
        Public Function NewaContactUserLnkRow() As aContactUserLnkRow
            Return CType(Me.NewRow(), aContactUserLnkRow)
        End Function

        ''' <summary>
        ''' Throws ConstraintException if ContactUserID is already in the table.
        ''' </summary>
        Public Sub AddaContactUserLnkRow(ByVal row As aContactUserLnkRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aContactUserLnkRow(builder)
        End Function

        ''' <summary>
        ''' DataTable uses this type when it builds arrays of rows, as Select does.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aContactUserLnkRow)
        End Function

        Private Sub InitClass()
            Me.columnContactUserID = Me.Columns.Add("ContactUserID", GetType(Long))
            ' ContactID and UserID carry no constraints: they may be DBNull, and two rows may link
            ' the same contact and user.
            Me.columnContactID = Me.Columns.Add("ContactID", GetType(Long))
            Me.columnUserID = Me.Columns.Add("UserID", GetType(Long))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnContactUserID.AllowDBNull = False
            Me.columnContactUserID.Unique = True
            Me.columnContactUserID.AutoIncrement = True
            Me.columnContactUserID.AutoIncrementSeed = -1
            Me.columnContactUserID.AutoIncrementStep = -1
            ' Only ContactUserID is the key, so Rows.Find looks up a link by its own ID, not by
            ' the contact and user pair.
            Me.PrimaryKey = New DataColumn() {Me.columnContactUserID}
        End Sub
    End Class

    Public Class aContactUserLnkRow
        Inherits DataRow

        ''' <summary>
        ''' Cached from Me.Table at construction so the properties can use the typed column
        ''' properties.
        ''' </summary>
        Private tableaContactUserLnk As aContactUserLnkDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaContactUserLnk = CType(Me.Table, aContactUserLnkDataTable)
        End Sub

        Public Property ContactUserID() As Long
            Get
                Return CType(Me(Me.tableaContactUserLnk.ContactUserIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Writing a key already used by another row in the table raises
                ' ConstraintException.
                Me(Me.tableaContactUserLnk.ContactUserIDColumn) = value
            End Set
        End Property

        Public Property ContactID() As Long
            Get
                ' Throws InvalidCastException when ContactID is DBNull; test IsNull on
                ' ContactIDColumn before reading.
                Return CType(Me(Me.tableaContactUserLnk.ContactIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaContactUserLnk.ContactIDColumn) = value
            End Set
        End Property

        Public Property UserID() As Long
            Get
                ' As with ContactID, a DBNull UserID makes this cast throw.
                Return CType(Me(Me.tableaContactUserLnk.UserIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaContactUserLnk.UserIDColumn) = value
            End Set
        End Property
    End Class
End Class
