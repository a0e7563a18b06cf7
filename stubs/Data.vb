' Stand-in for the data-access runtime's data layer. It runs the
' adapters' SQL Server statements on SQLite through Microsoft.Data.Sqlite: the database is the
' one the connection string names, and SqlServer2005Handler rewrites what SQLite doesn't take.
Imports System.Data.Common
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Namespace Deklarit.Data

    Public Class DataStore
        Implements IDisposable

        Private ReadOnly m_Handler As SqlServer2005Handler
        Private ReadOnly m_ConnectionString As String
        Private ReadOnly m_Db As New DbValues()
        Private m_Connection As ReadWriteConnection

        Public Sub New(handler As SqlServer2005Handler, providerName As String, connectionString As String, transactionSlotName As String)
            m_Handler = handler
            m_ConnectionString = connectionString
        End Sub

        Public ReadOnly Property Db As DbValues
            Get
                Return m_Db
            End Get
        End Property

        ' Opens the store's connection on first use. Given a caller's transaction, the connection
        ' is that transaction's, and committing or rolling it back is left to the caller.
        Public Function GetReadWriteConnection(transaction As IDbTransaction) As ReadWriteConnection
            If m_Connection Is Nothing Then
                m_Connection = New ReadWriteConnection(m_Handler, m_ConnectionString, transaction)
            End If
            Return m_Connection
        End Function

        Public Function GetDbParameter(name As String, type As DbType) As IDbDataParameter
            Return New SqliteParameter() With {.ParameterName = name, .DbType = type}
        End Function

        Public Function GetDbParameter(name As String, type As DbType, size As Integer) As IDbDataParameter
            Return New SqliteParameter() With {.ParameterName = name, .DbType = type, .Size = size}
        End Function

        ' Closes the connection; the store opens a new one when it is asked again.
        Public Sub Dispose() Implements IDisposable.Dispose
            If m_Connection IsNot Nothing Then
                m_Connection.Close()
                m_Connection = Nothing
            End If
        End Sub

    End Class

    ' Reads a column of the current row; a NULL gives the type's empty value, and the forms with
    ' isNull also report it.
    Public Class DbValues

        Public Function GetString(reader As IDataReader, index As Integer) As String
            Return GetString(reader, index, False)
        End Function

        Public Function GetString(reader As IDataReader, index As Integer, ByRef isNull As Boolean) As String
            isNull = reader.IsDBNull(index)
            Return If(isNull, "", reader.GetString(index))
        End Function

        Public Function GetInt32(reader As IDataReader, index As Integer) As Integer
            Return GetInt32(reader, index, False)
        End Function

        Public Function GetInt32(reader As IDataReader, index As Integer, ByRef isNull As Boolean) As Integer
            isNull = reader.IsDBNull(index)
            Return If(isNull, 0, reader.GetInt32(index))
        End Function

        Public Function GetInt64(reader As IDataReader, index As Integer) As Long
            Return GetInt64(reader, index, False)
        End Function

        Public Function GetInt64(reader As IDataReader, index As Integer, ByRef isNull As Boolean) As Long
            isNull = reader.IsDBNull(index)
            Return If(isNull, 0L, reader.GetInt64(index))
        End Function

        Public Function GetDecimal(reader As IDataReader, index As Integer) As Decimal
            Return GetDecimal(reader, index, False)
        End Function

        Public Function GetDecimal(reader As IDataReader, index As Integer, ByRef isNull As Boolean) As Decimal
            isNull = reader.IsDBNull(index)
            Return If(isNull, 0D, reader.GetDecimal(index))
        End Function

        Public Function GetBoolean(reader As IDataReader, index As Integer) As Boolean
            Return GetBoolean(reader, index, False)
        End Function

        Public Function GetBoolean(reader As IDataReader, index As Integer, ByRef isNull As Boolean) As Boolean
            isNull = reader.IsDBNull(index)
            Return If(isNull, False, reader.GetBoolean(index))
        End Function

        Public Function GetDateTime(reader As IDataReader, index As Integer) As Date
            Return GetDateTime(reader, index, False)
        End Function

        Public Function GetDateTime(reader As IDataReader, index As Integer, ByRef isNull As Boolean) As Date
            isNull = reader.IsDBNull(index)
            Return If(isNull, Date.MinValue, reader.GetDateTime(index))
        End Function

    End Class

    Public Class ReadWriteConnection

        Private ReadOnly m_Handler As SqlServer2005Handler
        Private ReadOnly m_Connection As SqliteConnection
        Private ReadOnly m_Owned As Boolean
        Private m_Transaction As SqliteTransaction
        Private m_Busy As Boolean

        Private Shared ReadOnly UpdLock As New Regex("WITH\s*\(\s*UPDLOCK\s*\)", RegexOptions.IgnoreCase)

        Friend Sub New(handler As SqlServer2005Handler, connectionString As String, transaction As IDbTransaction)
            m_Handler = handler
            If transaction IsNot Nothing Then
                m_Transaction = CType(transaction, SqliteTransaction)
                m_Connection = m_Transaction.Connection
            Else
                m_Owned = True
                m_Connection = New SqliteConnection(connectionString)
                m_Connection.Open()
                Using pragma As SqliteCommand = m_Connection.CreateCommand()
                    pragma.CommandText = "PRAGMA foreign_keys = ON"
                    pragma.ExecuteNonQuery()
                End Using
            End If
        End Sub

        Public Function GetCommand(sql As String, Optional reuse As Boolean = False) As ReadWriteCommand
            Dim command As SqliteCommand = m_Connection.CreateCommand()
            command.CommandText = m_Handler.Rewrite(sql)
            command.Transaction = m_Transaction
            Return New ReadWriteCommand(command, m_Busy AndAlso UpdLock.IsMatch(sql))
        End Function

        ' While another connection writes the database, SQLite's immediate transaction can't start.
        ' The transaction then starts deferred: reads run, the UPDLOCK reads report Locked, and a
        ' write fails unless the other connection has ended by then.
        Public Sub BeginTransaction()
            Const SQLITE_BUSY As Integer = 5
            If m_Owned AndAlso m_Transaction Is Nothing Then
                Try
                    m_Transaction = m_Connection.BeginTransaction()
                Catch ex As SqliteException When ex.SqliteErrorCode = SQLITE_BUSY
                    m_Transaction = m_Connection.BeginTransaction(deferred:=True)
                    m_Busy = True
                End Try
            End If
        End Sub

        Public Sub Commit()
            If m_Owned AndAlso m_Transaction IsNot Nothing Then
                m_Transaction.Commit()
                EndTransaction()
            End If
        End Sub

        Public Sub Rollback()
            If m_Owned AndAlso m_Transaction IsNot Nothing Then
                m_Transaction.Rollback()
                EndTransaction()
            End If
        End Sub

        ' Closes the connection this store opened; a caller's connection stays open.
        Public Sub Close()
            If m_Owned Then
                EndTransaction()
                m_Connection.Close()
            End If
        End Sub

        Private Sub EndTransaction()
            If m_Transaction IsNot Nothing Then m_Transaction.Dispose()
            m_Transaction = Nothing
            m_Busy = False
        End Sub

    End Class

    ' A command on a ReadWriteConnection. With an ErrorMask set, a foreign-key or duplicate-key
    ' failure is reported through ForeignKeyError or DupKey instead of an exception. An UPDLOCK
    ' read on a connection that found the database busy reports Locked instead of running.
    Public Class Command

        Private ReadOnly m_Command As SqliteCommand
        Private ReadOnly m_LockRefused As Boolean
        Private m_ForeignKeyError As Boolean
        Private m_DupKey As Boolean
        Private m_Locked As Boolean

        Friend Sub New(command As SqliteCommand, lockRefused As Boolean)
            m_Command = command
            m_LockRefused = lockRefused
        End Sub

        Public Property ErrorMask As ErrorMask

        Public Property HasMoreRows As Boolean

        Public ReadOnly Property IDbCommand As IDbCommand
            Get
                Return m_Command
            End Get
        End Property

        Public ReadOnly Property ForeignKeyError As Boolean
            Get
                Return m_ForeignKeyError
            End Get
        End Property

        Public ReadOnly Property DupKey As Boolean
            Get
                Return m_DupKey
            End Get
        End Property

        Public ReadOnly Property Locked As Boolean
            Get
                Return m_Locked
            End Get
        End Property

        Public Sub SetParameter(index As Integer, value As Object)
            m_Command.Parameters(index).Value = If(value, DBNull.Value)
        End Sub

        ' A date keeps its date part; an empty date (Date.MinValue) is stored as NULL.
        Public Sub SetParameterDateObject(index As Integer, value As Object)
            SetParameterDateTimeObject(index, Deklarit.Utils.DateTimeUtil.ResetTimeObject(value))
        End Sub

        Public Sub SetParameterDateTimeObject(index As Integer, value As Object)
            If TypeOf value Is Date AndAlso CDate(value) = Date.MinValue Then value = DBNull.Value
            SetParameter(index, value)
        End Sub

        ' Runs the statement and leaves the reader on its first row; HasMoreRows tells whether
        ' there is one.
        Public Function FetchData() As IDataReader
            ClearFlags()
            If m_LockRefused Then
                m_Locked = True
                HasMoreRows = False
                Return New DataTable().CreateDataReader()
            End If
            Try
                Dim reader As SqliteDataReader = m_Command.ExecuteReader()
                HasMoreRows = reader.Read()
                Return reader
            Catch ex As SqliteException
                If Not Masked(ex) Then Throw
                HasMoreRows = False
                Return New DataTable().CreateDataReader()
            End Try
        End Function

        ' Runs the statement and gives the number of rows it changed.
        Public Function ExecuteStmt() As Integer
            ClearFlags()
            Try
                Return m_Command.ExecuteNonQuery()
            Catch ex As SqliteException
                If Not Masked(ex) Then Throw
                Return 0
            End Try
        End Function

        Public Function ExecuteReader(behavior As CommandBehavior) As IDataReader
            Return m_Command.ExecuteReader(behavior)
        End Function

        Private Sub ClearFlags()
            m_ForeignKeyError = False
            m_DupKey = False
            m_Locked = False
        End Sub

        Private Function Masked(ex As SqliteException) As Boolean
            Const SQLITE_CONSTRAINT_FOREIGNKEY As Integer = 787, SQLITE_CONSTRAINT_PRIMARYKEY As Integer = 1555, SQLITE_CONSTRAINT_UNIQUE As Integer = 2067
            Select Case ex.SqliteExtendedErrorCode
                Case SQLITE_CONSTRAINT_FOREIGNKEY
                    m_ForeignKeyError = True
                Case SQLITE_CONSTRAINT_PRIMARYKEY, SQLITE_CONSTRAINT_UNIQUE
                    m_DupKey = True
                Case Else
                    Return False
            End Select
            Return ErrorMask <> 0
        End Function

    End Class

    Public Class ReadWriteCommand
        Inherits Command

        Friend Sub New(command As SqliteCommand, lockRefused As Boolean)
            MyBase.New(command, lockRefused)
        End Sub

    End Class

    ' Rewrites SQL Server syntax that SQLite doesn't take: SELECT TOP n becomes a LIMIT at the
    ' end of that select, the WITH (NOLOCK) and WITH (UPDLOCK) hints go, SCOPE_IDENTITY() becomes
    ' last_insert_rowid(), and + next to a string literal becomes ||.
    Public Class SqlServer2005Handler

        Private Shared ReadOnly Hints As New Regex("\s+WITH\s*\(\s*(NOLOCK|UPDLOCK)\s*\)", RegexOptions.IgnoreCase)
        Private Shared ReadOnly Identity As New Regex("SCOPE_IDENTITY\s*\(\s*\)", RegexOptions.IgnoreCase)
        Private Shared ReadOnly LiteralPlus As New Regex("('(?:[^']|'')*')\s*\+")
        Private Shared ReadOnly PlusLiteral As New Regex("\+\s*('(?:[^']|'')*')")
        Private Shared ReadOnly TopClause As New Regex("\GSELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?\s", RegexOptions.IgnoreCase)

        Public Function Rewrite(sql As String) As String
            Dim text As String = Hints.Replace(sql, " ")
            text = Identity.Replace(text, "last_insert_rowid()")
            text = LiteralPlus.Replace(text, "$1 ||")
            text = PlusLiteral.Replace(text, "|| $1")
            Return MoveTopToLimit(text)
        End Function

        Private Shared Function MoveTopToLimit(text As String) As String
            Dim result As New StringBuilder()
            Dim limits As New Stack(Of KeyValuePair(Of Integer, String))
            Dim depth As Integer = 0
            Dim i As Integer = 0
            While i < text.Length
                Dim c As Char = text(i)
                Dim top As Match = If(Char.IsLetter(c) AndAlso (i = 0 OrElse Not Char.IsLetterOrDigit(text(i - 1))), TopClause.Match(text, i), Match.Empty)
                If top.Success Then
                    result.Append("SELECT ").Append(top.Groups(1).Value)
                    limits.Push(New KeyValuePair(Of Integer, String)(depth, top.Groups(2).Value))
                    i += top.Length
                    Continue While
                End If
                If c = "'"c Then
                    Dim close As Integer = text.IndexOf("'"c, i + 1)
                    While close >= 0 AndAlso close + 1 < text.Length AndAlso text(close + 1) = "'"c
                        close = text.IndexOf("'"c, close + 2)
                    End While
                    If close < 0 Then close = text.Length - 1
                    result.Append(text, i, close - i + 1)
                    i = close + 1
                    Continue While
                End If
                If c = ")"c OrElse c = ";"c Then
                    While limits.Count > 0 AndAlso limits.Peek().Key = depth
                        result.Append(" LIMIT ").Append(limits.Pop().Value).Append(" "c)
                    End While
                End If
                If c = "("c Then depth += 1
                If c = ")"c Then depth -= 1
                result.Append(c)
                i += 1
            End While
            While limits.Count > 0
                result.Append(" LIMIT ").Append(limits.Pop().Value)
            End While
            Return result.ToString()
        End Function

    End Class

    Public NotInheritable Class Helpers

        Public Shared Function IsRowChanged(row As DataRow) As Boolean
            Return row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified OrElse row.RowState = DataRowState.Deleted
        End Function

    End Class

    Public NotInheritable Class QueryHelper

        ' A caller's filter as a condition that the adapter's own condition follows.
        Public Shared Function AddFilterString(condition As String) As String
            If String.IsNullOrWhiteSpace(condition) Then Return ""
            Return "(" & condition & ") AND "
        End Function

    End Class

End Namespace
