Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwLocations query: the single aLocations table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwLocationsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created in InitClass and the only table this set holds; aLocations returns it.
    ''' </summary>
    Private tableaLocations As aLocationsDataTable

    Public ReadOnly Property aLocations() As aLocationsDataTable
        Get
            Return Me.tableaLocations
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwLocationsDataSet"
        ' XML namespace applied when the set is serialized to or loaded from XML.
        Me.Namespace = "http://www.tempuri.org/avwLocations"
        Me.tableaLocations = New aLocationsDataTable()
        Me.Tables.Add(Me.tableaLocations)
    End Sub

    <Serializable()> _
    Public Class aLocationsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aLocations"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Reads Rows.Count, so a loaded row marked Deleted is still counted until
                ' AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aLocationsRow
            Get
                ' NewRowFromBuilder makes every row an aLocationsRow, so the cast holds;
                ' out-of-range indexes throw.
                Return CType(Me.Rows(index), aLocationsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields rows in Rows order, Deleted ones included, so reading a Deleted row's fields
            ' throws.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaLocationsRow() As aLocationsRow
            ' Returns a detached row with both columns DBNull; it is not in the table until
            ' AddaLocationsRow.
            Return CType(Me.NewRow(), aLocationsRow)
        End Function

        Public Sub AddaLocationsRow(ByVal row As aLocationsRow)
            ' The row must come from this table and not be added yet, or an ArgumentException is
            ' raised.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aLocationsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aLocationsRow)
        End Function

        Private Sub InitClass()
            ' With no key, two rows with the same LocationID are both kept.
            Me.Columns.Add("LocationID", GetType(Long))
            Me.Columns.Add("LocationDescription", GetType(String))
        End Sub
    End Class

    Public Class aLocationsRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
