Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aWelds component: the one table aWelds, keyed by WeldID.
'''</summary>
<Serializable()> _
Public Class aWeldsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Builds an in-memory schema for weld records. The DataSet constructor creates one
    ''' aWeldsDataTable, and that table's constructor defines 34 columns, with WeldID as an
    ''' auto-numbered primary key. NewRowFromBuilder makes every row the table creates an aWeldsRow,
    ''' so the typed indexer, NewaWeldsRow and the row's properties can cast without checking. Only
    ''' WeldID, SpoolID and WeldTypeID have column fields and typed accessors; every other column is
    ''' reached by name through the DataRow indexer. Callers get a row from NewaWeldsRow, fill it,
    ''' then pass it to AddaWeldsRow.
    ''' </summary>
    Private tableaWelds As aWeldsDataTable

    Public ReadOnly Property aWelds() As aWeldsDataTable
        Get
            Return Me.tableaWelds
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aWeldsDataSet"
        Me.Namespace = "http://www.tempuri.org/aWelds"
        Me.tableaWelds = New aWeldsDataTable()
        Me.Tables.Add(Me.tableaWelds)
    End Sub

    <Serializable()> Public Class aWeldsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnWeldID As DataColumn
        Private columnSpoolID As DataColumn
        Private columnWeldTypeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aWelds"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Browsable(False) hides Count from designer property grids. The value counts every row in
        ''' Rows, including rows marked Deleted that AcceptChanges has not yet removed.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aWeldsRow
            Get
                ' Rows(index) raises IndexOutOfRangeException when index is negative or not below
                ' Count. The cast holds because NewRowFromBuilder makes each row an aWeldsRow.
                Return CType(Me.Rows(index), aWeldsRow)
            End Get
        End Property

        Public ReadOnly Property WeldIDColumn() As DataColumn
            Get
                Return Me.columnWeldID
            End Get
        End Property

        Public ReadOnly Property SpoolIDColumn() As DataColumn
            Get
                Return Me.columnSpoolID
            End Get
        End Property

        Public ReadOnly Property WeldTypeIDColumn() As DataColumn
            Get
                Return Me.columnWeldTypeID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields the rows in collection order, deleted rows included. Reading a field of a
            ' Deleted row raises DeletedRowInaccessibleException, so For Each callers check
            ' RowState first.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaWeldsRow() As aWeldsRow
            ' NewRow applies the column schema and calls NewRowFromBuilder, so the cast succeeds.
            ' The row stays detached and out of Rows until AddaWeldsRow.
            Return CType(Me.NewRow(), aWeldsRow)
        End Function

        Public Sub AddaWeldsRow(ByVal row As aWeldsRow)
            ' Rows.Add enforces the unique primary key. A WeldID already present raises
            ' ConstraintException, and a row already in a table raises ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWeldsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWeldsRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves WeldID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnWeldID = New DataColumn("WeldID", GetType(Long))
            ' With AllowDBNull False, Rows.Add raises NoNullAllowedException if WeldID has been
            ' set to DBNull.
            Me.columnWeldID.AllowDBNull = False
            Me.columnWeldID.Unique = True
            Me.columnWeldID.AutoIncrement = True
            ' Seed -1 with step -1 gives the first three rows made by NewRow the WeldIDs -1, -2
            ' and -3.
            Me.columnWeldID.AutoIncrementSeed = -1
            Me.columnWeldID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnWeldID)
            ' Columns added by name have no field or typed property, so they are read as
            ' row("WeldNumber") and so on. They all accept DBNull.
            Me.Columns.Add("WeldNumber", GetType(String))
            Me.Columns.Add("WeldDate", GetType(Date))
            Me.Columns.Add("WeldNote", GetType(String))
            Me.Columns.Add("WeldStatus", GetType(Long))
            Me.Columns.Add("WeldHasHistory", GetType(Boolean))
            Me.Columns.Add("WeldIsActive", GetType(Boolean))
            Me.Columns.Add("WeldCompleteDate", GetType(Date))
            Me.Columns.Add("WeldIsInspected", GetType(Boolean))
            Me.Columns.Add("WeldInspectedDate", GetType(Date))
            Me.Columns.Add("WeldIsNDTRequired", GetType(Boolean))
            Me.Columns.Add("WeldNDTID", GetType(Long))
            Me.Columns.Add("WeldNDTReportLocation", GetType(String))
            Me.Columns.Add("WeldNDTReportName", GetType(String))
            Me.Columns.Add("WeldNDTResultPass", GetType(Boolean))
            Me.Columns.Add("WeldNDTResultDNC", GetType(Boolean))
            Me.Columns.Add("WeldDrawing", GetType(String))
            Me.Columns.Add("WeldProcessID", GetType(Long))
            Me.Columns.Add("WeldProcedureID", GetType(Long))
            Me.Columns.Add("WeldPart1ID", GetType(Long))
            Me.Columns.Add("WeldPart1Description", GetType(String))
            Me.Columns.Add("WeldPart1HeatNumber", GetType(String))
            Me.Columns.Add("WeldPart1HeatCert", GetType(String))
            Me.Columns.Add("WeldPart1Index", GetType(Integer))
            Me.Columns.Add("WeldPart1BatchNumber", GetType(String))
            Me.Columns.Add("WeldPart2ID", GetType(Long))
            Me.Columns.Add("WeldPart2Description", GetType(String))
            Me.Columns.Add("WeldPart2HeatNumber", GetType(String))
            Me.Columns.Add("WeldPart2HeatCert", GetType(String))
            Me.Columns.Add("WeldPart2Index", GetType(Integer))
            Me.Columns.Add("WeldPart2BatchNumber", GetType(String))
            Me.Columns.Add("WeldOrder", GetType(Integer))
            Me.columnSpoolID = New DataColumn("SpoolID", GetType(Long))
            Me.Columns.Add(Me.columnSpoolID)
            Me.columnWeldTypeID = New DataColumn("WeldTypeID", GetType(Long))
            Me.Columns.Add(Me.columnWeldTypeID)
            ' The primary key lets Rows.Find locate a row by WeldID and lets Merge match incoming
            ' rows to existing ones.
            Me.PrimaryKey = New DataColumn() {Me.columnWeldID}
        End Sub
    End Class

    Public Class aWeldsRow
        Inherits DataRow

        Private tableaWelds As aWeldsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaWelds = CType(Me.Table, aWeldsDataTable)
        End Sub

        Public Property WeldID() As Long
            Get
                Return CType(Me(Me.tableaWelds.WeldIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' On an attached row, assigning a WeldID that another row holds raises
                ' ConstraintException because the column is unique.
                Me(Me.tableaWelds.WeldIDColumn) = value
            End Set
        End Property

        Public Property SpoolID() As Long
            Get
                ' SpoolID allows DBNull, and CType on a DBNull field raises InvalidCastException.
                ' Test IsNull(SpoolIDColumn) before reading a row that may hold no value here;
                ' WeldTypeID behaves the same way.
                Return CType(Me(Me.tableaWelds.SpoolIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWelds.SpoolIDColumn) = value
            End Set
        End Property

        Public Property WeldTypeID() As Long
            Get
                Return CType(Me(Me.tableaWelds.WeldTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWelds.WeldTypeIDColumn) = value
            End Set
        End Property
    End Class
End Class
