Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aConstructionCodes component: the single aConstructionCodes table, keyed by
''' ConstructionCodeID.
''' </summary>
<Serializable()> _
Public Class aConstructionCodesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in InitClass; the property hands out this same instance, which is also in Tables.
    ''' </summary>
    Private tableaConstructionCodes As aConstructionCodesDataTable

    Public ReadOnly Property aConstructionCodes() As aConstructionCodesDataTable
        Get
            Return Me.tableaConstructionCodes
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs from the constructor, so a new set already holds its empty table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aConstructionCodesDataSet"
        ' Used as the XML namespace of the set when it is written to or read from XML.
        Me.Namespace = "http://www.tempuri.org/aConstructionCodes"
        Me.tableaConstructionCodes = New aConstructionCodesDataTable()
        Me.Tables.Add(Me.tableaConstructionCodes)
    End Sub

    <Serializable()> _
    Public Class aConstructionCodesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The table has two columns; only the key is kept in a field, and
        ''' ConstructionCodeDescription is reached by name.
        ''' </summary>
        Private columnConstructionCodeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aConstructionCodes"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Rows.Count, so a row marked Deleted still counts until AcceptChanges.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aConstructionCodesRow
            Get
                Return CType(Me.Rows(index), aConstructionCodesRow)
            End Get
        End Property

        Public ReadOnly Property ConstructionCodeIDColumn() As DataColumn
            Get
                Return Me.columnConstructionCodeID
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows, so For Each also yields rows marked Deleted, whose values can no longer
        ''' be read.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaConstructionCodesRow() As aConstructionCodesRow
            Return CType(Me.NewRow(), aConstructionCodesRow)
        End Function

        ''' <summary>
        ''' A duplicate key raises ConstraintException; a row already in a table raises
        ''' ArgumentException.
        ''' </summary>
        Public Sub AddaConstructionCodesRow(ByVal row As aConstructionCodesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Makes every row of this table an aConstructionCodesRow, which the casts in Item and
        ''' NewaConstructionCodesRow rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aConstructionCodesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aConstructionCodesRow)
        End Function

        Private Sub InitClass()
            Me.columnConstructionCodeID = Me.Columns.Add("ConstructionCodeID", GetType(Long))
            ' ConstructionCodeDescription has no constraints and may be DBNull.
            Me.Columns.Add("ConstructionCodeDescription", GetType(String))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnConstructionCodeID.AllowDBNull = False
            Me.columnConstructionCodeID.Unique = True
            Me.columnConstructionCodeID.AutoIncrement = True
            ' A seed and step of -1 give three new rows the keys -1, -2 and -3.
            Me.columnConstructionCodeID.AutoIncrementSeed = -1
            Me.columnConstructionCodeID.AutoIncrementStep = -1
            Me.PrimaryKey = New DataColumn() {Me.columnConstructionCodeID}
        End Sub
    End Class

    Public Class aConstructionCodesRow
        Inherits DataRow

        Private tableaConstructionCodes As aConstructionCodesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table is set by the builder, so this cast holds for rows made by
            ' aConstructionCodesDataTable.
            Me.tableaConstructionCodes = CType(Me.Table, aConstructionCodesDataTable)
        End Sub

        Public Property ConstructionCodeID() As Long
            Get
                ' Casts the stored Object to Long; the key column never holds DBNull once the row
                ' is added.
                Return CType(Me(Me.tableaConstructionCodes.ConstructionCodeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaConstructionCodes.ConstructionCodeIDColumn) = value
            End Set
        End Property
    End Class
End Class
