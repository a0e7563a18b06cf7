Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwContactUser query: the single aContactUserLnk table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwContactUserDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds contact records in memory. The DataSet constructor creates one
    ''' aContactUserLnkDataTable, whose constructor adds seven columns, and NewRowFromBuilder makes
    ''' each of its rows an aContactUserLnkRow. The row class has no properties, so values are read
    ''' by column name, such as row("ContactEmail").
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
        Me.DataSetName = "avwContactUserDataSet"
        Me.Namespace = "http://www.tempuri.org/avwContactUser"
        Me.tableaContactUserLnk = New aContactUserLnkDataTable()
        Me.Tables.Add(Me.tableaContactUserLnk)
    End Sub

    <Serializable()> _
    Public Class aContactUserLnkDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aContactUserLnk"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts every row in Rows, deleted rows included until AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aContactUserLnkRow
            Get
                ' Raises IndexOutOfRangeException for an index outside 0 to Count - 1.
                Return CType(Me.Rows(index), aContactUserLnkRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaContactUserLnkRow() As aContactUserLnkRow
            Return CType(Me.NewRow(), aContactUserLnkRow)
        End Function

        Public Sub AddaContactUserLnkRow(ByVal row As aContactUserLnkRow)
            ' With no key or unique column, Rows.Add accepts repeated rows, and Rows.Find raises
            ' MissingPrimaryKeyException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aContactUserLnkRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aContactUserLnkRow)
        End Function

        Private Sub InitClass()
            ' ContactID is neither unique nor keyed, so the same ID may appear on several rows.
            Me.Columns.Add("ContactID", GetType(Long))
            Me.Columns.Add("ContactFirstName", GetType(String))
            Me.Columns.Add("ContactLastName", GetType(String))
            ' Every column accepts DBNull, and CType(DBNull.Value, String) raises
            ' InvalidCastException, so check IsNull before casting a text column.
            Me.Columns.Add("ContactEmail", GetType(String))
            Me.Columns.Add("ContactPhone1", GetType(String))
            Me.Columns.Add("ContactFax", GetType(String))
            Me.Columns.Add("ContactPosition", GetType(String))
        End Sub
    End Class

    Public Class aContactUserLnkRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            ' Only the base constructor runs; the row keeps no table reference because it has no
            ' typed properties.
            MyBase.New(rb)
        End Sub
    End Class
End Class
