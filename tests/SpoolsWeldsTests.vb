Imports RalroLix

' Parent and sample rows for the spool, weld and NDT tests, saved through the library's adapters.
Friend Module SpoolsWeldsData

    ''' <summary>
    ''' Inserts one job with the given number and returns its key. The key is read from the row
    ''' after Update, so callers get whatever key Update left in the row, and later spool rows use
    ''' it as their parent key.
    ''' </summary>
    Friend Function SaveJob(number As String) As Long
        Dim data As New aJobsDataSet()
        Dim row As aJobsDataSet.aJobsRow = data.aJobs.NewaJobsRow()
        row("JobNumber") = number
        data.aJobs.AddaJobsRow(row)
        Call New aJobsDataAdapter().Update(data)
        Return row.JobID
    End Function

    ''' <summary>
    ''' Inserts one test description and returns its key, which the spool-test link rows use as
    ''' their TestID.
    ''' </summary>
    Friend Function SaveTest(description As String) As Long
        Dim data As New aTestsDataSet()
        Dim row As aTestsDataSet.aTestsRow = data.aTests.NewaTestsRow()
        row("TestDescription") = description
        data.aTests.AddaTestsRow(row)
        Call New aTestsDataAdapter().Update(data)
        Return row.TestID
    End Function

    ''' <summary>
    ''' Saves one spool per number under a single job, in argument order and with one Update for the
    ''' whole batch. The dataset is returned so callers can read each key by position; for example,
    ''' SaveSpools(j, "S1", "S2") gives S2 as aSpools(1).
    ''' </summary>
    Friend Function SaveSpools(jobID As Long, ParamArray numbers As String()) As aSpoolsDataSet
        Dim data As New aSpoolsDataSet()
        For Each number As String In numbers
            Dim row As aSpoolsDataSet.aSpoolsRow = data.aSpools.NewaSpoolsRow()
            row("SpoolNumber") = number
            ' The drawing is built from the number, so "S-10" gets "DWG-S-10". The query test's
            ' "DWG" drawing argument relies on every saved drawing containing that text.
            row("SpoolDrawing") = "DWG-" & number
            ' A fixed date lets the load test compare the stored value exactly.
            row("SpoolDate") = New Date(2024, 3, 1)
            row.JobID = jobID
            data.aSpools.AddaSpoolsRow(row)
        Next
        Call New aSpoolsDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Gives each spool its own new job. SaveSpool("S1") saves job "J-S1" and returns the key of
    ''' spool S1, so two calls put their spools under two different jobs.
    ''' </summary>
    Friend Function SaveSpool(number As String) As Long
        Return SaveSpools(SaveJob("J-" & number), number).aSpools(0).SpoolID
    End Function

    ''' <summary>
    ''' Saves the descriptions as weld types in argument order and returns the dataset, so
    ''' aWeldTypes(0) holds the first description.
    ''' </summary>
    Friend Function SaveWeldTypes(ParamArray descriptions As String()) As aWeldTypesDataSet
        Dim data As New aWeldTypesDataSet()
        For Each description As String In descriptions
            Dim row As aWeldTypesDataSet.aWeldTypesRow = data.aWeldTypes.NewaWeldTypesRow()
            row("WeldTypeDescription") = description
            data.aWeldTypes.AddaWeldTypesRow(row)
        Next
        Call New aWeldTypesDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Saves welds for one spool and one weld type. Every weld starts active, has a fixed date and
    ''' is numbered by WeldOrder in argument order.
    ''' </summary>
    Friend Function SaveWelds(spoolID As Long, weldTypeID As Long, ParamArray numbers As String()) As aWeldsDataSet
        Dim data As New aWeldsDataSet()
        ' The counter is raised before each row, so numbering starts at 1, not 0. "W1", "W2", "W3"
        ' get orders 1, 2, 3, which the order-based query tests read back.
        Dim order As Integer = 0
        For Each number As String In numbers
            order += 1
            Dim row As aWeldsDataSet.aWeldsRow = data.aWelds.NewaWeldsRow()
            row("WeldNumber") = number
            row("WeldDate") = New Date(2024, 3, 2)
            row("WeldIsActive") = True
            row("WeldOrder") = order
            row.SpoolID = spoolID
            row.WeldTypeID = weldTypeID
            data.aWelds.AddaWeldsRow(row)
        Next
        Call New aWeldsDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Builds the whole parent chain for one weld. SaveWeld("W1") saves job "J-S-W1", spool "S-W1"
    ''' and a new "Butt" weld type, so each call adds another weld type row.
    ''' </summary>
    Friend Function SaveWeld(number As String) As Long
        Return SaveWelds(SaveSpool("S-" & number), SaveWeldTypes("Butt").aWeldTypes(0).WeldTypeID, number).aWelds(0).WeldID
    End Function

End Module

