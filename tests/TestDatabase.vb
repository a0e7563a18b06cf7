Imports System.IO
Imports Microsoft.Data.Sqlite

' Every test shares Configuration.ConnectionString, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' A new database file made from the library's schema, and the shortcuts that tests use on it.
Friend Module TestDatabase

    ' Points Configuration at a new, empty database with every table of the schema.
    Friend Sub Create()
        Dim file As String = Path.Combine(Path.GetTempPath(), "ralrolix-" & Guid.NewGuid().ToString("N") & ".db")
        RalroLix.Configuration.ConnectionString = "Data Source=" & file & ";Pooling=False"
        Execute(IO.File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql")))
    End Sub

    ' Runs SQL straight on the database, for rows a test needs that no adapter here writes.
    Friend Function Execute(sql As String) As Object
        Using connection As New SqliteConnection(RalroLix.Configuration.ConnectionString)
            connection.Open()
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = sql
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    ' The values of one column, row by row, from a reader that the test then closes.
    Friend Function ReadColumn(reader As IDataReader, name As String) As List(Of String)
        Dim values As New List(Of String)
        While reader.Read()
            values.Add(Convert.ToString(reader(name)))
        End While
        reader.Close()
        Return values
    End Function

    ' The values of one column of a filled table, row by row.
    Friend Function Column(table As DataTable, name As String) As List(Of String)
        Return table.Rows.Cast(Of DataRow)().Select(Function(row) Convert.ToString(row(name))).ToList()
    End Function

End Module
