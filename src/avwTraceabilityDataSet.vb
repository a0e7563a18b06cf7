Option Strict Off
Option Explicit On

'''<summary>
'''Read-only result of avwTraceabilityDataAdapter: traceability rows of a job. No key; every column
'''may be DBNull.
'''</summary>
<Serializable()> _
Public Class avwTraceabilityDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned only in InitClass and never replaced afterwards.
    ''' </summary>
    Private tableaTraceability As aTraceabilityDataTable

    Public ReadOnly Property aTraceability() As aTraceabilityDataTable
        Get
            Return Me.tableaTraceability
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the table set-up, as in the table's own constructor.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwTraceabilityDataSet"
        ' The table is created with all 20 columns before it joins Tables.
        Me.tableaTraceability = New aTraceabilityDataTable()
        Me.Tables.Add(Me.tableaTraceability)
    End Sub

    <Serializable()> _
    Public Class aTraceabilityDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aTraceability"
            ' Columns are added in InitClass between BeginInit and EndInit, so the table is in its
            ' initializing state while they are added.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Count equals Rows.Count, so it is 0 before the adapter fills the table.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aTraceabilityRow
            Get
                ' The cast relies on NewRowFromBuilder creating every row; an index at or past
                ' Count throws from Rows.
                Return CType(Me.Rows(index), aTraceabilityRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaTraceabilityRow() As aTraceabilityRow
            ' All 20 fields of the new row start as DBNull, and the row stays detached until
            ' AddaTraceabilityRow.
            Return CType(Me.NewRow(), aTraceabilityRow)
        End Function

        Public Sub AddaTraceabilityRow(ByVal row As aTraceabilityRow)
            ' Rows.Add marks the row Added and throws if it is Nothing or already owned by a
            ' table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' DataTable.NewRow and Fill both create rows through this override.
            Return New aTraceabilityRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aTraceabilityRow)
        End Function

        Private Sub InitClass()
            ' An empty expression means no column is computed. MappingType.Element writes each
            ' field as a child element of the row in XML.
            Me.Columns.Add(New DataColumn("TraceabilityWeldNumber", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityWelderID1", GetType(String), "", System.Data.MappingType.Element))
            ' Date and Long are the Visual Basic names of System.DateTime and System.Int64, so
            ' these columns hold the same types as DateTime and Int64 columns elsewhere.
            Me.Columns.Add(New DataColumn("TraceabilityWeldDate", GetType(Date), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityProcedure", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityBatch1", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityHeatCert", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityPart", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityHeatNo", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityPartUniqID", GetType(String), "", System.Data.MappingType.Element))
            ' This and the following result columns are strings, so their values are compared and
            ' sorted as text.
            Me.Columns.Add(New DataColumn("TraceabilityIsVisual", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityPass1", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityRT", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityMP", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityUT", GetType(String), "", System.Data.MappingType.Element))
            ' ItemArray follows adding order, so TraceabilityNDTReportNo sits at index 14 of the
            ' 20.
            Me.Columns.Add(New DataColumn("TraceabilityNDTReportNo", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityNDTResult", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilityDrawing", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("TraceabilitySpoolNumber", GetType(String), "", System.Data.MappingType.Element))
            ' JobID is index 18 of ItemArray. Select("JobID = 42") returns the rows of job 42 and
            ' skips rows where JobID is DBNull.
            Me.Columns.Add(New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element))
            ' TraceabilityID, added last, is index 19.
            Me.Columns.Add(New DataColumn("TraceabilityID", GetType(Long), "", System.Data.MappingType.Element))
        End Sub

    End Class

    Public Class aTraceabilityRow
        Inherits DataRow

        ''' <summary>
        ''' Holds the typed table whose builder created this row.
        ''' </summary>
        Private tableaTraceability As aTraceabilityDataTable

        ''' <summary>
        ''' Friend limits construction to this assembly; the table supplies the builder through
        ''' NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaTraceability = CType(Me.Table, aTraceabilityDataTable)
        End Sub

    End Class

End Class
