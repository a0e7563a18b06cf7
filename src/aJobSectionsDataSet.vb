Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aJobSections component: the single aJobSections table, keyed by
''' JobSectionID.
''' </summary>
<Serializable()> _
Public Class aJobSectionsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned in InitClass and exposed unchanged through aJobSections.
    ''' </summary>
    Private tableaJobSections As aJobSectionsDataTable

    Public ReadOnly Property aJobSections() As aJobSectionsDataTable
        Get
            Return Me.tableaJobSections
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aJobSectionsDataSet"
        ' The namespace qualifies the elements WriteXml produces and ReadXml expects for this
        ' DataSet.
        Me.Namespace = "http://www.tempuri.org/aJobSections"
        Me.tableaJobSections = New aJobSectionsDataTable()
        Me.Tables.Add(Me.tableaJobSections)
    End Sub

    <Serializable()> _
    Public Class aJobSectionsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnJobSectionID As DataColumn
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aJobSections"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aJobSectionsRow
            Get
                Return CType(Me.Rows(index), aJobSectionsRow)
            End Get
        End Property

        Public ReadOnly Property JobSectionIDColumn() As DataColumn
            Get
                Return Me.columnJobSectionID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields untyped DataRow objects, deleted ones included, in the order they sit in
            ' Rows.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaJobSectionsRow() As aJobSectionsRow
            Return CType(Me.NewRow(), aJobSectionsRow)
        End Function

        Public Sub AddaJobSectionsRow(ByVal row As aJobSectionsRow)
            ' Throws on a duplicate JobSectionID or on a row already attached to a table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Keeps every row in this table typed as aJobSectionsRow, which the casts in Item and
            ' NewaJobSectionsRow rely on.
            Return New aJobSectionsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aJobSectionsRow)
        End Function

        Private Sub InitClass()
            ' The columns get ordinals 0 to 3 in this order. JobSectionDescription and
            ' JobSectionSelect have no typed accessor and accept DBNull.
            Me.columnJobSectionID = Me.Columns.Add("JobSectionID", GetType(Long))
            Me.Columns.Add("JobSectionDescription", GetType(String))
            Me.Columns.Add("JobSectionSelect", GetType(Boolean))
            Me.columnJobID = Me.Columns.Add("JobID", GetType(Long))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnJobSectionID.AllowDBNull = False
            Me.columnJobSectionID.Unique = True
            Me.columnJobSectionID.AutoIncrement = True
            ' A new table hands out -1 for its first added row, then -2 and -3, always moving down
            ' by one.
            Me.columnJobSectionID.AutoIncrementSeed = -1
            Me.columnJobSectionID.AutoIncrementStep = -1
            ' The key also lets Rows.Find(id) reach a row by JobSectionID without a scan.
            Me.PrimaryKey = New DataColumn() {Me.columnJobSectionID}
        End Sub
    End Class

    Public Class aJobSectionsRow
        Inherits DataRow

        ''' <summary>
        ''' Taken from the row's own table, so the accessors index the row by column object.
        ''' </summary>
        Private tableaJobSections As aJobSectionsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaJobSections = CType(Me.Table, aJobSectionsDataTable)
        End Sub

        Public Property JobSectionID() As Long
            Get
                ' The key column never holds DBNull in the table, so this cast reads a value
                ' whenever the row is not deleted.
                Return CType(Me(Me.tableaJobSections.JobSectionIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobSections.JobSectionIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' JobID allows DBNull, and reading it while empty throws InvalidCastException.
                Return CType(Me(Me.tableaJobSections.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobSections.JobIDColumn) = value
            End Set
        End Property
    End Class
End Class
