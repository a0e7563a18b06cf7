Imports RalroLix

' Parent rows and saved jobs that the tests of this area share.
Friend NotInheritable Class JobsSeed

    ' Two statuses and two companies (tables no adapter here writes), one construction code and one
    ' material (through their own adapters); returns the construction code and material keys.
    Friend Shared Function Parents() As (ConstructionCodeID As Long, MaterialID As Long)
        TestDatabase.Execute("INSERT INTO [xStatus] ([StatusID], [StatusName]) VALUES (1, 'Open'), (2, 'Quoted'), (3, 'Closed');" &
                             "INSERT INTO [xCompanies] ([CompanyID], [CompanyName], [CompanyTypeID]) VALUES (1, 'Acme', 1), (2, 'Bolt', 2);")
        Dim codes As New aConstructionCodesDataSet()
        Dim code As aConstructionCodesDataSet.aConstructionCodesRow = codes.aConstructionCodes.NewaConstructionCodesRow()
        code("ConstructionCodeDescription") = "AS4041"
        codes.aConstructionCodes.AddaConstructionCodesRow(code)
        Call New aConstructionCodesDataAdapter().Update(codes)
        Dim materials As New aMaterialsDataSet()
        Dim material As aMaterialsDataSet.aMaterialsRow = materials.aMaterials.AddaMaterialsRow("Carbon steel")
        Call New aMaterialsDataAdapter().Update(materials)
        Return (code.ConstructionCodeID, material.MaterialID)
    End Function

    ' Saves one job per (number, description, status, company) through aJobsDataAdapter.
    Friend Shared Function Jobs(parents As (ConstructionCodeID As Long, MaterialID As Long), ParamArray specs As (Number As String, Description As String, StatusID As Long, CompanyID As Long)()) As aJobsDataSet
        Dim data As New aJobsDataSet()
        For Each job In specs
            data.aJobs.AddaJobsRow(NewJob(data, parents, job.Number, job.Description, job.StatusID, job.CompanyID))
        Next
        Call New aJobsDataAdapter().Update(data)
        Return data
    End Function

    Friend Shared Function NewJob(data As aJobsDataSet, parents As (ConstructionCodeID As Long, MaterialID As Long), number As String, description As String, statusID As Long, companyID As Long) As aJobsDataSet.aJobsRow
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
        Dim saved As aJobsDataSet = Jobs(Parents(), ("J-100", "Tank", 1L, 1L), ("J-200", "Pipe rack", 2L, 1L), ("J-300", "Tank farm", 1L, 2L))
        Return saved.aJobs.Cast(Of aJobsDataSet.aJobsRow)().Select(Function(row) row.JobID).ToArray()
    End Function

End Class

