Imports RalroLix

Public Class ProcessesTests

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so TestDatabase.Create runs once
    ''' before every test here, ahead of any save.
    ''' </summary>
    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Adds one row per description and writes them all in one Update. The tests then read each
    ''' row's key from the returned set, so they rely on Update putting the saved keys into those
    ''' rows.
    ''' </summary>
    Private Shared Function Save(ParamArray descriptions As String()) As aProcessesDataSet
        Dim data As New aProcessesDataSet()
        For Each description As String In descriptions
            data.aProcesses.AddaProcessesRow(description, True)
        Next
        Call New aProcessesDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aProcessesDataSet = Save("Cutting", "Welding", "Painting")
        ' Index 1 is "Welding", the row that the keyed fill, the offset-1 page and the keyed
        ' reader below must all find.
        Dim id As Long = saved.aProcesses(1).ProcessID
        Dim adapter As New aProcessesDataAdapter()

        Dim all As New aProcessesDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aProcesses.Count)
        Dim one As New aProcessesDataSet()
        ' The keyed fill reports a found row by returning True. Fill with a key that is not saved
        ' throws instead, as the next test shows.
        Assert.True(adapter.FillByProcessID(one, id))
        Assert.Equal("Welding", one.aProcesses(0).ProcessDescription)
        Dim page As New aProcessesDataSet()
        ' With three rows, skipping one and taking at most one leaves only the second, "Welding".
        adapter.FillPage(page, 1, 1)
        Assert.Equal("Welding", page.aProcesses(0).ProcessDescription)
        Assert.Equal(3, adapter.GetRecordCount())
        Dim plain As New DataSet()
        ' An untyped DataSet works too; its rows land in a table named "aProcesses".
        adapter.Fill(plain)
        Assert.Equal(3, plain.Tables("aProcesses").Rows.Count)

        ' Once the first fill parameter holds a key, the parameterless Fill on this adapter loads
        ' that row, where the same call above loaded every row.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aProcessesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aProcesses(0).ProcessID)

        all.aProcesses(0).ProcessDescription = "Sawing"
        ' Cutting is renamed and Painting deleted by one Update, so the table then reads Sawing,
        ' Welding.
        all.aProcesses(2).Delete()
        Call New aProcessesDataAdapter().Update(all)
        Dim reader As New aProcessesDataReader()
        Assert.Equal({"Sawing", "Welding"}, TestDatabase.ReadColumn(reader.Open(), "ProcessDescription"))
        reader.Close()
        reader = New aProcessesDataReader()
        Assert.Equal({"Welding"}, TestDatabase.ReadColumn(reader.OpenByProcessID(id), "ProcessDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aProcessesDataAdapter.aProcessesNotFoundException)(Sub() Call New aProcessesDataAdapter().Fill(New aProcessesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Cutting")
        Dim mine As New aProcessesDataSet(), theirs As New aProcessesDataSet()
        Call New aProcessesDataAdapter().Fill(mine)
        Call New aProcessesDataAdapter().Fill(theirs)
        theirs.aProcesses(0).ProcessDescription = "Sawing"
        Call New aProcessesDataAdapter().Update(theirs)

        mine.aProcesses(0).ProcessDescription = "Grinding"
        Assert.Throws(Of aProcessesDataAdapter.aProcessesDataChangedException)(Sub() Call New aProcessesDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub UpdateWhileAnotherConnectionWritesThrowsDataLockedAndWritesNothing()
        Save("Cutting", "Welding")
        ' Default Timeout is the Microsoft.Data.Sqlite limit, in seconds, on how long a command
        ' waits while the database is busy, so the blocked updates below fail after about a
        ' second.
        RalroLix.Configuration.ConnectionString &= ";Default Timeout=1"
        Dim data As New aProcessesDataSet(), added As New aProcessesDataSet()
        Call New aProcessesDataAdapter().Fill(data)
        data.aProcesses(0).ProcessDescription = "Sawing"
        data.aProcesses(1).Delete()
        added.aProcesses.AddaProcessesRow("Painting", True)

        Using other As New Microsoft.Data.Sqlite.SqliteConnection(RalroLix.Configuration.ConnectionString)
            other.Open()
            ' While this other connection holds its transaction open, the rename-and-delete update
            ' must fail with the locked exception, and the insert from the other set must fail as
            ' well.
            Using other.BeginTransaction()
                Assert.Throws(Of aProcessesDataAdapter.aProcessesDataLockedException)(Sub() Call New aProcessesDataAdapter().Update(data))
                Assert.ThrowsAny(Of Exception)(Sub() Call New aProcessesDataAdapter().Update(added))
            End Using
        End Using
        ' The failed update leaves its changes pending in the set and none of them in the
        ' database, neither the rename nor the delete. The same set then succeeds once the lock is
        ' gone.
        Assert.True(data.HasChanges())
        Dim reader As New aProcessesDataReader()
        Assert.Equal({"Cutting", "Welding"}, TestDatabase.ReadColumn(reader.Open(), "ProcessDescription"))
        reader.Close()

        Call New aProcessesDataAdapter().Update(data)
        reader = New aProcessesDataReader()
        Assert.Equal({"Sawing"}, TestDatabase.ReadColumn(reader.Open(), "ProcessDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save("Pipe cutting", "Welding", "Plate cutting", "Cutting edges")
        Dim adapter As New avwProcessesDataAdapter()
        ' False sorts the description descending, which puts "Plate cutting" before "Pipe cutting"
        ' and "Cutting edges" last.
        adapter.Order.Add(New avwProcessesDataAdapter.OrderAttribute(avwProcessesDataAdapter.Attribute.ProcessDescription, False))

        Dim found As New avwProcessesDataSet()
        ' The filter matches anywhere in the description and ignores case, so "Cutting edges" is
        ' found and "Welding" is not. An empty filter matches all four.
        adapter.Fill(found, "cutting")
        Assert.Equal({"Plate cutting", "Pipe cutting", "Cutting edges"}, TestDatabase.Column(found.aProcesses, "ProcessDescription"))
        Dim page As New avwProcessesDataSet()
        adapter.FillPage(page, "cutting", 1, 5)
        Assert.Equal({"Pipe cutting", "Cutting edges"}, TestDatabase.Column(page.aProcesses, "ProcessDescription"))
        Assert.Equal(3, adapter.GetRecordCount("cutting"))
        Dim everything As New avwProcessesDataSet()
        adapter.Fill(everything, "")
        Assert.Equal(4, everything.aProcesses.Count)

        Dim reader As New avwProcessesDataReader()
        ' The reader has no order list and returns the matches in save order.
        Assert.Equal({"Pipe cutting", "Plate cutting", "Cutting edges"}, TestDatabase.ReadColumn(reader.Open("cutting"), "ProcessDescription"))
        reader.Close()
    End Sub

End Class
