Imports RalroLix

' Parent rows and saved jobs that the tests of this area share.
Friend NotInheritable Class JobsSeed

    ' Two statuses and two companies (tables no adapter here writes), one construction code and one
    ' material (through their own adapters); returns the construction code and material keys.
    Friend Shared Function Parents() As (ConstructionCodeID As Long, MaterialID As Long)
        ' Statuses 1 to 3 and companies 1 and 2 are the keys the tuples passed to Jobs refer to.
        ' Company 99 in the foreign key test fails because it is not in this list. The status and
        ' company names are what the job queries return in StatusName and CompanyName.
        TestDatabase.Execute("INSERT INTO [xStatus] ([StatusID], [StatusName]) VALUES (1, 'Open'), (2, 'Quoted'), (3, 'Closed');" &
                             "INSERT INTO [xCompanies] ([CompanyID], [CompanyName], [CompanyTypeID]) VALUES (1, 'Acme', 1), (2, 'Bolt', 2);")
        ' The construction code row is built with NewRow and its description is set by column
        ' name, so it goes through the dataset's own column rules before Update writes it.
        Dim codes As New aConstructionCodesDataSet()
        Dim code As aConstructionCodesDataSet.aConstructionCodesRow = codes.aConstructionCodes.NewaConstructionCodesRow()
        code("ConstructionCodeDescription") = "AS4041"
        codes.aConstructionCodes.AddaConstructionCodesRow(code)
        Call New aConstructionCodesDataAdapter().Update(codes)
        Dim materials As New aMaterialsDataSet()
        ' The typed AddaMaterialsRow overload takes the description and adds the row in one call,
        ' so no separate NewRow step is needed here.
        Dim material As aMaterialsDataSet.aMaterialsRow = materials.aMaterials.AddaMaterialsRow("Carbon steel")
        Call New aMaterialsDataAdapter().Update(materials)
        ' The keys are read from the rows after Update has run. Update must therefore leave each
        ' generated key in its row, or callers would get the rows' unsaved values.
        Return (code.ConstructionCodeID, material.MaterialID)
    End Function

    ' Saves one job per (number, description, status, company) through aJobsDataAdapter.
    Friend Shared Function Jobs(parents As (ConstructionCodeID As Long, MaterialID As Long), ParamArray specs As (Number As String, Description As String, StatusID As Long, CompanyID As Long)()) As aJobsDataSet
        ' Every spec becomes a row in this one dataset, and a single Update writes them together.
        ' The unique-number test depends on that: when one row fails, its other row is not kept.
        Dim data As New aJobsDataSet()
        For Each spec In specs
            data.aJobs.AddaJobsRow(NewJob(data, parents, spec.Number, spec.Description, spec.StatusID, spec.CompanyID))
        Next
        ' The returned dataset holds the saved rows with their generated JobID values, in the same
        ' order as the specs.
        Call New aJobsDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Fills every column the tests later read back. JobDate is fixed so the round-trip assert can
    ''' compare against a known value. Each job shares the same single construction code and
    ''' material, which is why counts by those keys equal the total job count.
    ''' </summary>
    Private Shared Function NewJob(data As aJobsDataSet, parents As (ConstructionCodeID As Long, MaterialID As Long), number As String, description As String, statusID As Long, companyID As Long) As aJobsDataSet.aJobsRow
        Dim row As aJobsDataSet.aJobsRow = data.aJobs.NewaJobsRow()
        row("JobNumber") = number
        row("JobDescription") = description
        row("JobDate") = #3/1/2024#
        row.StatusID = statusID
        row.CompanyID = companyID
        row.ConstructionCodeID = parents.ConstructionCodeID
        row.MaterialID = parents.MaterialID
        Return row
    End Function

    ' Parents and three jobs: J-100 (Open, Acme), J-200 (Quoted, Acme), J-300 (Open, Bolt).
    Friend Shared Function ThreeJobs() As Long()
        ' The specs give job 1 and job 3 status 1, and job 1 and job 2 company 1. Most expected
        ' lists in the tests below are derived from this layout.
        Dim saved As aJobsDataSet = Jobs(Parents(), ("J-100", "Tank", 1L, 1L), ("J-200", "Pipe rack", 2L, 1L), ("J-300", "Tank farm", 1L, 2L))
        ' DataTable rows enumerate untyped, so Cast is needed before JobID can be read. The array
        ' keeps spec order, so ids(0) is J-100, ids(1) is J-200 and ids(2) is J-300.
        Return saved.aJobs.Cast(Of aJobsDataSet.aJobsRow)().Select(Function(row) row.JobID).ToArray()
    End Function

End Class

''' <summary>
''' Tests the aJobs table adapter and reader: loading by key and by each foreign key, paging,
''' counting, saving, deleting, and the exceptions for a missing row, a missing parent, a stale row,
''' a duplicate number and a job that still has child rows.
''' </summary>
Public Class JobsTableTests

    Public Sub New()
        ' xUnit builds a new instance of the class for every test, so this runs before each one.
        ' The exact row counts asserted below assume each test starts without rows left by
        ' another.
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim parents = JobsSeed.Parents()
        Dim saved As aJobsDataSet = JobsSeed.Jobs(parents, ("J-100", "Tank", 1L, 1L), ("J-200", "Pipe rack", 2L, 1L), ("J-300", "Tank farm", 1L, 2L))
        ' saved.aJobs(1) is J-200, the second spec, so id is J-200's generated key.
        Dim id As Long = saved.aJobs(1).JobID
        Dim adapter As New aJobsDataAdapter()

        Dim all As New aJobsDataSet()
        adapter.Fill(all)
        ' Fill with no key returns all three jobs in the order they were saved. Later tests rely
        ' on aJobs(0) being J-100 when they fill the whole table.
        Assert.Equal({"J-100", "J-200", "J-300"}, TestDatabase.Column(all.aJobs, "JobNumber"))
        Dim one As New aJobsDataSet()
        ' Fill with a key loads just that job. An unknown key throws instead of returning an empty
        ' table, as FillByUnknownJobThrowsNotFound shows.
        adapter.Fill(one, id)
        Assert.Equal("Pipe rack", CStr(one.aJobs(0)("JobDescription")))
        ' Assert.Equal on DataTable arrays compares the tables by reference. FillSchema must
        ' therefore hand back the dataset's own aJobs table rather than a new one.
        Assert.Equal(New DataTable() {one.aJobs}, adapter.FillSchema(one, SchemaType.Mapped))
        Assert.Equal(#3/1/2024#, CDate(one.aJobs(0)("JobDate")))
        Dim byStatus As New aJobsDataSet(), byCompany As New aJobsDataSet(), byCode As New aJobsDataSet(), byMaterial As New aJobsDataSet()
        adapter.FillByStatusID(byStatus, 1L)
        adapter.FillByCompanyID(byCompany, 1L)
        adapter.FillByConstructionCodeID(byCode, parents.ConstructionCodeID)
        adapter.FillByMaterialID(byMaterial, parents.MaterialID)
        ' Status 1 belongs to J-100 and J-300, and company 1 to J-100 and J-200. All three jobs
        ' share the one code and material, so those two fills give three rows each.
        Assert.Equal({"J-100", "J-300"}, TestDatabase.Column(byStatus.aJobs, "JobNumber"))
        Assert.Equal({"J-100", "J-200"}, TestDatabase.Column(byCompany.aJobs, "JobNumber"))
        Assert.Equal(3, byCode.aJobs.Count)
        Assert.Equal(3, byMaterial.aJobs.Count)

        Dim page As New aJobsDataSet(), statusPage As New aJobsDataSet(), companyPage As New aJobsDataSet(), codePage As New aJobsDataSet(), materialPage As New aJobsDataSet()
        ' The expected rows show the two numbers are rows to skip and then the most rows to
        ' return. Skipping 1 of three and taking 1 gives J-200.
        adapter.FillPage(page, 1, 1)
        ' Status 1 has J-100 and J-300; skipping 1 leaves J-300. Asking for up to 5 rows still
        ' returns only what remains.
        adapter.FillPageByStatusID(statusPage, 1L, 1, 5)
        adapter.FillPageByCompanyID(companyPage, 1L, 0, 1)
        ' All three jobs match the code; skipping 2 leaves J-300 alone.
        adapter.FillPageByConstructionCodeID(codePage, parents.ConstructionCodeID, 2, 5)
        ' Skipping 1 of the three jobs for the material and taking 1 gives J-200, the same row as
        ' the unfiltered page above.
        adapter.FillPageByMaterialID(materialPage, parents.MaterialID, 1, 1)
        Assert.Equal({"J-200"}, TestDatabase.Column(page.aJobs, "JobNumber"))
        Assert.Equal({"J-300"}, TestDatabase.Column(statusPage.aJobs, "JobNumber"))
        Assert.Equal({"J-100"}, TestDatabase.Column(companyPage.aJobs, "JobNumber"))
        Assert.Equal({"J-300"}, TestDatabase.Column(codePage.aJobs, "JobNumber"))
        Assert.Equal({"J-200"}, TestDatabase.Column(materialPage.aJobs, "JobNumber"))
        Assert.Equal(3, adapter.GetRecordCount())
        ' Counts follow the same filters as the fills: two jobs have status 1 and one job (J-300)
        ' has company 2.
        Assert.Equal(2, adapter.GetRecordCountByStatusID(1L))
        Assert.Equal(1, adapter.GetRecordCountByCompanyID(2L))
        Assert.Equal(3, adapter.GetRecordCountByConstructionCodeID(parents.ConstructionCodeID))
        Assert.Equal(3, adapter.GetRecordCountByMaterialID(parents.MaterialID))

        ' GetFillParameters exposes the parameters a later keyless Fill uses. Setting the first
        ' one to J-200's key narrows the next Fill to that job.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aJobsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({"J-200"}, TestDatabase.Column(byParameter.aJobs, "JobNumber"))

        ' In the same Update, J-100's description changes and J-300 (row 2) is deleted. The reader
        ' checks that follow read the result straight from the database.
        all.aJobs(0)("JobDescription") = "Water tank"
        all.aJobs(2).Delete()
        Call New aJobsDataAdapter().Update(all)
        Dim reader As New aJobsDataReader()
        ' Closing a reader that has never been opened is expected not to throw.
        reader.Close()
        Assert.Equal({"Water tank", "Pipe rack"}, TestDatabase.ReadColumn(reader.Open(), "JobDescription"))
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal({"J-200"}, TestDatabase.ReadColumn(reader.OpenByJobID(id), "JobNumber"))
        reader.Close()
        reader = New aJobsDataReader()
        ' J-300 was deleted by the Update above, so only J-100 still has status 1.
        Assert.Equal({"J-100"}, TestDatabase.ReadColumn(reader.OpenByStatusID(1L), "JobNumber"))
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal({"J-100", "J-200"}, TestDatabase.ReadColumn(reader.OpenByCompanyID(1L), "JobNumber"))
        reader.Close()
        reader = New aJobsDataReader()
        ' Both remaining jobs share the one construction code and material, so these reads give
        ' two rows each.
        Assert.Equal(2, TestDatabase.ReadColumn(reader.OpenByConstructionCodeID(parents.ConstructionCodeID), "JobNumber").Count)
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal(2, TestDatabase.ReadColumn(reader.OpenByMaterialID(parents.MaterialID), "JobNumber").Count)
        reader.Close()
        reader = New aJobsDataReader()
        ' DeleteByStatusID returns the number of rows removed. Status 2 has only J-200.
        Assert.Equal(1, reader.DeleteByStatusID(2L))
        reader.Close()
        reader = New aJobsDataReader()
        ' Company 1 now has only J-100 left, since J-200 went just above. With J-300 gone earlier,
        ' the count that follows must be zero.
        Assert.Equal(1, reader.DeleteByCompanyID(1L))
        reader.Close()
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownJobThrowsNotFound()
        ' 99 is a key no row has; there are not even parent rows in this test. Fill by key must
        ' raise the adapter's not-found exception rather than load nothing.
        Assert.Throws(Of aJobsDataAdapter.aJobsNotFoundException)(Sub() Call New aJobsDataAdapter().Fill(New aJobsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SavingJobOfUnknownCompanyThrowsForeignKeyNotFound()
        Dim parents = JobsSeed.Parents()
        ' Company 99 is not among the companies Parents inserts. Saving the job must fail with the
        ' company-specific foreign key exception.
        Assert.Throws(Of aJobsDataAdapter.xCompaniesForeignKeyNotFoundException)(Sub() JobsSeed.Jobs(parents, ("J-1", "Tank", 1L, 99L)))
    End Sub

    <Fact>
    Public Sub UpdateOfJobChangedSinceReadThrowsDataChanged()
        JobsSeed.ThreeJobs()
        ' Two independent datasets hold the same rows, as two users would.
        Dim mine As New aJobsDataSet(), theirs As New aJobsDataSet()
        Call New aJobsDataAdapter().Fill(mine)
        Call New aJobsDataAdapter().Fill(theirs)
        ' theirs changes only JobNote, a column mine never edits. After theirs is saved, the row
        ' in the database no longer matches the values mine read.
        theirs.aJobs(0)("JobNote") = "Rush"
        Call New aJobsDataAdapter().Update(theirs)

        mine.aJobs(0)("JobDescription") = "Tank 2"
        ' mine edits a different column, yet its Update is still expected to fail with
        ' DataChanged. The stale check therefore covers the whole row read, not only the edited
        ' column.
        Assert.Throws(Of aJobsDataAdapter.aJobsDataChangedException)(Sub() Call New aJobsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub SavingJobWithTakenUniqueNumberThrowsConstraintAndWritesNothing()
        Dim parents = JobsSeed.Parents()
        JobsSeed.Jobs(parents, ("J-100", "Tank", 1L, 1L))
        ' The unique index is created after J-100 already exists, so only the next batch can break
        ' it.
        TestDatabase.Execute("CREATE UNIQUE INDEX [aJobsNumber] ON [aJobs] ([JobNumber])")
        ' In this batch J-200 is valid and the second J-100 repeats a taken number. The adapter is
        ' expected to surface the duplicate as System.Data.ConstraintException.
        Assert.Throws(Of ConstraintException)(Sub() JobsSeed.Jobs(parents, ("J-200", "Pipe rack", 1L, 1L), ("J-100", "Tank", 1L, 1L)))
        ' A count of 1 shows J-200 was not kept either, so the failed Update wrote none of the
        ' batch.
        Assert.Equal(1, New aJobsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub ReaderAndAdapterWorkAgainAfterTheThreadTransactionEnds()
        JobsSeed.ThreeJobs()
        ' The thread data slot named by DeklaritTransaction.TransactionSlotName is where the code
        ' under test finds an ambient transaction for the current thread.
        Dim slot As LocalDataStoreSlot = System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)
        ' The reader, table adapter and query adapter are created before the transaction exists
        ' and are reused after it ends. This is what the test is checking.
        Dim reader As New aJobsDataReader(), adapter As New aJobsDataAdapter(), query As New avwJobsDataAdapter()
        Using connection As New Microsoft.Data.Sqlite.SqliteConnection(RalroLix.Configuration.ConnectionString)
            connection.Open()
            Dim transaction As IDbTransaction = connection.BeginTransaction()
            ' While the slot holds this open transaction, the read, fill and query inside the Try
            ' run with it set on the thread.
            System.Threading.Thread.SetData(slot, transaction)
            Try
                Assert.Equal(3, TestDatabase.ReadColumn(reader.Open(), "JobNumber").Count)
                reader.Close()
                adapter.Fill(New aJobsDataSet())
                ' The query adapter takes the job number filter, the description filter and a
                ' third number. Its results are not checked here, only that it runs inside the
                ' transaction.
                query.Fill(New avwJobsDataSet(), "", "", 9L)
                transaction.Commit()
            Finally
                ' Clearing the slot in Finally keeps a failed assert inside the Try from leaving
                ' the thread pointing at a transaction whose connection the Using block is about
                ' to dispose.
                System.Threading.Thread.SetData(slot, Nothing)
            End Try
        End Using

        ' The same reader and adapters, with the slot now empty, must read all three jobs again.
        Assert.Equal(3, TestDatabase.ReadColumn(reader.Open(), "JobNumber").Count)
        reader.Close()
        Dim all As New aJobsDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aJobs.Count)
        Assert.Equal(3, query.GetRecordCount("", "", 9L))
    End Sub

    <Fact>
    Public Sub DeleteOfJobWithSectionsThrowsInvalidDelete()
        Dim ids As Long() = JobsSeed.ThreeJobs()
        ' The section is written with raw SQL against ids(0), which is J-100, so no section
        ' adapter is involved in the setup.
        TestDatabase.Execute("INSERT INTO [aJobSections] ([JobSectionDescription], [JobID]) VALUES ('Shell', " & ids(0) & ")")
        Dim jobs As New aJobsDataSet()
        Call New aJobsDataAdapter().Fill(jobs)
        ' A full Fill lists J-100 first, so this marks the job that owns the section for deletion.
        jobs.aJobs(0).Delete()
        ' The adapter is expected to refuse the delete with an exception named after the child
        ' table, aJobSections.
        Assert.Throws(Of aJobsDataAdapter.aJobSectionsInvalidDeleteException)(Sub() Call New aJobsDataAdapter().Update(jobs))
    End Sub

End Class

Public Class JobSectionsTableTests

    Public Sub New()
        ' Runs before each test, for the same reason as in JobsTableTests.
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Saves one section per description, all under the given job and with JobSectionSelect set.
    ''' Every row goes through a single Update, and the returned dataset carries the generated keys.
    ''' </summary>
    Private Shared Function Save(jobID As Long, ParamArray descriptions As String()) As aJobSectionsDataSet
        Dim data As New aJobSectionsDataSet()
        For Each description As String In descriptions
            Dim row As aJobSectionsDataSet.aJobSectionsRow = data.aJobSections.NewaJobSectionsRow()
            row("JobSectionDescription") = description
            row("JobSectionSelect") = True
            row.JobID = jobID
            data.aJobSections.AddaJobSectionsRow(row)
        Next
        Call New aJobSectionsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim jobs As Long() = JobsSeed.ThreeJobs()
        Save(jobs(0), "Shell", "Nozzles")
        ' id is the key of Supports, the only section of J-200.
        Dim id As Long = Save(jobs(1), "Supports").aJobSections(0).JobSectionID
        Dim adapter As New aJobSectionsDataAdapter()

        Dim all As New aJobSectionsDataSet()
        adapter.Fill(all)
        Assert.Equal({"Shell", "Nozzles", "Supports"}, TestDatabase.Column(all.aJobSections, "JobSectionDescription"))
        Dim one As New aJobSectionsDataSet(), byJob As New aJobSectionsDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"Supports"}, TestDatabase.Column(one.aJobSections, "JobSectionDescription"))
        adapter.FillByJobID(byJob, jobs(0))
        Assert.Equal({"Shell", "Nozzles"}, TestDatabase.Column(byJob.aJobSections, "JobSectionDescription"))
        Dim page As New aJobSectionsDataSet(), jobPage As New aJobSectionsDataSet()
        ' Skipping 2 of the three sections leaves Supports; the limit of 5 does not matter. In the
        ' job page, J-100's sections are Shell and Nozzles, and skipping 1 and taking 1 gives
        ' Nozzles.
        adapter.FillPage(page, 2, 5)
        adapter.FillPageByJobID(jobPage, jobs(0), 1, 1)
        Assert.Equal({"Supports"}, TestDatabase.Column(page.aJobSections, "JobSectionDescription"))
        Assert.Equal({"Nozzles"}, TestDatabase.Column(jobPage.aJobSections, "JobSectionDescription"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByJobID(jobs(0)))
        ' Setting the first fill parameter to Supports' key makes the next keyless Fill load just
        ' that section.
        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New aJobSectionsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({"Supports"}, TestDatabase.Column(byParameter.aJobSections, "JobSectionDescription"))

        all.aJobSections(0)("JobSectionDescription") = "Shell course"
        ' A summary row now points at Supports. The Update below still deletes Supports, so an
        ' aQuoteSummary row is not expected to block the delete the way an aQuotes row does.
        TestDatabase.Execute("INSERT INTO [aQuoteSummary] ([JobSectionID]) VALUES (" & id & ")")
        ' Row 2 of the full fill is Supports. It is deleted in the same Update that renames Shell.
        all.aJobSections(2).Delete()
        Call New aJobSectionsDataAdapter().Update(all)
        Dim reader As New aJobSectionsDataReader()
        Assert.Equal({"Shell course", "Nozzles"}, TestDatabase.ReadColumn(reader.Open(), "JobSectionDescription"))
        reader.Close()
        reader = New aJobSectionsDataReader()
        ' all.aJobSections(1) is Nozzles, whose key is still valid after the Update.
        Assert.Equal({"Nozzles"}, TestDatabase.ReadColumn(reader.OpenByJobSectionID(all.aJobSections(1).JobSectionID), "JobSectionDescription"))
        reader.Close()
        reader = New aJobSectionsDataReader()
        Assert.Equal(2, TestDatabase.ReadColumn(reader.OpenByJobID(jobs(0)), "JobSectionDescription").Count)
        reader.Close()
        reader = New aJobSectionsDataReader()
        ' Both remaining sections belong to J-100, so deleting by that job removes two rows and
        ' leaves the table empty.
        Assert.Equal(2, reader.DeleteByJobID(jobs(0)))
        reader.Close()
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownSectionThrowsNotFound()
        ' Key 99 matches no section, so Fill by key must raise the not-found exception.
        Assert.Throws(Of aJobSectionsDataAdapter.aJobSectionsNotFoundException)(Sub() Call New aJobSectionsDataAdapter().Fill(New aJobSectionsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SavingSectionOfUnknownJobThrowsForeignKeyNotFound()
        ' Job 99 does not exist; this test seeds no jobs at all. The section's save must fail with
        ' the aJobs foreign key exception.
        Assert.Throws(Of aJobSectionsDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Save(99L, "Shell"))
    End Sub

    <Fact>
    Public Sub UpdateOfSectionChangedSinceReadThrowsDataChanged()
        Save(JobsSeed.ThreeJobs()(0), "Shell")
        Dim mine As New aJobSectionsDataSet(), theirs As New aJobSectionsDataSet()
        Call New aJobSectionsDataAdapter().Fill(mine)
        Call New aJobSectionsDataAdapter().Fill(theirs)
        ' theirs changes only JobSectionSelect, yet mine's later edit of the description is
        ' expected to be rejected as stale.
        theirs.aJobSections(0)("JobSectionSelect") = False
        Call New aJobSectionsDataAdapter().Update(theirs)

        mine.aJobSections(0)("JobSectionDescription") = "Shell course"
        Assert.Throws(Of aJobSectionsDataAdapter.aJobSectionsDataChangedException)(Sub() Call New aJobSectionsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfSectionWithQuotesThrowsInvalidDelete()
        Dim id As Long = Save(JobsSeed.ThreeJobs()(0), "Shell").aJobSections(0).JobSectionID
        ' A quote is attached to the section with raw SQL. Unlike the summary row in the first
        ' test, it is expected to block the section's deletion.
        TestDatabase.Execute("INSERT INTO [aQuotes] ([QuoteDescription], [JobSectionID]) VALUES ('Rolling', " & id & ")")
        Dim sections As New aJobSectionsDataSet()
        Call New aJobSectionsDataAdapter().Fill(sections)
        sections.aJobSections(0).Delete()
        Assert.Throws(Of aJobSectionsDataAdapter.aQuotesInvalidDeleteException)(Sub() Call New aJobSectionsDataAdapter().Update(sections))
    End Sub

End Class

Public Class JobPartsTableTests

    Public Sub New()
        ' Runs before each test, as in the classes above. It then inserts the two parts that
        ' PartID 1 and 2 in the tests refer to; part 99 is left absent on purpose.
        TestDatabase.Create()
        TestDatabase.Execute("INSERT INTO [aParts] ([PartID], [PartNumber], [PartName], [PartDescription]) VALUES (1, 'P-10', 'Elbow', '90 degree elbow'), (2, 'P-20', 'Flange', 'Slip-on flange')")
    End Sub

    ''' <summary>
    ''' Saves one job part per (PartID, HeatNumber) under the given job. Each row has length 1.5,
    ''' and all rows go through one Update.
    ''' </summary>
    Private Shared Function Save(jobID As Long, ParamArray parts As (PartID As Long, HeatNumber As String)()) As aJobPartsDataSet
        Dim data As New aJobPartsDataSet()
        For Each part In parts
            Dim row As aJobPartsDataSet.aJobPartsRow = data.aJobParts.NewaJobPartsRow()
            row("JobPartHeatNumber") = part.HeatNumber
            row("JobPartLength") = 1.5D
            row.PartID = part.PartID
            row.JobID = jobID
            data.aJobParts.AddaJobPartsRow(row)
        Next
        Call New aJobPartsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim jobs As Long() = JobsSeed.ThreeJobs()
        Save(jobs(0), (1L, "H1"), (2L, "H2"))
        ' id is the key of H3, the only part of J-200.
        Dim id As Long = Save(jobs(1), (1L, "H3")).aJobParts(0).JobPartID
        Dim adapter As New aJobPartsDataAdapter()

        Dim all As New aJobPartsDataSet()
        adapter.Fill(all)
        Assert.Equal({"H1", "H2", "H3"}, TestDatabase.Column(all.aJobParts, "JobPartHeatNumber"))
        ' The decimal length must come back as exactly 1.5.
        Assert.Equal(1.5D, CDec(all.aJobParts(0)("JobPartLength")))
        Dim one As New aJobPartsDataSet(), byJob As New aJobPartsDataSet(), byPart As New aJobPartsDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"H3"}, TestDatabase.Column(one.aJobParts, "JobPartHeatNumber"))
        adapter.FillByJobID(byJob, jobs(0))
        adapter.FillByPartID(byPart, 1L)
        Assert.Equal({"H1", "H2"}, TestDatabase.Column(byJob.aJobParts, "JobPartHeatNumber"))
        ' Part 1 is used by H1 (J-100) and H3 (J-200), so filtering by part spans both jobs.
        Assert.Equal({"H1", "H3"}, TestDatabase.Column(byPart.aJobParts, "JobPartHeatNumber"))
        Dim page As New aJobPartsDataSet(), jobPage As New aJobPartsDataSet(), partPage As New aJobPartsDataSet()
        ' Skipping 1 of three gives H2. Skipping 0 of J-100's two parts and taking 1 gives H1.
        ' Skipping 1 of part 1's two rows leaves H3.
        adapter.FillPage(page, 1, 1)
        adapter.FillPageByJobID(jobPage, jobs(0), 0, 1)
        adapter.FillPageByPartID(partPage, 1L, 1, 5)
        Assert.Equal({"H2"}, TestDatabase.Column(page.aJobParts, "JobPartHeatNumber"))
        Assert.Equal({"H1"}, TestDatabase.Column(jobPage.aJobParts, "JobPartHeatNumber"))
        Assert.Equal({"H3"}, TestDatabase.Column(partPage.aJobParts, "JobPartHeatNumber"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByJobID(jobs(0)))
        ' Only H2 uses part 2.
        Assert.Equal(1, adapter.GetRecordCountByPartID(2L))
        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New aJobPartsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({"H3"}, TestDatabase.Column(byParameter.aJobParts, "JobPartHeatNumber"))

        ' H1 is renamed and H3 (row 2) is deleted in one Update. That leaves H1A and H2, both
        ' under J-100.
        all.aJobParts(0)("JobPartHeatNumber") = "H1A"
        all.aJobParts(2).Delete()
        Call New aJobPartsDataAdapter().Update(all)
        Dim reader As New aJobPartsDataReader()
        Assert.Equal({"H1A", "H2"}, TestDatabase.ReadColumn(reader.Open(), "JobPartHeatNumber"))
        reader.Close()
        reader = New aJobPartsDataReader()
        ' all.aJobParts(1) is H2.
        Assert.Equal({"H2"}, TestDatabase.ReadColumn(reader.OpenByJobPartID(all.aJobParts(1).JobPartID), "JobPartHeatNumber"))
        reader.Close()
        reader = New aJobPartsDataReader()
        Assert.Equal({"H1A", "H2"}, TestDatabase.ReadColumn(reader.OpenByJobID(jobs(0)), "JobPartHeatNumber"))
        reader.Close()
        reader = New aJobPartsDataReader()
        Assert.Equal({"H2"}, TestDatabase.ReadColumn(reader.OpenByPartID(2L), "JobPartHeatNumber"))
        reader.Close()
        reader = New aJobPartsDataReader()
        ' H2 is the only row left with part 2. Removing it leaves H1A as J-100's only part, so the
        ' next delete by job removes exactly one row.
        Assert.Equal(1, reader.DeleteByPartID(2L))
        reader.Close()
        reader = New aJobPartsDataReader()
        Assert.Equal(1, reader.DeleteByJobID(jobs(0)))
        reader.Close()
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownJobPartThrowsNotFound()
        Assert.Throws(Of aJobPartsDataAdapter.aJobPartsNotFoundException)(Sub() Call New aJobPartsDataAdapter().Fill(New aJobPartsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SavingJobPartOfUnknownPartThrowsForeignKeyNotFound()
        Dim jobs As Long() = JobsSeed.ThreeJobs()
        ' Part 99 is not among the two parts the constructor inserts, so the save must fail with
        ' the aParts foreign key exception.
        Assert.Throws(Of aJobPartsDataAdapter.aPartsForeignKeyNotFoundException)(Sub() Save(jobs(0), (99L, "H1")))
    End Sub

    <Fact>
    Public Sub UpdateOfJobPartChangedSinceReadThrowsDataChanged()
        Save(JobsSeed.ThreeJobs()(0), (1L, "H1"))
        Dim mine As New aJobPartsDataSet(), theirs As New aJobPartsDataSet()
        Call New aJobPartsDataAdapter().Fill(mine)
        Call New aJobPartsDataAdapter().Fill(theirs)
        ' theirs changes only JobPartWeld3 before saving. That column is untouched by mine, yet it
        ' is enough to make mine's Update fail as stale.
        theirs.aJobParts(0)("JobPartWeld3") = 7L
        Call New aJobPartsDataAdapter().Update(theirs)

        mine.aJobParts(0)("JobPartHeatNumber") = "H9"
        Assert.Throws(Of aJobPartsDataAdapter.aJobPartsDataChangedException)(Sub() Call New aJobPartsDataAdapter().Update(mine))
    End Sub

End Class

Public Class JobTestsTableTests

    Public Sub New()
        TestDatabase.Create()
        ' Runs before each test, as in the classes above. It then inserts the two tests that
        ' TestID 1 and 2 refer to.
        TestDatabase.Execute("INSERT INTO [aTests] ([TestID], [TestDescription]) VALUES (1, 'Radiography'), (2, 'Dye penetrant')")
    End Sub

    ''' <summary>
    ''' Saves one job test per (TestID, Percentage) under the given job, all in one Update.
    ''' </summary>
    Private Shared Function Save(jobID As Long, ParamArray tests As (TestID As Long, Percentage As Decimal)()) As aJobTestsDataSet
        Dim data As New aJobTestsDataSet()
        For Each test In tests
            Dim row As aJobTestsDataSet.aJobTestsRow = data.aJobTests.NewaJobTestsRow()
            row("JobTestPercentage") = test.Percentage
            row.TestID = test.TestID
            row.JobID = jobID
            data.aJobTests.AddaJobTestsRow(row)
        Next
        Call New aJobTestsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim jobs As Long() = JobsSeed.ThreeJobs()
        Save(jobs(0), (1L, 10D), (2L, 20D))
        Dim id As Long = Save(jobs(1), (1L, 12.5D)).aJobTests(0).JobTestID
        Dim adapter As New aJobTestsDataAdapter()

        Dim all As New aJobTestsDataSet()
        adapter.Fill(all)
        ' TestDatabase.Column returns the values as text, so the decimals are compared as "10",
        ' "20" and "12.5".
        Assert.Equal({"10", "20", "12.5"}, TestDatabase.Column(all.aJobTests, "JobTestPercentage"))
        Dim one As New aJobTestsDataSet(), byJob As New aJobTestsDataSet(), byTest As New aJobTestsDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"12.5"}, TestDatabase.Column(one.aJobTests, "JobTestPercentage"))
        adapter.FillByJobID(byJob, jobs(0))
        adapter.FillByTestID(byTest, 1L)
        Assert.Equal({"10", "20"}, TestDatabase.Column(byJob.aJobTests, "JobTestPercentage"))
        Assert.Equal({"10", "12.5"}, TestDatabase.Column(byTest.aJobTests, "JobTestPercentage"))
        Dim page As New aJobTestsDataSet(), jobPage As New aJobTestsDataSet(), testPage As New aJobTestsDataSet()
        ' Skipping 1 of three gives 20. Skipping 1 of J-100's two rows gives 20 too. Skipping 0 of
        ' test 1's rows (10 and 12.5) and taking 1 gives 10.
        adapter.FillPage(page, 1, 1)
        adapter.FillPageByJobID(jobPage, jobs(0), 1, 5)
        adapter.FillPageByTestID(testPage, 1L, 0, 1)
        Assert.Equal({"20"}, TestDatabase.Column(page.aJobTests, "JobTestPercentage"))
        Assert.Equal({"20"}, TestDatabase.Column(jobPage.aJobTests, "JobTestPercentage"))
        Assert.Equal({"10"}, TestDatabase.Column(testPage.aJobTests, "JobTestPercentage"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByJobID(jobs(0)))
        Assert.Equal(1, adapter.GetRecordCountByTestID(2L))
        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New aJobTestsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({"12.5"}, TestDatabase.Column(byParameter.aJobTests, "JobTestPercentage"))

        ' 10 becomes 15, and 12.5 (row 2, J-200's only test) is deleted in the same Update.
        all.aJobTests(0)("JobTestPercentage") = 15D
        all.aJobTests(2).Delete()
        Call New aJobTestsDataAdapter().Update(all)
        Dim reader As New aJobTestsDataReader()
        Assert.Equal({"15", "20"}, TestDatabase.ReadColumn(reader.Open(), "JobTestPercentage"))
        reader.Close()
        reader = New aJobTestsDataReader()
        Assert.Equal({"20"}, TestDatabase.ReadColumn(reader.OpenByJobTestID(all.aJobTests(1).JobTestID), "JobTestPercentage"))
        reader.Close()
        reader = New aJobTestsDataReader()
        Assert.Equal({"15", "20"}, TestDatabase.ReadColumn(reader.OpenByJobID(jobs(0)), "JobTestPercentage"))
        reader.Close()
        reader = New aJobTestsDataReader()
        Assert.Equal({"20"}, TestDatabase.ReadColumn(reader.OpenByTestID(2L), "JobTestPercentage"))
        reader.Close()
        reader = New aJobTestsDataReader()
        ' Test 2 is used only by the 20 row. The 15 row is then J-100's last one, so each delete
        ' removes one row.
        Assert.Equal(1, reader.DeleteByTestID(2L))
        reader.Close()
        reader = New aJobTestsDataReader()
        Assert.Equal(1, reader.DeleteByJobID(jobs(0)))
        reader.Close()
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownJobTestThrowsNotFound()
        Assert.Throws(Of aJobTestsDataAdapter.aJobTestsNotFoundException)(Sub() Call New aJobTestsDataAdapter().Fill(New aJobTestsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SavingJobTestOfUnknownTestThrowsForeignKeyNotFound()
        Dim jobs As Long() = JobsSeed.ThreeJobs()
        Assert.Throws(Of aJobTestsDataAdapter.aTestsForeignKeyNotFoundException)(Sub() Save(jobs(0), (99L, 10D)))
    End Sub

    <Fact>
    Public Sub UpdateOfJobTestChangedSinceReadThrowsDataChanged()
        Save(JobsSeed.ThreeJobs()(0), (1L, 10D))
        Dim mine As New aJobTestsDataSet(), theirs As New aJobTestsDataSet()
        Call New aJobTestsDataAdapter().Fill(mine)
        Call New aJobTestsDataAdapter().Fill(theirs)
        ' theirs moves the row to test 2. That changes a key column rather than a value column,
        ' and mine's Update must still be refused.
        theirs.aJobTests(0).TestID = 2L
        Call New aJobTestsDataAdapter().Update(theirs)

        mine.aJobTests(0)("JobTestPercentage") = 50D
        Assert.Throws(Of aJobTestsDataAdapter.aJobTestsDataChangedException)(Sub() Call New aJobTestsDataAdapter().Update(mine))
    End Sub

End Class

Public Class ClientSupplyTableTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Saves one client supply row per part number under the given job, each with the same date and
    ''' a quantity of 4, in one Update.
    ''' </summary>
    Private Shared Function Save(jobID As Long, ParamArray partNumbers As String()) As aClientSupplyDataSet
        Dim data As New aClientSupplyDataSet()
        For Each partNumber As String In partNumbers
            Dim row As aClientSupplyDataSet.aClientSupplyRow = data.aClientSupply.NewaClientSupplyRow()
            row("ClientSupplyPartNumber") = partNumber
            row("ClientSupplyDate") = #5/2/2024#
            row("ClientSupplyQuantity") = 4D
            row.JobID = jobID
            data.aClientSupply.AddaClientSupplyRow(row)
        Next
        Call New aClientSupplyDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim jobs As Long() = JobsSeed.ThreeJobs()
        Save(jobs(0), "CS-1", "CS-2")
        ' id is the key of CS-3, the only row of J-200.
        Dim id As Long = Save(jobs(1), "CS-3").aClientSupply(0).ClientSupplyID
        Dim adapter As New aClientSupplyDataAdapter()

        Dim all As New aClientSupplyDataSet()
        adapter.Fill(all)
        Assert.Equal({"CS-1", "CS-2", "CS-3"}, TestDatabase.Column(all.aClientSupply, "ClientSupplyPartNumber"))
        ' The date set in Save must come back unchanged.
        Assert.Equal(#5/2/2024#, CDate(all.aClientSupply(0)("ClientSupplyDate")))
        Dim one As New aClientSupplyDataSet(), byJob As New aClientSupplyDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"CS-3"}, TestDatabase.Column(one.aClientSupply, "ClientSupplyPartNumber"))
        adapter.FillByJobID(byJob, jobs(0))
        Assert.Equal({"CS-1", "CS-2"}, TestDatabase.Column(byJob.aClientSupply, "ClientSupplyPartNumber"))
        Dim page As New aClientSupplyDataSet(), jobPage As New aClientSupplyDataSet()
        ' Skipping 1 gives CS-2 both for the whole table and for J-100's two rows.
        adapter.FillPage(page, 1, 1)
        adapter.FillPageByJobID(jobPage, jobs(0), 1, 5)
        Assert.Equal({"CS-2"}, TestDatabase.Column(page.aClientSupply, "ClientSupplyPartNumber"))
        Assert.Equal({"CS-2"}, TestDatabase.Column(jobPage.aClientSupply, "ClientSupplyPartNumber"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByJobID(jobs(0)))
        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New aClientSupplyDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({"CS-3"}, TestDatabase.Column(byParameter.aClientSupply, "ClientSupplyPartNumber"))

        ' Only CS-1 gets a used quantity; CS-2 never has one set. CS-3 (row 2) is deleted in the
        ' same Update.
        all.aClientSupply(0)("ClientSupplyQuantityUsed") = 2D
        all.aClientSupply(2).Delete()
        Call New aClientSupplyDataAdapter().Update(all)
        Dim reader As New aClientSupplyDataReader()
        ' CS-2's unset used quantity reads back as an empty string.
        Assert.Equal({"2", ""}, TestDatabase.ReadColumn(reader.Open(), "ClientSupplyQuantityUsed"))
        reader.Close()
        reader = New aClientSupplyDataReader()
        Assert.Equal({"CS-2"}, TestDatabase.ReadColumn(reader.OpenByClientSupplyID(all.aClientSupply(1).ClientSupplyID), "ClientSupplyPartNumber"))
        reader.Close()
        reader = New aClientSupplyDataReader()
        Assert.Equal({"CS-1", "CS-2"}, TestDatabase.ReadColumn(reader.OpenByJobID(jobs(0)), "ClientSupplyPartNumber"))
        reader.Close()
        reader = New aClientSupplyDataReader()
        ' CS-1 and CS-2 both belong to J-100, so one delete by job empties the table.
        Assert.Equal(2, reader.DeleteByJobID(jobs(0)))
        reader.Close()
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownClientSupplyThrowsNotFound()
        Assert.Throws(Of aClientSupplyDataAdapter.aClientSupplyNotFoundException)(Sub() Call New aClientSupplyDataAdapter().Fill(New aClientSupplyDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SavingClientSupplyOfUnknownJobThrowsForeignKeyNotFound()
        ' Job 99 does not exist, so saving the row must fail with the aJobs foreign key exception.
        Assert.Throws(Of aClientSupplyDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Save(99L, "CS-1"))
    End Sub

    <Fact>
    Public Sub UpdateOfClientSupplyChangedSinceReadThrowsDataChanged()
        Save(JobsSeed.ThreeJobs()(0), "CS-1")
        Dim mine As New aClientSupplyDataSet(), theirs As New aClientSupplyDataSet()
        Call New aClientSupplyDataAdapter().Fill(mine)
        Call New aClientSupplyDataAdapter().Fill(theirs)
        ' theirs sets only the return date. mine later edits the part number, and that Update must
        ' be refused as stale.
        theirs.aClientSupply(0)("ClientSupplyReturnDate") = #6/1/2024#
        Call New aClientSupplyDataAdapter().Update(theirs)

        mine.aClientSupply(0)("ClientSupplyPartNumber") = "CS-9"
        Assert.Throws(Of aClientSupplyDataAdapter.aClientSupplyDataChangedException)(Sub() Call New aClientSupplyDataAdapter().Update(mine))
    End Sub

End Class

''' <summary>
''' Tests the view adapters and readers that join jobs and their child rows with names from other
''' tables. For the keys, 0 means no filter, and an empty string leaves a text filter off.
''' </summary>
Public Class JobQueryTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub JobsQueryFiltersPagesCountsAndOrders()
        JobsSeed.ThreeJobs()
        Dim adapter As New avwJobsDataAdapter()

        Dim found As New avwJobsDataSet()
        ' Job number filter "", description filter "Tank". Both J-100 ("Tank") and J-300 ("Tank
        ' farm") match, and the default order lists J-300 first.
        adapter.Fill(found, "", "Tank", 2L)
        Assert.Equal({"J-300", "J-100"}, TestDatabase.Column(found.aJobs, "JobNumber"))
        ' CompanyName and StatusName come from the companies and statuses that JobsSeed.Parents
        ' inserts, matched by each job's keys.
        Assert.Equal({"Bolt", "Acme"}, TestDatabase.Column(found.aJobs, "CompanyName"))
        Assert.Equal({"Open", "Open"}, TestDatabase.Column(found.aJobs, "StatusName"))
        Dim page As New avwJobsDataSet()
        ' "J-" matches all three jobs. In the default order (J-300, J-200, J-100), skipping 1 and
        ' taking 1 gives J-200.
        adapter.FillPage(page, "J-", "", 3L, 1, 1)
        Assert.Equal({"J-200"}, TestDatabase.Column(page.aJobs, "JobNumber"))
        Assert.Equal(3, adapter.GetRecordCount("J-", "", 3L))
        Dim again As New avwJobsDataSet(), firstPage As New avwJobsDataSet()
        ' Fill with no arguments runs with the adapter's current parameters. Here they came from
        ' GetRecordCount("J-", "", 3L), which matched all three jobs.
        adapter.Fill(again)
        adapter.FillPage(firstPage, 0, 1)
        Assert.Equal({"J-300", "J-200", "J-100"}, TestDatabase.Column(again.aJobs, "JobNumber"))
        Assert.Equal({"J-300"}, TestDatabase.Column(firstPage.aJobs, "JobNumber"))

        ' The Filter text names the companies table by the alias T2 and stays on the adapter. It
        ' applies to the Fill and the count that follow.
        adapter.Filter = "T2.[CompanyName] = 'Acme'"
        ' Replacing Order with a single ascending JobID attribute gives J-100 before J-200, the
        ' order in which they were saved.
        adapter.Order = New ArrayList From {New avwJobsDataAdapter.OrderAttribute(avwJobsDataAdapter.Attribute.JobID)}
        Dim acme As New avwJobsDataSet()
        adapter.Fill(acme, "", "", 3L)
        Assert.Equal({"J-100", "J-200"}, TestDatabase.Column(acme.aJobs, "JobNumber"))
        ' The count honours the Filter too: two of the three jobs belong to Acme.
        Assert.Equal(2, adapter.GetRecordCount("", "", 3L))

        Dim reader As New avwJobsDataReader()
        ' The reader with the same arguments must return the same job numbers, in the same order,
        ' as the adapter's fill.
        Assert.Equal(TestDatabase.Column(found.aJobs, "JobNumber"), TestDatabase.ReadColumn(reader.Open("", "Tank", 2L), "JobNumber"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub JobDetailsQueryFillsPagesAndCountsOneJob()
        Dim ids As Long() = JobsSeed.ThreeJobs()
        Dim adapter As New avwJobDetailsDataAdapter()

        Dim one As New avwJobDetailsDataSet()
        ' ids(2) is J-300, which belongs to company 2 (Bolt).
        adapter.Fill(one, ids(2))
        Assert.Equal({"J-300"}, TestDatabase.Column(one.aJobs, "JobNumber"))
        Assert.Equal({"Bolt"}, TestDatabase.Column(one.aJobs, "CompanyName"))
        Assert.Equal(1, adapter.GetRecordCount(ids(1)))
        Dim page As New avwJobDetailsDataSet(), again As New avwJobDetailsDataSet()
        adapter.FillPage(page, ids(1), 0, 5)
        Assert.Equal({"J-200"}, TestDatabase.Column(page.aJobs, "JobNumber"))
        ' The keyless Fill reuses the key from the last call, FillPage with ids(1), so it returns
        ' J-200.
        adapter.Fill(again)
        Assert.Equal({"J-200"}, TestDatabase.Column(again.aJobs, "JobNumber"))
        ' J-100 belongs to Acme, so with this filter a fill for ids(0) is expected to return no
        ' rows rather than throw.
        adapter.Filter = "T2.[CompanyName] = 'Bolt'"
        Dim none As New avwJobDetailsDataSet()
        adapter.Fill(none, ids(0))
        Assert.Equal(0, none.aJobs.Count)

        Dim reader As New avwJobDetailsDataReader()
        Assert.Equal(TestDatabase.Column(one.aJobs, "JobDescription"), TestDatabase.ReadColumn(reader.Open(ids(2)), "JobDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub JobSectionsQueryFillsByJobPagesCountsAndOrders()
        Dim ids As Long() = JobsSeed.ThreeJobs()
        ' Sections are inserted with raw SQL: Shell and Nozzles under J-100, and Supports under
        ' J-200. Nozzles has JobSectionSelect 0, and the fills below still return it.
        TestDatabase.Execute("INSERT INTO [aJobSections] ([JobSectionDescription], [JobSectionSelect], [JobID]) VALUES ('Shell', 1, " & ids(0) & "), ('Nozzles', 0, " & ids(0) & "), ('Supports', 1, " & ids(1) & ")")
        Dim adapter As New avwJobSectionsDataAdapter()

        Dim byJob As New avwJobSectionsDataSet(), all As New avwJobSectionsDataSet()
        adapter.Fill(byJob, ids(0))
        ' A job key of 0 returns sections of every job.
        adapter.Fill(all, 0L)
        Assert.Equal({"Shell", "Nozzles"}, TestDatabase.Column(byJob.aJobSections, "JobSectionDescription"))
        Assert.Equal(3, all.aJobSections.Count)
        Dim page As New avwJobSectionsDataSet(), again As New avwJobSectionsDataSet()
        ' Across all three sections, skipping 1 and taking 1 gives Nozzles.
        adapter.FillPage(page, 0L, 1, 1)
        Assert.Equal({"Nozzles"}, TestDatabase.Column(page.aJobSections, "JobSectionDescription"))
        ' The keyless Fill reuses the 0 from FillPage, so all three sections come back.
        adapter.Fill(again)
        Assert.Equal(3, again.aJobSections.Count)
        Assert.Equal(2, adapter.GetRecordCount(ids(0)))
        Assert.Equal(3, adapter.GetRecordCount(0L))
        ' Order starts non-empty enough to add to. Adding an ascending description attribute sorts
        ' all three sections alphabetically.
        adapter.Order.Add(New avwJobSectionsDataAdapter.OrderAttribute(avwJobSectionsDataAdapter.Attribute.JobSectionDescription))
        Dim ordered As New avwJobSectionsDataSet()
        adapter.Fill(ordered, 0L)
        Assert.Equal({"Nozzles", "Shell", "Supports"}, TestDatabase.Column(ordered.aJobSections, "JobSectionDescription"))

        Dim reader As New avwJobSectionsDataReader()
        ' The reader has its own Order list, so the same attribute must be added to it to match
        ' the adapter's sorted result.
        reader.Order.Add(New avwJobSectionsDataReader.OrderAttribute(avwJobSectionsDataReader.Attribute.JobSectionDescription))
        Assert.Equal(TestDatabase.Column(ordered.aJobSections, "JobSectionDescription"), TestDatabase.ReadColumn(reader.Open(0L), "JobSectionDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub JobPartsQueryFillsByJobAndPartPagesAndCounts()
        Dim ids As Long() = JobsSeed.ThreeJobs()
        ' Parts and job parts are inserted with raw SQL. C1 (part 1) and C2 (part 2) belong to
        ' J-100, and C3 (part 1) to J-200.
        TestDatabase.Execute("INSERT INTO [aParts] ([PartID], [PartNumber], [PartName]) VALUES (1, 'P-10', 'Elbow'), (2, 'P-20', 'Flange');" &
                             "INSERT INTO [aJobParts] ([JobPartHeatCertificate], [JobPartLength], [PartID], [JobID]) VALUES ('C1', 1.5, 1, " & ids(0) & "), ('C2', 2, 2, " & ids(0) & "), ('C3', 3, 1, " & ids(1) & ")")
        Dim adapter As New avwJobPartsDataAdapter()

        Dim byJob As New avwJobPartsDataSet(), byPart As New avwJobPartsDataSet(), both As New avwJobPartsDataSet()
        ' The two keys are job and part; 0 leaves either one unfiltered. Both set selects J-100's
        ' part-1 row only.
        adapter.Fill(byJob, ids(0), 0L)
        adapter.Fill(byPart, 0L, 1L)
        adapter.Fill(both, ids(0), 1L)
        Assert.Equal({"C1", "C2"}, TestDatabase.Column(byJob.aJobParts, "JobPartHeatCertificate"))
        ' PartName is read from aParts through each job part's PartID.
        Assert.Equal({"Elbow", "Flange"}, TestDatabase.Column(byJob.aJobParts, "PartName"))
        Assert.Equal({"C1", "C3"}, TestDatabase.Column(byPart.aJobParts, "JobPartHeatCertificate"))
        ' The 1.5 length inserted in SQL reads back as the text "1.5".
        Assert.Equal({"1.5"}, TestDatabase.Column(both.aJobParts, "JobPartLength"))
        Dim page As New avwJobPartsDataSet(), again As New avwJobPartsDataSet()
        ' With neither key filtered, skipping 2 of three rows leaves C3.
        adapter.FillPage(page, 0L, 0L, 2, 5)
        Assert.Equal({"C3"}, TestDatabase.Column(page.aJobParts, "JobPartHeatCertificate"))
        ' The keyless Fill reuses the two zeros from FillPage and returns all three rows.
        adapter.Fill(again)
        Assert.Equal(3, again.aJobParts.Count)
        Assert.Equal(2, adapter.GetRecordCount(0L, 1L))
        Assert.Equal(3, adapter.GetRecordCount(0L, 0L))

        Dim reader As New avwJobPartsDataReader()
        Assert.Equal(TestDatabase.Column(byJob.aJobParts, "JobPartHeatCertificate"), TestDatabase.ReadColumn(reader.Open(ids(0), 0L), "JobPartHeatCertificate"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub JobTestsQueryFillsByJobAndTestPagesAndCounts()
        Dim ids As Long() = JobsSeed.ThreeJobs()
        ' Tests 1 and 2 are inserted, then percentages 10 (test 1) and 20 (test 2) for J-100 and
        ' 30 (test 1) for J-200.
        TestDatabase.Execute("INSERT INTO [aTests] ([TestID], [TestDescription]) VALUES (1, 'Radiography'), (2, 'Dye penetrant');" &
                             "INSERT INTO [aJobTests] ([JobTestPercentage], [TestID], [JobID]) VALUES (10, 1, " & ids(0) & "), (20, 2, " & ids(0) & "), (30, 1, " & ids(1) & ")")
        Dim adapter As New avwJobTestsDataAdapter()

        Dim byJob As New avwJobTestsDataSet(), byTest As New avwJobTestsDataSet(), both As New avwJobTestsDataSet()
        adapter.Fill(byJob, ids(0), 0L)
        adapter.Fill(byTest, 0L, 1L)
        ' J-100 with test 2 matches only the 20 row.
        adapter.Fill(both, ids(0), 2L)
        Assert.Equal({"10", "20"}, TestDatabase.Column(byJob.aJobTests, "JobTestPercentage"))
        Assert.Equal({"10", "30"}, TestDatabase.Column(byTest.aJobTests, "JobTestPercentage"))
        Assert.Equal({"20"}, TestDatabase.Column(both.aJobTests, "JobTestPercentage"))
        Dim page As New avwJobTestsDataSet(), again As New avwJobTestsDataSet()
        ' Unfiltered, skipping 1 and taking 1 gives 20.
        adapter.FillPage(page, 0L, 0L, 1, 1)
        Assert.Equal({"20"}, TestDatabase.Column(page.aJobTests, "JobTestPercentage"))
        adapter.Fill(again)
        Assert.Equal(3, again.aJobTests.Count)
        Assert.Equal(2, adapter.GetRecordCount(0L, 1L))
        Assert.Equal(1, adapter.GetRecordCount(ids(0), 1L))
        ' False on the order attribute sorts descending, giving 30, 20, 10.
        adapter.Order.Add(New avwJobTestsDataAdapter.OrderAttribute(avwJobTestsDataAdapter.Attribute.JobTestPercentage, False))
        Dim ordered As New avwJobTestsDataSet()
        adapter.Fill(ordered, 0L, 0L)
        Assert.Equal({"30", "20", "10"}, TestDatabase.Column(ordered.aJobTests, "JobTestPercentage"))

        Dim reader As New avwJobTestsDataReader()
        Assert.Equal(TestDatabase.Column(byTest.aJobTests, "JobTestPercentage"), TestDatabase.ReadColumn(reader.Open(0L, 1L), "JobTestPercentage"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub ClientSupplyQueryFiltersPagesAndCounts()
        Dim ids As Long() = JobsSeed.ThreeJobs()
        ' Three client supply rows are inserted with raw SQL: two plates for J-100 and one flange
        ' for J-200.
        TestDatabase.Execute("INSERT INTO [aClientSupply] ([ClientSupplyPartNumber], [ClientSupplyPartDescription], [ClientSupplyQuantity], [JobID]) VALUES " &
                             "('PL-10', 'Plate 10mm', 4, " & ids(0) & "), ('PL-12', 'Plate 12mm', 2, " & ids(0) & "), ('FL-50', 'Flange 50NB', 6, " & ids(1) & ")")
        Dim adapter As New avwClientSupplyDataAdapter()

        Dim plates As New avwClientSupplyDataSet(), byJob As New avwClientSupplyDataSet(), all As New avwClientSupplyDataSet()
        ' The arguments are job key, part number filter and description filter. "PL" matches PL-10
        ' and PL-12.
        adapter.Fill(plates, 0L, "PL", "")
        adapter.Fill(byJob, ids(1), "", "")
        adapter.Fill(all, 0L, "", "")
        Assert.Equal({"PL-10", "PL-12"}, TestDatabase.Column(plates.aClientSupply, "ClientSupplyPartNumber"))
        Assert.Equal({"FL-50"}, TestDatabase.Column(byJob.aClientSupply, "ClientSupplyPartNumber"))
        Assert.Equal(3, all.aClientSupply.Count)
        Dim described As New avwClientSupplyDataSet(), page As New avwClientSupplyDataSet(), again As New avwClientSupplyDataSet()
        ' "12mm" matches within "Plate 12mm", so the description filter is not limited to the
        ' start of the text.
        adapter.Fill(described, ids(0), "", "12mm")
        Assert.Equal({"2"}, TestDatabase.Column(described.aClientSupply, "ClientSupplyQuantity"))
        ' Skipping 1 of all three rows and taking 1 gives PL-12.
        adapter.FillPage(page, 0L, "", "", 1, 1)
        Assert.Equal({"PL-12"}, TestDatabase.Column(page.aClientSupply, "ClientSupplyPartNumber"))
        ' The keyless Fill reuses the unfiltered parameters from FillPage, so all three rows come
        ' back.
        adapter.Fill(again)
        Assert.Equal(3, again.aClientSupply.Count)
        Assert.Equal(2, adapter.GetRecordCount(0L, "PL", ""))
        ' Within J-100, "10mm" matches only Plate 10mm.
        Assert.Equal(1, adapter.GetRecordCount(ids(0), "", "10mm"))

        Dim reader As New avwClientSupplyDataReader()
        ' The reader with the same filters must return the same part numbers, in the same order,
        ' as the adapter.
        Assert.Equal(TestDatabase.Column(plates.aClientSupply, "ClientSupplyPartNumber"), TestDatabase.ReadColumn(reader.Open(0L, "PL", ""), "ClientSupplyPartNumber"))
        reader.Close()
    End Sub

End Class
