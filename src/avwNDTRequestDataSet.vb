Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwNDTRequest query: one table aNDTRequest, filled by avwNDTRequestDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwNDTRequestDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in InitClass; aNDTRequest returns this same table every time.
    ''' </summary>
    Private tableaNDTRequest As aNDTRequestDataTable

    Public ReadOnly Property aNDTRequest() As aNDTRequestDataTable
        Get
            Return Me.tableaNDTRequest
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass runs here, so a new set already holds the empty table with its twenty-one
        ' columns.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwNDTRequestDataSet"
        Me.tableaNDTRequest = New aNDTRequestDataTable()
        ' Makes the table reachable through Tables by its name; adding another table named
        ' aNDTRequest would raise an ArgumentException.
        Me.Tables.Add(Me.tableaNDTRequest)
    End Sub

    <Serializable()> _
    Public Class aNDTRequestDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aNDTRequest"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count includes loaded rows marked Deleted: delete one of four loaded rows
                ' and this stays 4 until AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aNDTRequestRow
            Get
                ' Every row of this table is built by NewRowFromBuilder, so this cast succeeds;
                ' Item(0) throws when the table is empty.
                Return CType(Me.Rows(index), aNDTRequestRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates in Rows order and includes Deleted rows, whose current values throw when
            ' read.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaNDTRequestRow() As aNDTRequestRow
            ' The row is detached, with all twenty-one columns DBNull, until values are set and
            ' AddaNDTRequestRow adds it.
            Return CType(Me.NewRow, aNDTRequestRow)
        End Function

        Public Sub AddaNDTRequestRow(ByVal row As aNDTRequestRow)
            ' Only a row made by this table and not yet added is accepted; otherwise an
            ' ArgumentException is raised.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aNDTRequestRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Lets the base table build typed row arrays, such as Select results.
            Return GetType(aNDTRequestRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("NDTRequestID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("NDTRequestWeldNo", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestSpoolNo", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestDrawing", GetType(System.String)))
            ' OD and WT are Decimal, so values like 0.375 are held exactly.
            Me.Columns.Add(New DataColumn("NDTRequestOD", GetType(System.Decimal)))
            Me.Columns.Add(New DataColumn("NDTRequestWT", GetType(System.Decimal)))
            Me.Columns.Add(New DataColumn("NDTRequestMaterial", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestWPS", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestWelderCode", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestWeldPass", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestNDTType", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestComment", GetType(System.String)))
            ' IsComplete and IsCancelled are independent columns; nothing here stops a row from
            ' having both True, or either one DBNull.
            Me.Columns.Add(New DataColumn("NDTRequestIsComplete", GetType(System.Boolean)))
            Me.Columns.Add(New DataColumn("NDTRequestIsCancelled", GetType(System.Boolean)))
            ' NDTRequestJobID and WeldID are plain Int64 columns, with no relation defined in this
            ' set.
            Me.Columns.Add(New DataColumn("NDTRequestJobID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("WeldID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("NDTRequestVisual", GetType(System.Decimal)))
            Me.Columns.Add(New DataColumn("NDTRequestLocation", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestProductionTest", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestCode", GetType(System.String)))
            Me.Columns.Add(New DataColumn("NDTRequestType", GetType(System.String)))
        End Sub

    End Class

    Public Class aNDTRequestRow
        Inherits DataRow
        Private tableaNDTRequest As aNDTRequestDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Cast once when the row is built, so the field refers to the owning
            ' aNDTRequestDataTable.
            Me.tableaNDTRequest = CType(Me.Table, aNDTRequestDataTable)
        End Sub

    End Class

End Class
