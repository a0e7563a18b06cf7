''' <summary>
''' Where the adapters and readers connect, and how readers opened outside a transaction behave.
''' The library registers the SqlClient provider factory that GetFillParameters asks for, so a
''' caller needs only to set the connection string.
''' </summary>
Public Class Configuration

    Public Shared Property ConnectionString As String

    Public Shared Property ReaderCommandBehavior As CommandBehavior = CommandBehavior.Default

    Shared Sub New()
        System.Data.Common.DbProviderFactories.RegisterFactory("System.Data.SqlClient", System.Data.SqlClient.SqlClientFactory.Instance)
    End Sub

End Class