Public Class JobsTableTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim parents = JobsSeed.Parents()
        Dim saved As aJobsDataSet = JobsSeed.Jobs(parents, ("J-100", "Tank", 1L, 1L), ("J-200", "Pipe rack", 2L, 1L), ("J-300", "Tank farm", 1L, 2L))
        Dim id As Long = saved.aJobs(1).JobID
        Dim adapter As New aJobsDataAdapter()

        Dim all As New aJobsDataSet()
        adapter.Fill(all)
        Assert.Equal({"J-100", "J-200", "J-300"}, TestDatabase.Column(all.aJobs, "JobNumber"))
        Dim one As New aJobsDataSet()
        Assert.True(adapter.FillByJobID(one, id))
        Assert.Equal("Pipe rack", CStr(one.aJobs(0)("JobDescription")))
        Assert.Equal(#3/1/2024#, CDate(one.aJobs(0)("JobDate")))
        Dim byStatus As New aJobsDataSet(), byCompany As New aJobsDataSet(), byCode As New aJobsDataSet(), byMaterial As New aJobsDataSet()
        adapter.FillByStatusID(byStatus, 1L)
        adapter.FillByCompanyID(byCompany, 1L)
        adapter.FillByConstructionCodeID(byCode, parents.ConstructionCodeID)
        adapter.FillByMaterialID(byMaterial, parents.MaterialID)
        Assert.Equal({"J-100", "J-300"}, TestDatabase.Column(byStatus.aJobs, "JobNumber"))
        Assert.Equal({"J-100", "J-200"}, TestDatabase.Column(byCompany.aJobs, "JobNumber"))
        Assert.Equal(3, byCode.aJobs.Count)
        Assert.Equal(3, byMaterial.aJobs.Count)

        Dim page As New aJobsDataSet(), statusPage As New aJobsDataSet(), companyPage As New aJobsDataSet(), codePage As New aJobsDataSet(), materialPage As New aJobsDataSet()
        adapter.FillPage(page, 1, 1)
        adapter.FillPageByStatusID(statusPage, 1L, 1, 5)
        adapter.FillPageByCompanyID(companyPage, 1L, 0, 1)
        adapter.FillPageByConstructionCodeID(codePage, parents.ConstructionCodeID, 2, 5)
        adapter.FillPageByMaterialID(materialPage, parents.MaterialID, 1, 1)
        Assert.Equal({"J-200"}, TestDatabase.Column(page.aJobs, "JobNumber"))
        Assert.Equal({"J-300"}, TestDatabase.Column(statusPage.aJobs, "JobNumber"))
        Assert.Equal({"J-100"}, TestDatabase.Column(companyPage.aJobs, "JobNumber"))
        Assert.Equal({"J-300"}, TestDatabase.Column(codePage.aJobs, "JobNumber"))
        Assert.Equal({"J-200"}, TestDatabase.Column(materialPage.aJobs, "JobNumber"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByStatusID(1L))
        Assert.Equal(1, adapter.GetRecordCountByCompanyID(2L))
        Assert.Equal(3, adapter.GetRecordCountByConstructionCodeID(parents.ConstructionCodeID))
        Assert.Equal(3, adapter.GetRecordCountByMaterialID(parents.MaterialID))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aJobsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({"J-200"}, TestDatabase.Column(byParameter.aJobs, "JobNumber"))

        all.aJobs(0)("JobDescription") = "Water tank"
        all.aJobs(2).Delete()
        Call New aJobsDataAdapter().Update(all)
        Dim reader As New aJobsDataReader()
        Assert.Equal({"Water tank", "Pipe rack"}, TestDatabase.ReadColumn(reader.Open(), "JobDescription"))
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal({"J-200"}, TestDatabase.ReadColumn(reader.OpenByJobID(id), "JobNumber"))
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal({"J-100"}, TestDatabase.ReadColumn(reader.OpenByStatusID(1L), "JobNumber"))
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal({"J-100", "J-200"}, TestDatabase.ReadColumn(reader.OpenByCompanyID(1L), "JobNumber"))
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal(2, TestDatabase.ReadColumn(reader.OpenByConstructionCodeID(parents.ConstructionCodeID), "JobNumber").Count)
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal(2, TestDatabase.ReadColumn(reader.OpenByMaterialID(parents.MaterialID), "JobNumber").Count)
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal(1, reader.DeleteByStatusID(2L))
        reader.Close()
        reader = New aJobsDataReader()
        Assert.Equal(1, reader.DeleteByCompanyID(1L))
        reader.Close()
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownJobThrowsNotFound()
        Assert.Throws(Of aJobsDataAdapter.aJobsNotFoundException)(Sub() Call New aJobsDataAdapter().Fill(New aJobsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SavingJobOfUnknownCompanyThrowsForeignKeyNotFound()
        Dim parents = JobsSeed.Parents()
        Assert.Throws(Of aJobsDataAdapter.xCompaniesForeignKeyNotFoundException)(Sub() JobsSeed.Jobs(parents, ("J-1", "Tank", 1L, 99L)))
    End Sub

    <Fact>
    Public Sub UpdateOfJobChangedSinceReadThrowsDataChanged()
        JobsSeed.ThreeJobs()
        Dim mine As New aJobsDataSet(), theirs As New aJobsDataSet()
        Call New aJobsDataAdapter().Fill(mine)
        Call New aJobsDataAdapter().Fill(theirs)
        theirs.aJobs(0)("JobNote") = "Rush"
        Call New aJobsDataAdapter().Update(theirs)

        mine.aJobs(0)("JobDescription") = "Tank 2"
        Assert.Throws(Of aJobsDataAdapter.aJobsDataChangedException)(Sub() Call New aJobsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfJobWithSectionsThrowsInvalidDelete()
        Dim ids As Long() = JobsSeed.ThreeJobs()
        TestDatabase.Execute("INSERT INTO [aJobSections] ([JobSectionDescription], [JobID]) VALUES ('Shell', " & ids(0) & ")")
        Dim jobs As New aJobsDataSet()
        Call New aJobsDataAdapter().Fill(jobs)
        jobs.aJobs(0).Delete()
        Assert.Throws(Of aJobsDataAdapter.aJobSectionsInvalidDeleteException)(Sub() Call New aJobsDataAdapter().Update(jobs))
    End Sub

End Class
