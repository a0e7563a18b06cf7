Imports System.IO
Imports Microsoft.Data.Sqlite
Imports RalroLix

' The library's caller: makes a new database from the schema, saves two process records through
' the adapter and prints them back through Fill and through the reader.
Module Program

    Sub Main()
        ' A fixed file in the temp folder; deleting any earlier copy means every run starts from
        ' an empty database before the schema script runs.
        Dim file As String = Path.Combine(Path.GetTempPath(), "ralrolix-example.db")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        ' Setting this shared property first runs Configuration's Shared Sub New, which registers
        ' the SqlClient factory.
        Configuration.ConnectionString = "Data Source=" & file
        ' This connection only runs the schema and is disposed before the adapter is used.
        Using connection As New SqliteConnection(Configuration.ConnectionString)
            connection.Open()
            Using command As SqliteCommand = connection.CreateCommand()
                ' Schema.sql must sit beside the program's assembly; the whole script goes in one
                ' command.
                command.CommandText = IO.File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql"))
                command.ExecuteNonQuery()
            End Using
        End Using

        Dim adapter As New aProcessesDataAdapter()
        Dim saved As New aProcessesDataSet()
        saved.aProcesses.AddaProcessesRow("Cutting", True)
        saved.aProcesses.AddaProcessesRow("Welding", False)
        adapter.Update(saved)

        ' A second, empty set, so what prints comes back from the database rather than from saved.
        Dim loaded As New aProcessesDataSet()
        adapter.Fill(loaded)
        For Each row As aProcessesDataSet.aProcessesRow In loaded.aProcesses
            Console.WriteLine("Fill:   {0} {1} {2}", row.ProcessID, row.ProcessDescription, row.ProcessIsActive)
        Next

        Dim reader As New aProcessesDataReader()
        Using records As IDataReader = reader.Open()
            While records.Read()
                Console.WriteLine("Reader: {0} {1} {2}", records("ProcessID"), records("ProcessDescription"), records("ProcessIsActive"))
            End While
        End Using
        ' Called after the Using block has already disposed the records that Open returned.
        reader.Close()
    End Sub

End Module