''' <summary>
''' Round-trip and rule tests for the spool table and the spool-to-test link table, each run through
''' its adapter and its reader.
''' </summary>
Public Class SpoolTableTests

    ''' <summary>
    ''' xUnit builds a new instance for every test method, so TestDatabase.Create runs before each
    ''' test. The exact counts asserted below assume each test starts with only the rows it saves
    ''' itself.
    ''' </summary>
    Public Sub New()
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub SpoolsAdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Two jobs give the job-keyed fills, counts and deletes rows to exclude: J1 gets S1 to S3,
        ' and J2 gets S4.
        Dim jobID As Long = SaveJob("J1"), otherJobID As Long = SaveJob("J2")
        Dim saved As aSpoolsDataSet = SaveSpools(jobID, "S1", "S2", "S3")
        SaveSpools(otherJobID, "S4")
        ' The key of S2, the middle row, so a single-key result cannot be mistaken for a plain
        ' first-row result.
        Dim id As Long = saved.aSpools(1).SpoolID
        Dim adapter As New aSpoolsDataAdapter()

        Dim all As New aSpoolsDataSet()
        adapter.Fill(all)
        Assert.Equal({"S1", "S2", "S3", "S4"}, TestDatabase.Column(all.aSpools, "SpoolNumber"))
        Dim one As New aSpoolsDataSet()
        ' Fill with a key loads just that spool, and the date check shows the stored value comes
        ' back unchanged.
        adapter.Fill(one, id)
        Assert.Equal("S2", CStr(one.aSpools(0)("SpoolNumber")))
        Assert.Equal(New Date(2024, 3, 1), CDate(one.aSpools(0)("SpoolDate")))
        Dim byJob As New aSpoolsDataSet()
        adapter.FillByJobID(byJob, jobID)
        Assert.Equal(3, byJob.aSpools.Count)
        Dim page As New aSpoolsDataSet()
        ' Paging takes a zero-based start row and a row count. Starting at row 1 for 2 rows of
        ' S1..S4 yields S2 and S3.
        adapter.FillPage(page, 1, 2)
        Assert.Equal({"S2", "S3"}, TestDatabase.Column(page.aSpools, "SpoolNumber"))
        Dim jobPage As New aSpoolsDataSet()
        ' Paging within a job: J1 has three spools, so starting at row 2 with room for 5 leaves
        ' only S3.
        adapter.FillPageByJobID(jobPage, jobID, 2, 5)
        Assert.Equal({"S3"}, TestDatabase.Column(jobPage.aSpools, "SpoolNumber"))
        Assert.Equal(4, adapter.GetRecordCount())
        Assert.Equal(3, adapter.GetRecordCountByJobID(jobID))
        ' An untyped DataSet also works: Fill creates exactly one table, named aSpools, holding
        ' all four rows.
        Dim plain As New DataSet()
        adapter.Fill(plain)
        Assert.Equal(1, plain.Tables.Count)
        Assert.Equal({"S1", "S2", "S3", "S4"}, TestDatabase.Column(plain.Tables("aSpools"), "SpoolNumber"))

        ' The test expects that writing S2's key into the first returned parameter changes what
        ' the next argument-free Fill returns, so S2 comes first instead of S1.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aSpoolsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aSpools(0).SpoolID)

        ' One Update carries both kinds of change: S1 gets a note and S3 is marked deleted.
        all.aSpools(0)("SpoolNote") = "Checked"
        all.aSpools(2).Delete()
        Call New aSpoolsDataAdapter().Update(all)
        ' The reader checks the stored state apart from the dataset: S3 is gone, and S1, S2 and S4
        ' remain.
        Dim reader As New aSpoolsDataReader()
        Assert.Equal({"S1", "S2", "S4"}, TestDatabase.ReadColumn(reader.Open(), "SpoolNumber"))
        ' Each reader is closed before a new one is made for the next query.
        reader.Close()
        reader = New aSpoolsDataReader()
        ' Row 0 is still S1 after the Update, so its note must read back as "Checked".
        Assert.Equal({"Checked"}, TestDatabase.ReadColumn(reader.OpenBySpoolID(all.aSpools(0).SpoolID), "SpoolNote"))
        reader.Close()
        reader = New aSpoolsDataReader()
        ' S3 was deleted, so only S1 and S2 remain under J1.
        Assert.Equal({"S1", "S2"}, TestDatabase.ReadColumn(reader.OpenByJobID(jobID), "SpoolNumber"))
        reader.Close()
        reader = New aSpoolsDataReader()
        ' Deletes directly and returns the number of rows removed; J2 has just S4.
        Assert.Equal(1, reader.DeleteByJobID(otherJobID))
        reader.Close()
        ' Four spools were saved and S3 and S4 deleted, so two are left.
        Assert.Equal(2, New aSpoolsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub SpoolsFillByUnknownKeyThrowsNotFound()
        ' The table is empty here, so key 99 has no row, and Fill raises the not-found exception
        ' instead of returning an empty dataset.
        Assert.Throws(Of aSpoolsDataAdapter.aSpoolsNotFoundException)(Sub() Call New aSpoolsDataAdapter().Fill(New aSpoolsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SpoolsSaveWithMissingJobThrowsForeignKeyNotFound()
        ' Job 99 does not exist, so the Update inside SaveSpools raises the job foreign-key
        ' exception.
        Assert.Throws(Of aSpoolsDataAdapter.aJobsForeignKeyNotFoundException)(Sub() SaveSpools(99L, "S1"))
    End Sub

    <Fact>
    Public Sub SpoolsUpdateOfRowChangedSinceReadThrowsDataChanged()
        SaveSpools(SaveJob("J1"), "S1")
        Dim mine As New aSpoolsDataSet(), theirs As New aSpoolsDataSet()
        Call New aSpoolsDataAdapter().Fill(mine)
        Call New aSpoolsDataAdapter().Fill(theirs)
        theirs.aSpools(0)("SpoolRevision") = "B"
        Call New aSpoolsDataAdapter().Update(theirs)

        ' Mine still holds the values it read, which no longer match the stored row, so its Update
        ' is rejected with the data-changed exception.
        mine.aSpools(0)("SpoolRevision") = "C"
        Assert.Throws(Of aSpoolsDataAdapter.aSpoolsDataChangedException)(Sub() Call New aSpoolsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub SpoolsDeleteOfSpoolWithWeldsThrowsInvalidDelete()
        ' A spool that still has a weld cannot be deleted; the spools adapter raises the welds
        ' invalid-delete exception on Update.
        Dim spoolID As Long = SaveSpool("S1")
        SaveWelds(spoolID, SaveWeldTypes("Butt").aWeldTypes(0).WeldTypeID, "W1")
        Dim data As New aSpoolsDataSet()
        ' Filling by key makes this spool the only row marked deleted.
        Call New aSpoolsDataAdapter().Fill(data, spoolID)
        data.aSpools(0).Delete()
        Assert.Throws(Of aSpoolsDataAdapter.aWeldsInvalidDeleteException)(Sub() Call New aSpoolsDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub SpoolTestsAdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Two spools and two tests give three links: first spool with X-ray, first spool with
        ' Hydro, and other spool with X-ray. Link rows get no other columns.
        Dim spoolID As Long = SaveSpool("S1"), otherSpoolID As Long = SaveSpool("S2")
        Dim testID As Long = SaveTest("X-ray"), otherTestID As Long = SaveTest("Hydro")
        Dim saved As New aSpoolTestsDataSet()
        For Each pair As Long() In {New Long() {spoolID, testID}, New Long() {spoolID, otherTestID}, New Long() {otherSpoolID, testID}}
            Dim row As aSpoolTestsDataSet.aSpoolTestsRow = saved.aSpoolTests.NewaSpoolTestsRow()
            row.SpoolID = pair(0)
            row.TestID = pair(1)
            saved.aSpoolTests.AddaSpoolTestsRow(row)
        Next
        Call New aSpoolTestsDataAdapter().Update(saved)
        ' id is the second link, first spool with Hydro.
        Dim id As Long = saved.aSpoolTests(1).SpoolTestID
        Dim adapter As New aSpoolTestsDataAdapter()

        Dim all As New aSpoolTestsDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aSpoolTests.Count)
        Dim one As New aSpoolTestsDataSet()
        adapter.Fill(one, id)
        Assert.Equal(otherTestID, one.aSpoolTests(0).TestID)
        Dim bySpool As New aSpoolTestsDataSet()
        adapter.FillBySpoolID(bySpool, spoolID)
        ' The first spool's links come back in save order, X-ray then Hydro.
        Assert.Equal({testID, otherTestID}, bySpool.aSpoolTests.Cast(Of aSpoolTestsDataSet.aSpoolTestsRow)().Select(Function(r) r.TestID))
        Dim byTest As New aSpoolTestsDataSet()
        adapter.FillByTestID(byTest, testID)
        ' X-ray is linked to both spools, first then other.
        Assert.Equal({spoolID, otherSpoolID}, byTest.aSpoolTests.Cast(Of aSpoolTestsDataSet.aSpoolTestsRow)().Select(Function(r) r.SpoolID))
        Dim page As New aSpoolTestsDataSet()
        ' Starting at row 2 of three links leaves only the third, the other spool's link.
        adapter.FillPage(page, 2, 2)
        Assert.Equal(otherSpoolID, page.aSpoolTests(0).SpoolID)
        Dim spoolPage As New aSpoolTestsDataSet()
        ' Row 1 of the first spool's two links is the second link, whose key is id.
        adapter.FillPageBySpoolID(spoolPage, spoolID, 1, 1)
        Assert.Equal(id, spoolPage.aSpoolTests(0).SpoolTestID)
        Dim testPage As New aSpoolTestsDataSet()
        ' Row 0 of X-ray's links is the first link, on the first spool.
        adapter.FillPageByTestID(testPage, testID, 0, 1)
        Assert.Equal(spoolID, testPage.aSpoolTests(0).SpoolID)
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountBySpoolID(spoolID))
        Assert.Equal(2, adapter.GetRecordCountByTestID(testID))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aSpoolTestsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aSpoolTests(0).SpoolTestID)

        ' Moving the first link to Hydro and deleting the third leaves two links, both first spool
        ' with Hydro. The reader therefore sees otherTestID twice, and deleting by X-ray finds
        ' nothing.
        all.aSpoolTests(0).TestID = otherTestID
        all.aSpoolTests(2).Delete()
        Call New aSpoolTestsDataAdapter().Update(all)
        Dim reader As New aSpoolTestsDataReader()
        Assert.Equal({otherTestID.ToString(), otherTestID.ToString()}, TestDatabase.ReadColumn(reader.Open(), "TestID"))
        reader.Close()
        reader = New aSpoolTestsDataReader()
        Assert.Equal({spoolID.ToString()}, TestDatabase.ReadColumn(reader.OpenBySpoolTestID(id), "SpoolID"))
        reader.Close()
        reader = New aSpoolTestsDataReader()
        Assert.Equal(2, TestDatabase.ReadColumn(reader.OpenBySpoolID(spoolID), "SpoolTestID").Count)
        reader.Close()
        reader = New aSpoolTestsDataReader()
        Assert.Equal(2, TestDatabase.ReadColumn(reader.OpenByTestID(otherTestID), "SpoolTestID").Count)
        reader.Close()
        reader = New aSpoolTestsDataReader()
        ' No link to X-ray is left, so the delete reports 0 rows.
        Assert.Equal(0, reader.DeleteByTestID(testID))
        reader.Close()
        reader = New aSpoolTestsDataReader()
        ' Both remaining links belong to the first spool, so this empties the table.
        Assert.Equal(2, reader.DeleteBySpoolID(spoolID))
        reader.Close()
        Assert.Equal(0, New aSpoolTestsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub SpoolTestsFillByUnknownKeyThrowsNotFound()
        ' The link table is empty, so key 99 raises the not-found exception.
        Assert.Throws(Of aSpoolTestsDataAdapter.aSpoolTestsNotFoundException)(Sub() Call New aSpoolTestsDataAdapter().Fill(New aSpoolTestsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SpoolTestsSaveWithMissingSpoolThrowsForeignKeyNotFound()
        ' Built by hand with a missing spool but a real test, so the spool key is the only
        ' reference that can fail.
        Dim data As New aSpoolTestsDataSet()
        Dim row As aSpoolTestsDataSet.aSpoolTestsRow = data.aSpoolTests.NewaSpoolTestsRow()
        row.SpoolID = 99L
        row.TestID = SaveTest("X-ray")
        data.aSpoolTests.AddaSpoolTestsRow(row)
        Assert.Throws(Of aSpoolTestsDataAdapter.aSpoolsForeignKeyNotFoundException)(Sub() Call New aSpoolTestsDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub SpoolTestsUpdateOfRowChangedSinceReadThrowsDataChanged()
        Dim spoolID As Long = SaveSpool("S1")
        Dim saved As New aSpoolTestsDataSet()
        Dim row As aSpoolTestsDataSet.aSpoolTestsRow = saved.aSpoolTests.NewaSpoolTestsRow()
        row.SpoolID = spoolID
        row.TestID = SaveTest("X-ray")
        saved.aSpoolTests.AddaSpoolTestsRow(row)
        Call New aSpoolTestsDataAdapter().Update(saved)
        Dim otherTestID As Long = SaveTest("Hydro")
        Dim mine As New aSpoolTestsDataSet(), theirs As New aSpoolTestsDataSet()
        Call New aSpoolTestsDataAdapter().Fill(mine)
        Call New aSpoolTestsDataAdapter().Fill(theirs)
        theirs.aSpoolTests(0).TestID = otherTestID
        Call New aSpoolTestsDataAdapter().Update(theirs)

        mine.aSpoolTests(0).Delete()
        Assert.Throws(Of aSpoolTestsDataAdapter.aSpoolTestsDataChangedException)(Sub() Call New aSpoolTestsDataAdapter().Update(mine))
    End Sub

End Class

''' <summary>
''' Round-trip and rule tests for weld types and welds.
''' </summary>
Public Class WeldTableTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub WeldTypesAdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aWeldTypesDataSet = SaveWeldTypes("Butt", "Fillet", "Socket")
        ' id is Fillet, the middle type.
        Dim id As Long = saved.aWeldTypes(1).WeldTypeID
        Dim adapter As New aWeldTypesDataAdapter()

        Dim all As New aWeldTypesDataSet()
        adapter.Fill(all)
        Assert.Equal({"Butt", "Fillet", "Socket"}, TestDatabase.Column(all.aWeldTypes, "WeldTypeDescription"))
        Dim one As New aWeldTypesDataSet()
        adapter.Fill(one, id)
        Assert.Equal("Fillet", CStr(one.aWeldTypes(0)("WeldTypeDescription")))
        Dim page As New aWeldTypesDataSet()
        ' Starting at row 2 of three types leaves only Socket, even with room for five.
        adapter.FillPage(page, 2, 5)
        Assert.Equal({"Socket"}, TestDatabase.Column(page.aWeldTypes, "WeldTypeDescription"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aWeldTypesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aWeldTypes(0).WeldTypeID)

        ' Renames Butt and deletes Socket in one Update, then reloads through a new adapter to
        ' read the stored result.
        all.aWeldTypes(0)("WeldTypeDescription") = "Butt joint"
        all.aWeldTypes(2).Delete()
        Call New aWeldTypesDataAdapter().Update(all)
        Dim after As New aWeldTypesDataSet()
        Call New aWeldTypesDataAdapter().Fill(after)
        Assert.Equal({"Butt joint", "Fillet"}, TestDatabase.Column(after.aWeldTypes, "WeldTypeDescription"))
    End Sub

    <Fact>
    Public Sub WeldTypesFillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aWeldTypesDataAdapter.aWeldTypesNotFoundException)(Sub() Call New aWeldTypesDataAdapter().Fill(New aWeldTypesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub WeldTypesUpdateOfRowChangedSinceReadThrowsDataChanged()
        ' One type exists, so row 0 of both copies is the same Butt row.
        SaveWeldTypes("Butt")
        Dim mine As New aWeldTypesDataSet(), theirs As New aWeldTypesDataSet()
        Call New aWeldTypesDataAdapter().Fill(mine)
        Call New aWeldTypesDataAdapter().Fill(theirs)
        theirs.aWeldTypes(0)("WeldTypeDescription") = "Fillet"
        Call New aWeldTypesDataAdapter().Update(theirs)

        mine.aWeldTypes(0)("WeldTypeDescription") = "Socket"
        Assert.Throws(Of aWeldTypesDataAdapter.aWeldTypesDataChangedException)(Sub() Call New aWeldTypesDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub WeldTypesDeleteOfTypeWithWeldsThrowsInvalidDelete()
        ' A weld type still used by a weld cannot be deleted; the type is then marked deleted in
        ' the dataset SaveWeldTypes returned, with no reload.
        Dim types As aWeldTypesDataSet = SaveWeldTypes("Butt")
        SaveWelds(SaveSpool("S1"), types.aWeldTypes(0).WeldTypeID, "W1")
        types.aWeldTypes(0).Delete()
        Assert.Throws(Of aWeldTypesDataAdapter.aWeldsInvalidDeleteException)(Sub() Call New aWeldTypesDataAdapter().Update(types))
    End Sub

    <Fact>
    Public Sub WeldsAdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Two spools and two types: W1 to W3 are Butt welds on the first spool, and W4 is a Fillet
        ' weld on the other spool.
        Dim spoolID As Long = SaveSpool("S1"), otherSpoolID As Long = SaveSpool("S2")
        Dim types As aWeldTypesDataSet = SaveWeldTypes("Butt", "Fillet")
        Dim buttID As Long = types.aWeldTypes(0).WeldTypeID, filletID As Long = types.aWeldTypes(1).WeldTypeID
        Dim saved As aWeldsDataSet = SaveWelds(spoolID, buttID, "W1", "W2", "W3")
        SaveWelds(otherSpoolID, filletID, "W4")
        ' id is W2, whose WeldOrder is 2 because SaveWelds numbers from 1.
        Dim id As Long = saved.aWelds(1).WeldID
        Dim adapter As New aWeldsDataAdapter()

        Dim all As New aWeldsDataSet()
        adapter.Fill(all)
        Assert.Equal({"W1", "W2", "W3", "W4"}, TestDatabase.Column(all.aWelds, "WeldNumber"))
        Dim one As New aWeldsDataSet()
        adapter.Fill(one, id)
        Assert.Equal("W2", CStr(one.aWelds(0)("WeldNumber")))
        Assert.Equal(2, CInt(one.aWelds(0)("WeldOrder")))
        Dim bySpool As New aWeldsDataSet()
        adapter.FillBySpoolID(bySpool, spoolID)
        Assert.Equal({"W1", "W2", "W3"}, TestDatabase.Column(bySpool.aWelds, "WeldNumber"))
        Dim byType As New aWeldsDataSet()
        ' W4 is the only Fillet weld.
        adapter.FillByWeldTypeID(byType, filletID)
        Assert.Equal({"W4"}, TestDatabase.Column(byType.aWelds, "WeldNumber"))
        Dim page As New aWeldsDataSet()
        ' Starting at row 1 of W1..W4 for 2 rows gives W2 and W3.
        adapter.FillPage(page, 1, 2)
        Assert.Equal({"W2", "W3"}, TestDatabase.Column(page.aWelds, "WeldNumber"))
        Dim spoolPage As New aWeldsDataSet()
        ' The first spool has W1 to W3, so starting at row 2 leaves W3.
        adapter.FillPageBySpoolID(spoolPage, spoolID, 2, 2)
        Assert.Equal({"W3"}, TestDatabase.Column(spoolPage.aWelds, "WeldNumber"))
        Dim typePage As New aWeldsDataSet()
        ' The Butt welds are W1 to W3, and the first two are W1 and W2.
        adapter.FillPageByWeldTypeID(typePage, buttID, 0, 2)
        Assert.Equal({"W1", "W2"}, TestDatabase.Column(typePage.aWelds, "WeldNumber"))
        Assert.Equal(4, adapter.GetRecordCount())
        Assert.Equal(3, adapter.GetRecordCountBySpoolID(spoolID))
        Assert.Equal(1, adapter.GetRecordCountByWeldTypeID(filletID))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aWeldsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aWelds(0).WeldID)

        ' Adds a note to W1 and deletes W3. The first spool then has W1 and W2, and W4 stays on
        ' the other spool.
        all.aWelds(0)("WeldNote") = "Ground flush"
        all.aWelds(2).Delete()
        Call New aWeldsDataAdapter().Update(all)
        Dim reader As New aWeldsDataReader()
        Assert.Equal({"W1", "W2", "W4"}, TestDatabase.ReadColumn(reader.Open(), "WeldNumber"))
        reader.Close()
        reader = New aWeldsDataReader()
        Assert.Equal({"Ground flush"}, TestDatabase.ReadColumn(reader.OpenByWeldID(all.aWelds(0).WeldID), "WeldNote"))
        reader.Close()
        reader = New aWeldsDataReader()
        Assert.Equal({"W1", "W2"}, TestDatabase.ReadColumn(reader.OpenBySpoolID(spoolID), "WeldNumber"))
        reader.Close()
        reader = New aWeldsDataReader()
        Assert.Equal({"W4"}, TestDatabase.ReadColumn(reader.OpenByWeldTypeID(filletID), "WeldNumber"))
        reader.Close()
        reader = New aWeldsDataReader()
        ' W4 is the only Fillet weld; deleting by spool then removes W1 and W2, leaving none.
        Assert.Equal(1, reader.DeleteByWeldTypeID(filletID))
        reader.Close()
        reader = New aWeldsDataReader()
        Assert.Equal(2, reader.DeleteBySpoolID(spoolID))
        reader.Close()
        Assert.Equal(0, New aWeldsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub WeldsFillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aWeldsDataAdapter.aWeldsNotFoundException)(Sub() Call New aWeldsDataAdapter().Fill(New aWeldsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub WeldsSaveWithMissingSpoolThrowsForeignKeyNotFound()
        ' The weld type exists, so the missing spool 99 is the only failing reference and raises
        ' the spool foreign-key exception.
        Dim weldTypeID As Long = SaveWeldTypes("Butt").aWeldTypes(0).WeldTypeID
        Assert.Throws(Of aWeldsDataAdapter.aSpoolsForeignKeyNotFoundException)(Sub() SaveWelds(99L, weldTypeID, "W1"))
    End Sub

    <Fact>
    Public Sub WeldsUpdateOfRowChangedSinceReadThrowsDataChanged()
        ' Only one weld exists, so row 0 of both copies is W1.
        SaveWeld("W1")
        Dim mine As New aWeldsDataSet(), theirs As New aWeldsDataSet()
        Call New aWeldsDataAdapter().Fill(mine)
        Call New aWeldsDataAdapter().Fill(theirs)
        theirs.aWelds(0)("WeldPart1HeatNumber") = "H-100"
        Call New aWeldsDataAdapter().Update(theirs)

        mine.aWelds(0)("WeldPart1HeatNumber") = "H-200"
        Assert.Throws(Of aWeldsDataAdapter.aWeldsDataChangedException)(Sub() Call New aWeldsDataAdapter().Update(mine))
    End Sub

End Class

''' <summary>
''' Tests for the three weld child tables: weld tests, weld-employee links and NDT requests.
''' </summary>
Public Class WeldDetailTableTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Saves one weld-test row per given number. The numbers go into WeldTestTestID as plain
    ''' values, and no test rows are created for them.
    ''' </summary>
    Private Shared Function SaveWeldTests(weldID As Long, ParamArray testIDs As Long()) As aWeldTestsDataSet
        Dim data As New aWeldTestsDataSet()
        For Each testID As Long In testIDs
            Dim row As aWeldTestsDataSet.aWeldTestsRow = data.aWeldTests.NewaWeldTestsRow()
            row("WeldTestTestID") = testID
            row.WeldID = weldID
            data.aWeldTests.AddaWeldTestsRow(row)
        Next
        Call New aWeldTestsDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Saves one link per employee number, each with process 1 and pass 2, so the load test can
    ''' check that the pass value comes back.
    ''' </summary>
    Private Shared Function SaveLinks(weldID As Long, ParamArray employeeIDs As Long()) As aWeldEmployeeLinkDataSet
        Dim data As New aWeldEmployeeLinkDataSet()
        For Each employeeID As Long In employeeIDs
            Dim row As aWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow = data.aWeldEmployeeLink.NewaWeldEmployeeLinkRow()
            row("WeldEmployeeLinkEmployeeID") = employeeID
            row("WeldEmployeeLinkProcessID") = 1L
            row("WeldEmployeeLinkPassID") = 2L
            row.WeldID = weldID
            data.aWeldEmployeeLink.AddaWeldEmployeeLinkRow(row)
        Next
        Call New aWeldEmployeeLinkDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Saves one NDT request per weld-number string, with a fixed date, an OD of 168.3 held as a
    ''' Decimal, and IsComplete False.
    ''' </summary>
    Private Shared Function SaveRequests(weldID As Long, ParamArray weldNumbers As String()) As aNDTRequestDataSet
        Dim data As New aNDTRequestDataSet()
        For Each weldNumber As String In weldNumbers
            Dim row As aNDTRequestDataSet.aNDTRequestRow = data.aNDTRequest.NewaNDTRequestRow()
            row("NDTRequestWeldNo") = weldNumber
            row("NDTRequestDate") = New Date(2024, 3, 5)
            row("NDTRequestOD") = 168.3D
            row("NDTRequestIsComplete") = False
            row.WeldID = weldID
            data.aNDTRequest.AddaNDTRequestRow(row)
        Next
        Call New aNDTRequestDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub WeldTestsAdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim weldID As Long = SaveWeld("W1"), otherWeldID As Long = SaveWeld("W2")
        ' W1's weld gets tests 11, 12 and 13, and W2's weld gets 14; id is the row holding 12.
        Dim saved As aWeldTestsDataSet = SaveWeldTests(weldID, 11L, 12L, 13L)
        SaveWeldTests(otherWeldID, 14L)
        Dim id As Long = saved.aWeldTests(1).WeldTestID
        Dim adapter As New aWeldTestsDataAdapter()

        Dim all As New aWeldTestsDataSet()
        adapter.Fill(all)
        ' Column yields text, so numeric columns are compared as strings.
        Assert.Equal({"11", "12", "13", "14"}, TestDatabase.Column(all.aWeldTests, "WeldTestTestID"))
        Dim one As New aWeldTestsDataSet()
        adapter.Fill(one, id)
        Assert.Equal(12L, CLng(one.aWeldTests(0)("WeldTestTestID")))
        Dim byWeld As New aWeldTestsDataSet()
        adapter.FillByWeldID(byWeld, weldID)
        Assert.Equal({"11", "12", "13"}, TestDatabase.Column(byWeld.aWeldTests, "WeldTestTestID"))
        Dim page As New aWeldTestsDataSet()
        ' Starting at row 3 of four rows leaves only 14.
        adapter.FillPage(page, 3, 2)
        Assert.Equal({"14"}, TestDatabase.Column(page.aWeldTests, "WeldTestTestID"))
        Dim weldPage As New aWeldTestsDataSet()
        ' Row 1 of W1's three rows is 12.
        adapter.FillPageByWeldID(weldPage, weldID, 1, 1)
        Assert.Equal({"12"}, TestDatabase.Column(weldPage.aWeldTests, "WeldTestTestID"))
        Assert.Equal(4, adapter.GetRecordCount())
        Assert.Equal(3, adapter.GetRecordCountByWeldID(weldID))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aWeldTestsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aWeldTests(0).WeldTestID)

        ' Changes 11 to 21 and deletes 13, so the stored values read 21, 12, 14.
        all.aWeldTests(0)("WeldTestTestID") = 21L
        all.aWeldTests(2).Delete()
        Call New aWeldTestsDataAdapter().Update(all)
        Dim reader As New aWeldTestsDataReader()
        Assert.Equal({"21", "12", "14"}, TestDatabase.ReadColumn(reader.Open(), "WeldTestTestID"))
        reader.Close()
        reader = New aWeldTestsDataReader()
        Assert.Equal({"12"}, TestDatabase.ReadColumn(reader.OpenByWeldTestID(id), "WeldTestTestID"))
        reader.Close()
        reader = New aWeldTestsDataReader()
        Assert.Equal({"21", "12"}, TestDatabase.ReadColumn(reader.OpenByWeldID(weldID), "WeldTestTestID"))
        reader.Close()
        reader = New aWeldTestsDataReader()
        ' W1's weld keeps 21 and 12, both removed here, while 14 on W2's weld remains.
        Assert.Equal(2, reader.DeleteByWeldID(weldID))
        reader.Close()
        Assert.Equal(1, New aWeldTestsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub WeldTestsFillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aWeldTestsDataAdapter.aWeldTestsNotFoundException)(Sub() Call New aWeldTestsDataAdapter().Fill(New aWeldTestsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub WeldTestsSaveWithMissingWeldThrowsForeignKeyNotFound()
        Assert.Throws(Of aWeldTestsDataAdapter.aWeldsForeignKeyNotFoundException)(Sub() SaveWeldTests(99L, 11L))
    End Sub

    <Fact>
    Public Sub WeldTestsUpdateOfRowChangedSinceReadThrowsDataChanged()
        ' One weld-test row exists, so both copies hold it as row 0; theirs saves 12 first, and
        ' mine's change to 13 is then rejected.
        SaveWeldTests(SaveWeld("W1"), 11L)
        Dim mine As New aWeldTestsDataSet(), theirs As New aWeldTestsDataSet()
        Call New aWeldTestsDataAdapter().Fill(mine)
        Call New aWeldTestsDataAdapter().Fill(theirs)
        theirs.aWeldTests(0)("WeldTestTestID") = 12L
        Call New aWeldTestsDataAdapter().Update(theirs)

        mine.aWeldTests(0)("WeldTestTestID") = 13L
        Assert.Throws(Of aWeldTestsDataAdapter.aWeldTestsDataChangedException)(Sub() Call New aWeldTestsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub WeldEmployeeLinkAdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' W1's weld links employees 31 to 33, and W2's weld links 34; id is the link to 32.
        Dim weldID As Long = SaveWeld("W1"), otherWeldID As Long = SaveWeld("W2")
        Dim saved As aWeldEmployeeLinkDataSet = SaveLinks(weldID, 31L, 32L, 33L)
        SaveLinks(otherWeldID, 34L)
        Dim id As Long = saved.aWeldEmployeeLink(1).WeldEmployeeLinkID
        Dim adapter As New aWeldEmployeeLinkDataAdapter()

        Dim all As New aWeldEmployeeLinkDataSet()
        adapter.Fill(all)
        Assert.Equal({"31", "32", "33", "34"}, TestDatabase.Column(all.aWeldEmployeeLink, "WeldEmployeeLinkEmployeeID"))
        Dim one As New aWeldEmployeeLinkDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"32"}, TestDatabase.Column(one.aWeldEmployeeLink, "WeldEmployeeLinkEmployeeID"))
        Assert.Equal({"2"}, TestDatabase.Column(one.aWeldEmployeeLink, "WeldEmployeeLinkPassID"))
        Dim byWeld As New aWeldEmployeeLinkDataSet()
        adapter.FillByWeldID(byWeld, otherWeldID)
        Assert.Equal({"34"}, TestDatabase.Column(byWeld.aWeldEmployeeLink, "WeldEmployeeLinkEmployeeID"))
        Dim page As New aWeldEmployeeLinkDataSet()
        ' Starting at row 0 for 2 rows gives 31 and 32.
        adapter.FillPage(page, 0, 2)
        Assert.Equal({"31", "32"}, TestDatabase.Column(page.aWeldEmployeeLink, "WeldEmployeeLinkEmployeeID"))
        Dim weldPage As New aWeldEmployeeLinkDataSet()
        ' Row 2 of W1's three links is 33.
        adapter.FillPageByWeldID(weldPage, weldID, 2, 2)
        Assert.Equal({"33"}, TestDatabase.Column(weldPage.aWeldEmployeeLink, "WeldEmployeeLinkEmployeeID"))
        Assert.Equal(4, adapter.GetRecordCount())
        Assert.Equal(3, adapter.GetRecordCountByWeldID(weldID))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aWeldEmployeeLinkDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aWeldEmployeeLink(0).WeldEmployeeLinkID)

        ' Changes 31 to 41 and deletes 33, leaving 41, 32 and 34.
        all.aWeldEmployeeLink(0)("WeldEmployeeLinkEmployeeID") = 41L
        all.aWeldEmployeeLink(2).Delete()
        Call New aWeldEmployeeLinkDataAdapter().Update(all)
        Dim reader As New aWeldEmployeeLinkDataReader()
        Assert.Equal({"41", "32", "34"}, TestDatabase.ReadColumn(reader.Open(), "WeldEmployeeLinkEmployeeID"))
        reader.Close()
        reader = New aWeldEmployeeLinkDataReader()
        Assert.Equal({"32"}, TestDatabase.ReadColumn(reader.OpenByWeldEmployeeLinkID(id), "WeldEmployeeLinkEmployeeID"))
        reader.Close()
        reader = New aWeldEmployeeLinkDataReader()
        Assert.Equal({"41", "32"}, TestDatabase.ReadColumn(reader.OpenByWeldID(weldID), "WeldEmployeeLinkEmployeeID"))
        reader.Close()
        reader = New aWeldEmployeeLinkDataReader()
        ' W1's weld keeps 41 and 32, both removed; 34 remains.
        Assert.Equal(2, reader.DeleteByWeldID(weldID))
        reader.Close()
        Assert.Equal(1, New aWeldEmployeeLinkDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub WeldEmployeeLinkFillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aWeldEmployeeLinkDataAdapter.aWeldEmployeeLinkNotFoundException)(Sub() Call New aWeldEmployeeLinkDataAdapter().Fill(New aWeldEmployeeLinkDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub WeldEmployeeLinkSaveWithMissingWeldThrowsForeignKeyNotFound()
        Assert.Throws(Of aWeldEmployeeLinkDataAdapter.aWeldsForeignKeyNotFoundException)(Sub() SaveLinks(99L, 31L))
    End Sub

    <Fact>
    Public Sub WeldEmployeeLinkUpdateOfRowChangedSinceReadThrowsDataChanged()
        ' One link exists; theirs saves pass 3 first, so mine's pass 4 is rejected.
        SaveLinks(SaveWeld("W1"), 31L)
        Dim mine As New aWeldEmployeeLinkDataSet(), theirs As New aWeldEmployeeLinkDataSet()
        Call New aWeldEmployeeLinkDataAdapter().Fill(mine)
        Call New aWeldEmployeeLinkDataAdapter().Fill(theirs)
        theirs.aWeldEmployeeLink(0)("WeldEmployeeLinkPassID") = 3L
        Call New aWeldEmployeeLinkDataAdapter().Update(theirs)

        mine.aWeldEmployeeLink(0)("WeldEmployeeLinkPassID") = 4L
        Assert.Throws(Of aWeldEmployeeLinkDataAdapter.aWeldEmployeeLinkDataChangedException)(Sub() Call New aWeldEmployeeLinkDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub NDTRequestAdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim weldID As Long = SaveWeld("W1"), otherWeldID As Long = SaveWeld("W2")
        ' Three requests on W1's weld and one on W2's weld; id is W1-b.
        Dim saved As aNDTRequestDataSet = SaveRequests(weldID, "W1-a", "W1-b", "W1-c")
        SaveRequests(otherWeldID, "W2-a")
        Dim id As Long = saved.aNDTRequest(1).NDTRequestID
        Dim adapter As New aNDTRequestDataAdapter()

        Dim all As New aNDTRequestDataSet()
        adapter.Fill(all)
        Assert.Equal({"W1-a", "W1-b", "W1-c", "W2-a"}, TestDatabase.Column(all.aNDTRequest, "NDTRequestWeldNo"))
        Dim one As New aNDTRequestDataSet()
        adapter.Fill(one, id)
        Assert.Equal("W1-b", CStr(one.aNDTRequest(0)("NDTRequestWeldNo")))
        ' The Decimal OD must read back exactly.
        Assert.Equal(168.3D, CDec(one.aNDTRequest(0)("NDTRequestOD")))
        Dim byWeld As New aNDTRequestDataSet()
        adapter.FillByWeldID(byWeld, otherWeldID)
        Assert.Equal({"W2-a"}, TestDatabase.Column(byWeld.aNDTRequest, "NDTRequestWeldNo"))
        Dim page As New aNDTRequestDataSet()
        ' Starting at row 1 of four for 2 rows gives W1-b and W1-c.
        adapter.FillPage(page, 1, 2)
        Assert.Equal({"W1-b", "W1-c"}, TestDatabase.Column(page.aNDTRequest, "NDTRequestWeldNo"))
        Dim weldPage As New aNDTRequestDataSet()
        adapter.FillPageByWeldID(weldPage, weldID, 0, 1)
        Assert.Equal({"W1-a"}, TestDatabase.Column(weldPage.aNDTRequest, "NDTRequestWeldNo"))
        Assert.Equal(4, adapter.GetRecordCount())
        Assert.Equal(3, adapter.GetRecordCountByWeldID(weldID))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aNDTRequestDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aNDTRequest(0).NDTRequestID)

        ' Adds a comment to W1-a and deletes W1-c in one Update.
        all.aNDTRequest(0)("NDTRequestComment") = "Urgent"
        all.aNDTRequest(2).Delete()
        Call New aNDTRequestDataAdapter().Update(all)
        Dim reader As New aNDTRequestDataReader()
        Assert.Equal({"W1-a", "W1-b", "W2-a"}, TestDatabase.ReadColumn(reader.Open(), "NDTRequestWeldNo"))
        reader.Close()
        reader = New aNDTRequestDataReader()
        Assert.Equal({"Urgent"}, TestDatabase.ReadColumn(reader.OpenByNDTRequestID(all.aNDTRequest(0).NDTRequestID), "NDTRequestComment"))
        reader.Close()
        reader = New aNDTRequestDataReader()
        Assert.Equal({"W1-a", "W1-b"}, TestDatabase.ReadColumn(reader.OpenByWeldID(weldID), "NDTRequestWeldNo"))
        reader.Close()
        reader = New aNDTRequestDataReader()
        ' W1's weld keeps W1-a and W1-b, both removed; W2-a remains.
        Assert.Equal(2, reader.DeleteByWeldID(weldID))
        reader.Close()
        Assert.Equal(1, New aNDTRequestDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub NDTRequestFillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aNDTRequestDataAdapter.aNDTRequestNotFoundException)(Sub() Call New aNDTRequestDataAdapter().Fill(New aNDTRequestDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub NDTRequestSaveWithMissingWeldThrowsForeignKeyNotFound()
        Assert.Throws(Of aNDTRequestDataAdapter.aWeldsForeignKeyNotFoundException)(Sub() SaveRequests(99L, "W1-a"))
    End Sub

    <Fact>
    Public Sub NDTRequestUpdateOfRowChangedSinceReadThrowsDataChanged()
        ' One request exists; theirs saves a wall value first, so mine's different value is
        ' rejected.
        SaveRequests(SaveWeld("W1"), "W1-a")
        Dim mine As New aNDTRequestDataSet(), theirs As New aNDTRequestDataSet()
        Call New aNDTRequestDataAdapter().Fill(mine)
        Call New aNDTRequestDataAdapter().Fill(theirs)
        theirs.aNDTRequest(0)("NDTRequestWT") = 7.11D
        Call New aNDTRequestDataAdapter().Update(theirs)

        mine.aNDTRequest(0)("NDTRequestWT") = 8.18D
        Assert.Throws(Of aNDTRequestDataAdapter.aNDTRequestDataChangedException)(Sub() Call New aNDTRequestDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub WeldsDeleteOfWeldWithRequestsThrowsInvalidDelete()
        ' A weld with an NDT request cannot be deleted; the welds adapter raises the NDT request
        ' invalid-delete exception.
        Dim weldID As Long = SaveWeld("W1")
        SaveRequests(weldID, "W1-a")
        Dim data As New aWeldsDataSet()
        Call New aWeldsDataAdapter().Fill(data, weldID)
        data.aWelds(0).Delete()
        Assert.Throws(Of aWeldsDataAdapter.aNDTRequestInvalidDeleteException)(Sub() Call New aWeldsDataAdapter().Update(data))
    End Sub

End Class

''' <summary>
''' Tests for the spool view adapters, which take search arguments, an Order list, an optional
''' Filter and paging, plus matching readers.
''' </summary>
Public Class SpoolQueryTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub SpoolsQueryFiltersPagesCountsAndOrders()
        Dim jobID As Long = SaveJob("J1")
        ' J1 gets S-10, S-11, T-12 and S-14. S-13 is on J2, so it must not appear in J1 results
        ' even though it matches "S-1".
        SaveSpools(jobID, "S-10", "S-11", "T-12", "S-14")
        SaveSpools(SaveJob("J2"), "S-13")
        Dim adapter As New avwSpoolsDataAdapter()
        ' Clear drops any ordering already in the list. Ordering by SpoolNumber with False gives
        ' descending results, as the assertions show.
        adapter.Order.Clear()
        adapter.Order.Add(New avwSpoolsDataAdapter.OrderAttribute(avwSpoolsDataAdapter.Attribute.SpoolNumber, False))

        Dim found As New avwSpoolsDataSet()
        ' Job J1 with number "S-1" keeps S-10, S-11 and S-14 and drops T-12; the empty drawing
        ' argument sets no limit.
        adapter.Fill(found, jobID, "S-1", "")
        Assert.Equal({"S-14", "S-11", "S-10"}, TestDatabase.Column(found.aSpools, "SpoolNumber"))
        Dim page As New avwSpoolsDataSet()
        ' With both strings empty, all four J1 spools count. Descending they are T-12, S-14, S-11,
        ' S-10, so start 1 with count 2 gives S-14 and S-11.
        adapter.FillPage(page, jobID, "", "", 1, 2)
        Assert.Equal({"S-14", "S-11"}, TestDatabase.Column(page.aSpools, "SpoolNumber"))
        Assert.Equal(3, adapter.GetRecordCount(jobID, "S-1", ""))
        Dim again As New avwSpoolsDataSet()
        ' The argument-free Fill is expected to repeat the arguments of the most recent
        ' GetRecordCount call, (jobID, "S-1", ""), not FillPage's empty ones, so the three S-1
        ' spools return.
        adapter.Fill(again)
        Assert.Equal({"S-14", "S-11", "S-10"}, TestDatabase.Column(again.aSpools, "SpoolNumber"))
        ' Filter is extra SQL added to the query, with TM1 as the table alias. It combines with
        ' the search arguments, and the descending order is kept.
        adapter.Filter = "TM1.[SpoolNumber] <> 'S-11'"
        Dim filtered As New avwSpoolsDataSet()
        ' Every drawing from SaveSpools contains "DWG", so only the Filter removes a row here.
        adapter.Fill(filtered, jobID, "S-1", "DWG")
        Assert.Equal({"S-14", "S-10"}, TestDatabase.Column(filtered.aSpools, "SpoolNumber"))

        Dim reader As New avwSpoolsDataReader()
        ' The reader takes the same search arguments but not the adapter's Order, and its rows
        ' come back ascending.
        Assert.Equal({"S-10", "S-11", "S-14"}, TestDatabase.ReadColumn(reader.Open(jobID, "S-1", ""), "SpoolNumber"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub SpoolTestsQueryFiltersPagesAndCounts()
        Dim spoolID As Long = SaveSpool("S1")
        Dim testID As Long = SaveTest("X-ray"), otherTestID As Long = SaveTest("Hydro")
        Dim saved As New aSpoolTestsDataSet()
        ' Three links on one spool, X-ray, Hydro and X-ray, so the X-ray links are rows 0 and 2.
        For Each id As Long In {testID, otherTestID, testID}
            Dim row As aSpoolTestsDataSet.aSpoolTestsRow = saved.aSpoolTests.NewaSpoolTestsRow()
            row.SpoolID = spoolID
            row.TestID = id
            saved.aSpoolTests.AddaSpoolTestsRow(row)
        Next
        Call New aSpoolTestsDataAdapter().Update(saved)
        Dim adapter As New avwSpoolTestsDataAdapter()

        Dim found As New avwSpoolTestsDataSet()
        ' The spool plus X-ray matches the first and third links, in save order.
        adapter.Fill(found, spoolID, testID)
        Assert.Equal({saved.aSpoolTests(0).SpoolTestID.ToString(), saved.aSpoolTests(2).SpoolTestID.ToString()}, TestDatabase.Column(found.aSpoolTests, "SpoolTestID"))
        Dim page As New avwSpoolTestsDataSet()
        ' Of the two matches, starting at row 1 leaves one.
        adapter.FillPage(page, spoolID, testID, 1, 5)
        Assert.Equal(1, page.aSpoolTests.Count)
        Assert.Equal(2, adapter.GetRecordCount(spoolID, testID))
        Dim again As New avwSpoolTestsDataSet()
        ' Repeats the latest count arguments, spool and X-ray, so two rows return.
        adapter.Fill(again)
        Assert.Equal(2, again.aSpoolTests.Count)

        Dim reader As New avwSpoolTestsDataReader()
        ' Searching by Hydro finds only the middle link.
        Assert.Equal({otherTestID.ToString()}, TestDatabase.ReadColumn(reader.Open(spoolID, otherTestID), "TestID"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Tests for the weld view adapters; most save their welds on one spool through SaveSpoolWelds.
''' </summary>
Public Class WeldQueryTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Saves welds on a new spool S1, under a new job, with a new Butt type; WeldOrder counts from
    ''' 1 in argument order.
    ''' </summary>
    Private Shared Function SaveSpoolWelds(ParamArray numbers As String()) As aWeldsDataSet
        Return SaveWelds(SaveSpool("S1"), SaveWeldTypes("Butt").aWeldTypes(0).WeldTypeID, numbers)
    End Function

    <Fact>
    Public Sub WeldsQueryFiltersPagesCountsAndOrders()
        Dim welds As aWeldsDataSet = SaveSpoolWelds("W1", "W2", "W3", "W4")
        Dim spoolID As Integer = CInt(welds.aWelds(0).SpoolID)
        Dim edit As New aWeldsDataSet()
        ' W4 is reloaded alone and made inactive, so the active-only search below sees W1 to W3.
        Call New aWeldsDataAdapter().Fill(edit, welds.aWelds(3).WeldID)
        edit.aWelds(0)("WeldIsActive") = False
        Call New aWeldsDataAdapter().Update(edit)
        Dim adapter As New avwWeldsDataAdapter()
        adapter.Order.Clear()
        ' Descending by WeldOrder, so W3, with order 3, comes first.
        adapter.Order.Add(New avwWeldsDataAdapter.OrderAttribute(avwWeldsDataAdapter.Attribute.WeldOrder, False))

        Dim found As New avwWeldsDataSet()
        ' True keeps active welds only.
        adapter.Fill(found, spoolID, True)
        Assert.Equal({"W3", "W2", "W1"}, TestDatabase.Column(found.aWelds, "WeldNumber"))
        Dim page As New avwWeldsDataSet()
        ' Starting at row 1 of W3, W2, W1 with count 1 gives W2.
        adapter.FillPage(page, spoolID, True, 1, 1)
        Assert.Equal({"W2"}, TestDatabase.Column(page.aWelds, "WeldNumber"))
        Assert.Equal(3, adapter.GetRecordCount(spoolID, True))
        Dim again As New avwWeldsDataSet()
        ' Repeats the latest count arguments, the spool with True, so three rows return.
        adapter.Fill(again)
        Assert.Equal(3, again.aWelds.Count)
        ' The active flag excludes W4 and the Filter excludes W2.
        adapter.Filter = "TM1.[WeldNumber] <> 'W2'"
        Dim filtered As New avwWeldsDataSet()
        adapter.Fill(filtered, spoolID, True)
        Assert.Equal({"W3", "W1"}, TestDatabase.Column(filtered.aWelds, "WeldNumber"))
    End Sub

    <Fact>
    Public Sub WeldsAllQueryFiltersPagesCountsAndOrders()
        Dim welds As aWeldsDataSet = SaveSpoolWelds("W1", "W2", "W3")
        ' W9 goes on a second spool with the same type, so the spool argument has a row to
        ' exclude.
        SaveWelds(SaveSpool("S2"), welds.aWelds(0).WeldTypeID, "W9")
        Dim spoolID As Long = welds.aWelds(0).SpoolID
        Dim adapter As New avwWeldsAllDataAdapter()
        adapter.Order.Clear()
        adapter.Order.Add(New avwWeldsAllDataAdapter.OrderAttribute(avwWeldsAllDataAdapter.Attribute.WeldNumber, False))

        Dim found As New avwWeldsAllDataSet()
        ' Returns all three welds of the first spool, descending by number, and their WeldOrder
        ' values 3, 2, 1 follow.
        adapter.Fill(found, spoolID)
        Assert.Equal({"W3", "W2", "W1"}, TestDatabase.Column(found.aWelds, "WeldNumber"))
        Assert.Equal({"3", "2", "1"}, TestDatabase.Column(found.aWelds, "WeldOrder"))
        Dim page As New avwWeldsAllDataSet()
        ' Starting at row 2 of W3, W2, W1 leaves W1.
        adapter.FillPage(page, spoolID, 2, 2)
        Assert.Equal({"W1"}, TestDatabase.Column(page.aWelds, "WeldNumber"))
        Assert.Equal(3, adapter.GetRecordCount(spoolID))
        Dim again As New avwWeldsAllDataSet()
        adapter.Fill(again)
        Assert.Equal(3, again.aWelds.Count)
        ' WeldOrder > 1 drops W1, whose order is 1.
        adapter.Filter = "TM1.[WeldOrder] > 1"
        Dim filtered As New avwWeldsAllDataSet()
        adapter.Fill(filtered, spoolID)
        Assert.Equal({"W3", "W2"}, TestDatabase.Column(filtered.aWelds, "WeldNumber"))

        Dim reader As New avwWeldsAllDataReader()
        ' The reader lists by WeldOrder ascending. After W1's order is set to 4 and the same
        ' reader is opened again, W1 comes last.
        Assert.Equal({"W1", "W2", "W3"}, TestDatabase.ReadColumn(reader.Open(spoolID), "WeldNumber"))
        reader.Close()
        Dim edit As New aWeldsDataSet()
        Call New aWeldsDataAdapter().Fill(edit, welds.aWelds(0).WeldID)
        edit.aWelds(0)("WeldOrder") = 4
        Call New aWeldsDataAdapter().Update(edit)
        Assert.Equal({"W2", "W3", "W1"}, TestDatabase.ReadColumn(reader.Open(spoolID), "WeldNumber"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub WeldTypeQueryFiltersPagesCountsAndOrders()
        ' Four types, three of which start with "Butt".
        SaveWeldTypes("Butt", "Fillet", "Butt socket", "Butt branch")
        Dim adapter As New avwWeldTypeDataAdapter()
        ' Order is appended without Clear here. True sorts ascending, so the Butt types come back
        ' alphabetically.
        adapter.Order.Add(New avwWeldTypeDataAdapter.OrderAttribute(avwWeldTypeDataAdapter.Attribute.WeldTypeDescription, True))

        Dim found As New avwWeldTypeDataSet()
        ' Fillet does not match "Butt".
        adapter.Fill(found, "Butt")
        Assert.Equal({"Butt", "Butt branch", "Butt socket"}, TestDatabase.Column(found.aWeldTypes, "WeldTypeDescription"))
        Dim page As New avwWeldTypeDataSet()
        ' Starting at row 1 of Butt, Butt branch, Butt socket leaves the last two.
        adapter.FillPage(page, "Butt", 1, 5)
        Assert.Equal({"Butt branch", "Butt socket"}, TestDatabase.Column(page.aWeldTypes, "WeldTypeDescription"))
        Assert.Equal(3, adapter.GetRecordCount("Butt"))
        Dim again As New avwWeldTypeDataSet()
        adapter.Fill(again)
        Assert.Equal(3, again.aWeldTypes.Count)
        adapter.Filter = "TM1.[WeldTypeDescription] <> 'Butt'"
        Dim filtered As New avwWeldTypeDataSet()
        adapter.Fill(filtered, "Butt")
        Assert.Equal({"Butt branch", "Butt socket"}, TestDatabase.Column(filtered.aWeldTypes, "WeldTypeDescription"))

        Dim reader As New avwWeldTypeDataReader()
        ' The reader returns the Butt types in save order, not alphabetically.
        Assert.Equal({"Butt", "Butt socket", "Butt branch"}, TestDatabase.ReadColumn(reader.Open("Butt"), "WeldTypeDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub WeldIDQueryFiltersPagesCountsAndOrders()
        ' A-1, A-2, B-1 and A-3 get orders 1 to 4, and three of the numbers match "A".
        Dim welds As aWeldsDataSet = SaveSpoolWelds("A-1", "A-2", "B-1", "A-3")
        Dim spoolID As Long = welds.aWelds(0).SpoolID
        Dim adapter As New avwWeldIDDataAdapter()
        adapter.Order.Clear()
        adapter.Order.Add(New avwWeldIDDataAdapter.OrderAttribute(avwWeldIDDataAdapter.Attribute.WeldNumber, False))

        Dim found As New avwWeldIDDataSet()
        adapter.Fill(found, spoolID, "A")
        Assert.Equal({"A-3", "A-2", "A-1"}, TestDatabase.Column(found.aWelds, "WeldNumber"))
        ' The first row, A-3, carries the key of the fourth saved weld.
        Assert.Equal(welds.aWelds(3).WeldID.ToString(), TestDatabase.Column(found.aWelds, "WeldID")(0))
        Dim page As New avwWeldIDDataSet()
        ' Starting at row 1 of A-3, A-2, A-1 with count 1 gives A-2.
        adapter.FillPage(page, spoolID, "A", 1, 1)
        Assert.Equal({"A-2"}, TestDatabase.Column(page.aWelds, "WeldNumber"))
        Assert.Equal(3, adapter.GetRecordCount(spoolID, "A"))
        Dim again As New avwWeldIDDataSet()
        adapter.Fill(again)
        Assert.Equal(3, again.aWelds.Count)
        adapter.Filter = "TM1.[WeldNumber] <> 'A-2'"
        Dim filtered As New avwWeldIDDataSet()
        adapter.Fill(filtered, spoolID, "A")
        Assert.Equal({"A-3", "A-1"}, TestDatabase.Column(filtered.aWelds, "WeldNumber"))

        Dim reader As New avwWeldIDDataReader()
        ' The reader ignores the adapter's Order, so the "A" welds come back ascending.
        Assert.Equal({"A-1", "A-2", "A-3"}, TestDatabase.ReadColumn(reader.Open(spoolID, "A"), "WeldNumber"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub WeldNumberQueryFiltersPagesCountsAndOrders()
        Dim welds As aWeldsDataSet = SaveSpoolWelds("A-1", "A-2", "B-1", "A-3")
        Dim spoolID As Long = welds.aWelds(0).SpoolID
        Dim edit As New aWeldsDataSet()
        ' A-2 is made inactive.
        Call New aWeldsDataAdapter().Fill(edit, welds.aWelds(1).WeldID)
        edit.aWelds(0)("WeldIsActive") = False
        Call New aWeldsDataAdapter().Update(edit)
        Dim adapter As New avwWeldNumberDataAdapter()
        adapter.Order.Clear()
        adapter.Order.Add(New avwWeldNumberDataAdapter.OrderAttribute(avwWeldNumberDataAdapter.Attribute.WeldOrder, False))

        Dim found As New avwWeldNumberDataSet()
        ' True keeps the active "A" welds, A-3 (order 4) and A-1 (order 1), descending by order;
        ' A-2 is inactive.
        adapter.Fill(found, spoolID, "A", True)
        Assert.Equal({"A-3", "A-1"}, TestDatabase.Column(found.aWelds, "WeldNumber"))
        Dim all As New avwWeldNumberDataSet()
        ' With False the inactive A-2 is included, so False lifts the active limit instead of
        ' asking for inactive welds only.
        adapter.Fill(all, spoolID, "A", False)
        Assert.Equal({"A-3", "A-2", "A-1"}, TestDatabase.Column(all.aWelds, "WeldNumber"))
        Dim page As New avwWeldNumberDataSet()
        ' An empty number with False leaves all four. Descending by WeldOrder they are A-3, B-1,
        ' A-2, A-1, so start 1 with count 2 gives B-1 and A-2.
        adapter.FillPage(page, spoolID, "", False, 1, 2)
        Assert.Equal({"B-1", "A-2"}, TestDatabase.Column(page.aWelds, "WeldNumber"))
        Assert.Equal(2, adapter.GetRecordCount(spoolID, "A", True))
        ' The latest count call has "" and False, so the argument-free Fill below returns all
        ' four.
        Assert.Equal(4, adapter.GetRecordCount(spoolID, "", False))
        Dim again As New avwWeldNumberDataSet()
        adapter.Fill(again)
        Assert.Equal(4, again.aWelds.Count)

        Dim reader As New avwWeldNumberDataReader()
        ' The reader returns the active "A" welds ascending.
        Assert.Equal({"A-1", "A-3"}, TestDatabase.ReadColumn(reader.Open(spoolID, "A", True), "WeldNumber"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub WeldOrderQueryFiltersPagesCountsAndOrders()
        Dim welds As aWeldsDataSet = SaveSpoolWelds("A-1", "A-2", "B-1", "A-3")
        Dim spoolID As Long = welds.aWelds(0).SpoolID
        ' No Order is added, yet rows come back descending by WeldOrder, as the 4, 2, 1 check
        ' shows.
        Dim adapter As New avwWeldOrderDataAdapter()

        Dim found As New avwWeldOrderDataSet()
        ' A weld argument of 0 sets no limit on the weld, which leaves the three "A" welds.
        adapter.Fill(found, spoolID, 0L, "A")
        Assert.Equal({"A-3", "A-2", "A-1"}, TestDatabase.Column(found.aWelds, "WeldNumber"))
        Assert.Equal({"4", "2", "1"}, TestDatabase.Column(found.aWelds, "WeldOrder"))
        Dim one As New avwWeldOrderDataSet()
        ' A non-zero weld key selects that one weld, B-1; the empty number argument sets no limit.
        Call New avwWeldOrderDataAdapter().Fill(one, spoolID, welds.aWelds(2).WeldID, "")
        Assert.Equal({"B-1"}, TestDatabase.Column(one.aWelds, "WeldNumber"))
        Dim page As New avwWeldOrderDataSet()
        ' All four, descending by order, are A-3, B-1, A-2, A-1, so start 1 with count 2 gives B-1
        ' and A-2.
        adapter.FillPage(page, spoolID, 0L, "", 1, 2)
        Assert.Equal({"B-1", "A-2"}, TestDatabase.Column(page.aWelds, "WeldNumber"))
        Assert.Equal(3, adapter.GetRecordCount(spoolID, 0L, "A"))
        ' The latest count call names A-1's key, so the argument-free Fill returns one row.
        Assert.Equal(1, adapter.GetRecordCount(spoolID, welds.aWelds(0).WeldID, ""))
        Dim again As New avwWeldOrderDataSet()
        adapter.Fill(again)
        Assert.Equal(1, again.aWelds.Count)

        Dim reader As New avwWeldOrderDataReader()
        ' The reader also returns the "A" welds descending by order.
        Assert.Equal({"A-3", "A-2", "A-1"}, TestDatabase.ReadColumn(reader.Open(spoolID, 0L, "A"), "WeldNumber"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' View adapter tests for weld tests, weld-employee links and NDT requests.
''' </summary>
Public Class WeldDetailQueryTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub WeldTestsQueryFiltersPagesCountsAndOrders()
        Dim weldID As Long = SaveWeld("W1")
        Dim data As New aWeldTestsDataSet()
        ' Test numbers 11, 12 and 11 on one weld, so a test value can match two rows.
        For Each testID As Long In {11L, 12L, 11L}
            Dim row As aWeldTestsDataSet.aWeldTestsRow = data.aWeldTests.NewaWeldTestsRow()
            row("WeldTestTestID") = testID
            row.WeldID = weldID
            data.aWeldTests.AddaWeldTestsRow(row)
        Next
        Call New aWeldTestsDataAdapter().Update(data)
        Dim adapter As New avwWeldTestsDataAdapter()
        adapter.Order.Clear()
        adapter.Order.Add(New avwWeldTestsDataAdapter.OrderAttribute(avwWeldTestsDataAdapter.Attribute.WeldTestTestID, False))

        Dim found As New avwWeldTestsDataSet()
        ' A test argument of 0 sets no limit, so all three rows return, descending by test number.
        adapter.Fill(found, weldID, 0L)
        Assert.Equal({"12", "11", "11"}, TestDatabase.Column(found.aWeldTests, "WeldTestTestID"))
        Dim byTest As New avwWeldTestsDataSet()
        ' A separate adapter searching for test 11 finds both matching rows.
        Call New avwWeldTestsDataAdapter().Fill(byTest, weldID, 11L)
        Assert.Equal(2, byTest.aWeldTests.Count)
        Dim page As New avwWeldTestsDataSet()
        ' Starting at row 1 of 12, 11, 11 leaves the two 11s.
        adapter.FillPage(page, weldID, 0L, 1, 5)
        Assert.Equal({"11", "11"}, TestDatabase.Column(page.aWeldTests, "WeldTestTestID"))
        Assert.Equal(3, adapter.GetRecordCount(weldID, 0L))
        ' The last count asks for test 12, so the argument-free Fill returns that one row.
        Assert.Equal(1, adapter.GetRecordCount(weldID, 12L))
        Dim again As New avwWeldTestsDataSet()
        adapter.Fill(again)
        Assert.Equal(1, again.aWeldTests.Count)

        Dim reader As New avwWeldTestsDataReader()
        Assert.Equal({"12"}, TestDatabase.ReadColumn(reader.Open(weldID, 12L), "WeldTestTestID"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub WeldEmployeeLinkQueryFiltersPagesCountsAndOrders()
        Dim weldID As Long = SaveWeld("W1"), otherWeldID As Long = SaveWeld("W2")
        Dim data As New aWeldEmployeeLinkDataSet()
        ' W1's weld links 31, 32 and 34, and W2's weld links 33; the process and pass columns are
        ' left unset here.
        For Each pair As Long() In {New Long() {weldID, 31L}, New Long() {weldID, 32L}, New Long() {otherWeldID, 33L}, New Long() {weldID, 34L}}
            Dim row As aWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow = data.aWeldEmployeeLink.NewaWeldEmployeeLinkRow()
            row("WeldEmployeeLinkEmployeeID") = pair(1)
            row.WeldID = pair(0)
            data.aWeldEmployeeLink.AddaWeldEmployeeLinkRow(row)
        Next
        Call New aWeldEmployeeLinkDataAdapter().Update(data)
        Dim adapter As New avwWeldEmployeeLinkDataAdapter()
        adapter.Order.Clear()
        adapter.Order.Add(New avwWeldEmployeeLinkDataAdapter.OrderAttribute(avwWeldEmployeeLinkDataAdapter.Attribute.WeldEmployeeLinkEmployeeID, False))

        Dim found As New avwWeldEmployeeLinkDataSet()
        ' W1's weld links, descending: 34, 32, 31.
        adapter.Fill(found, weldID)
        Assert.Equal({"34", "32", "31"}, TestDatabase.Column(found.aWeldEmployeeLink, "WeldEmployeeLinkEmployeeID"))
        Dim page As New avwWeldEmployeeLinkDataSet()
        ' Starting at row 1 of 34, 32, 31 with count 1 gives 32.
        adapter.FillPage(page, weldID, 1, 1)
        Assert.Equal({"32"}, TestDatabase.Column(page.aWeldEmployeeLink, "WeldEmployeeLinkEmployeeID"))
        Assert.Equal(3, adapter.GetRecordCount(weldID))
        Dim again As New avwWeldEmployeeLinkDataSet()
        adapter.Fill(again)
        Assert.Equal(3, again.aWeldEmployeeLink.Count)
        ' Filter < 34 drops 34 from the same search.
        adapter.Filter = "TM1.[WeldEmployeeLinkEmployeeID] < 34"
        Dim filtered As New avwWeldEmployeeLinkDataSet()
        adapter.Fill(filtered, weldID)
        Assert.Equal({"32", "31"}, TestDatabase.Column(filtered.aWeldEmployeeLink, "WeldEmployeeLinkEmployeeID"))

        Dim reader As New avwWeldEmployeeLinkDataReader()
        ' Only link 33 belongs to W2's weld.
        Assert.Equal({"33"}, TestDatabase.ReadColumn(reader.Open(otherWeldID), "WeldEmployeeLinkEmployeeID"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub NDTRequestQueryFiltersPagesCountsAndOrders()
        Dim weldID As Long = SaveWeld("W1"), otherWeldID As Long = SaveWeld("W2")
        Dim data As New aNDTRequestDataSet()
        ' Each array holds the weld key, weld number, IsComplete and job number. R2 is the only
        ' complete request, R3 the only one on W2's weld, and R3 and R4 carry job 8.
        For Each values As Object() In {New Object() {weldID, "R1", False, 7L}, New Object() {weldID, "R2", True, 7L}, New Object() {otherWeldID, "R3", False, 8L}, New Object() {weldID, "R4", False, 8L}}
            Dim row As aNDTRequestDataSet.aNDTRequestRow = data.aNDTRequest.NewaNDTRequestRow()
            row.WeldID = CLng(values(0))
            row("NDTRequestWeldNo") = values(1)
            row("NDTRequestIsComplete") = values(2)
            ' None of the requests is cancelled; the third search argument is False in every call
            ' below.
            row("NDTRequestIsCancelled") = False
            row("NDTRequestJobID") = values(3)
            data.aNDTRequest.AddaNDTRequestRow(row)
        Next
        Call New aNDTRequestDataAdapter().Update(data)
        Dim adapter As New avwNDTRequestDataAdapter()
        ' Order is appended without Clear, descending by weld number.
        adapter.Order.Add(New avwNDTRequestDataAdapter.OrderAttribute(avwNDTRequestDataAdapter.Attribute.NDTRequestWeldNo, False))

        Dim open As New avwNDTRequestDataSet()
        ' A weld of 0 and a job of 0 set no limits. The complete flag False keeps only incomplete
        ' requests, so R2 drops out; unlike the weld-number query, False here does limit the rows.
        adapter.Fill(open, 0L, False, False, 0L)
        Assert.Equal({"R4", "R3", "R1"}, TestDatabase.Column(open.aNDTRequest, "NDTRequestWeldNo"))
        Dim byWeldAndJob As New avwNDTRequestDataSet()
        ' W1's weld, incomplete, job 8: only R4.
        adapter.Fill(byWeldAndJob, weldID, False, False, 8L)
        Assert.Equal({"R4"}, TestDatabase.Column(byWeldAndJob.aNDTRequest, "NDTRequestWeldNo"))
        Dim page As New avwNDTRequestDataSet()
        ' W1's incomplete requests, descending, are R4 and R1, so starting at row 1 leaves R1.
        adapter.FillPage(page, weldID, False, False, 0L, 1, 5)
        Assert.Equal({"R1"}, TestDatabase.Column(page.aNDTRequest, "NDTRequestWeldNo"))
        Assert.Equal(3, adapter.GetRecordCount(0L, False, False, 0L))
        ' True with job 7 picks the single complete request, R2, and the argument-free Fill below
        ' repeats this search.
        Assert.Equal(1, adapter.GetRecordCount(weldID, True, False, 7L))
        Dim again As New avwNDTRequestDataSet()
        adapter.Fill(again)
        Assert.Equal({"R2"}, TestDatabase.Column(again.aNDTRequest, "NDTRequestWeldNo"))

        Dim reader As New avwNDTRequestDataReader()
        ' The reader returns W1's incomplete requests in save order, R1 then R4.
        Assert.Equal({"R1", "R4"}, TestDatabase.ReadColumn(reader.Open(weldID, False, False, 0L), "NDTRequestWeldNo"))
        reader.Close()
    End Sub

End Class
