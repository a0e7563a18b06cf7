Imports RalroLix

' Parent rows that the hours, hydro and traceability records point at, saved through their own adapters.
Friend Module HoursParents

    Friend Function Job(number As String) As Long
        Dim data As New aJobsDataSet()
        Dim row As aJobsDataSet.aJobsRow = data.aJobs.NewaJobsRow()
        row("JobNumber") = number
        data.aJobs.AddaJobsRow(row)
        Call New aJobsDataAdapter().Update(data)
        Return row.JobID
    End Function

    Friend Function ChargeType(description As String, rate As Decimal) As Long
        Dim data As New aChargeTypeDataSet()
        Dim row As aChargeTypeDataSet.aChargeTypeRow = data.aChargeType.NewaChargeTypeRow()
        row("ChargeTypeDescription") = description
        row("ChargeTypeRate") = rate
        row("ChargeTypeHyRate") = rate * 2
        data.aChargeType.AddaChargeTypeRow(row)
        Call New aChargeTypeDataAdapter().Update(data)
        Return row.ChargeTypeID
    End Function

End Module

Public Class WorkHoursTests

    Private ReadOnly job1, job2, labour, travel As Long

    Public Sub New()
        TestDatabase.Create()
        job1 = HoursParents.Job("J1")
        job2 = HoursParents.Job("J2")
        labour = HoursParents.ChargeType("Labour", 80D)
        travel = HoursParents.ChargeType("Travel", 40D)
    End Sub

    Private Shared Sub Add(data As aWorkHoursDataSet, task As String, jobID As Long, chargeTypeID As Long)
        Dim row As aWorkHoursDataSet.aWorkHoursRow = data.aWorkHours.NewaWorkHoursRow()
        row("WorkHourDate") = New Date(2024, 3, 1, 15, 30, 0)
        row("WorkHourTask") = task
        row("WorkHourQuantity") = 7.5D
        row("WorkHourName") = "Sam"
        row.JobID = jobID
        row.ChargeTypeID = chargeTypeID
        data.aWorkHours.AddaWorkHoursRow(row)
    End Sub

    Private Function Save() As aWorkHoursDataSet
        Dim data As New aWorkHoursDataSet()
        Add(data, "Cutting", job1, labour)
        Add(data, "Welding", job2, labour)
        Add(data, "Driving", job1, travel)
        Call New aWorkHoursDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim id As Long = Save().aWorkHours(1).WorkHourID
        Dim adapter As New aWorkHoursDataAdapter()

        Dim all As New aWorkHoursDataSet()
        adapter.Fill(all)
        Assert.Equal({"Cutting", "Welding", "Driving"}, TestDatabase.Column(all.aWorkHours, "WorkHourTask"))
        Dim one As New aWorkHoursDataSet()
        adapter.Fill(one, id)
        Assert.Equal("Welding", CStr(one.aWorkHours(0)("WorkHourTask")))
        Assert.Equal(New Date(2024, 3, 1), CDate(one.aWorkHours(0)("WorkHourDate")))
        Assert.True(adapter.FillByWorkHourID(New aWorkHoursDataSet(), id))
        Dim byJob As New aWorkHoursDataSet()
        adapter.FillByJobID(byJob, job1)
        Assert.Equal({"Cutting", "Driving"}, TestDatabase.Column(byJob.aWorkHours, "WorkHourTask"))
        Dim jobPage As New aWorkHoursDataSet()
        adapter.FillPageByJobID(jobPage, job1, 1, 5)
        Assert.Equal({"Driving"}, TestDatabase.Column(jobPage.aWorkHours, "WorkHourTask"))
        Assert.Equal(2, adapter.GetRecordCountByJobID(job1))
        Dim byCharge As New aWorkHoursDataSet()
        adapter.FillByChargeTypeID(byCharge, labour)
        Assert.Equal({"Cutting", "Welding"}, TestDatabase.Column(byCharge.aWorkHours, "WorkHourTask"))
        Dim chargePage As New aWorkHoursDataSet()
        adapter.FillPageByChargeTypeID(chargePage, labour, 0, 1)
        Assert.Equal({"Cutting"}, TestDatabase.Column(chargePage.aWorkHours, "WorkHourTask"))
        Assert.Equal(1, adapter.GetRecordCountByChargeTypeID(travel))
        Dim page As New aWorkHoursDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Welding"}, TestDatabase.Column(page.aWorkHours, "WorkHourTask"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aWorkHoursDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aWorkHours(0).WorkHourID)

        all.aWorkHours(0)("WorkHourTask") = "Sawing"
        all.aWorkHours(2).Delete()
        Call New aWorkHoursDataAdapter().Update(all)
        Dim reader As New aWorkHoursDataReader()
        Assert.Equal({"Sawing", "Welding"}, TestDatabase.ReadColumn(reader.Open(), "WorkHourTask"))
        reader.Close()
        reader = New aWorkHoursDataReader()
        Assert.Equal({"Welding"}, TestDatabase.ReadColumn(reader.OpenByWorkHourID(id), "WorkHourTask"))
        reader.Close()
        reader = New aWorkHoursDataReader()
        Assert.Equal({"Sawing"}, TestDatabase.ReadColumn(reader.OpenByJobID(job1), "WorkHourTask"))
        reader.Close()
        reader = New aWorkHoursDataReader()
        Assert.Equal({"Sawing", "Welding"}, TestDatabase.ReadColumn(reader.OpenByChargeTypeID(labour), "WorkHourTask"))
        reader.Close()
        Assert.Equal(1, New aWorkHoursDataReader().DeleteByJobID(job2))
        Assert.Equal(1, New aWorkHoursDataReader().DeleteByChargeTypeID(labour))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aWorkHoursDataAdapter.aWorkHoursNotFoundException)(Sub() Call New aWorkHoursDataAdapter().Fill(New aWorkHoursDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingJobThrowsForeignKeyNotFound()
        Dim data As New aWorkHoursDataSet()
        Add(data, "Cutting", 99L, labour)
        Assert.Throws(Of aWorkHoursDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Call New aWorkHoursDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save()
        Dim mine As New aWorkHoursDataSet(), theirs As New aWorkHoursDataSet()
        Call New aWorkHoursDataAdapter().Fill(mine)
        Call New aWorkHoursDataAdapter().Fill(theirs)
        theirs.aWorkHours(0)("WorkHourQuantity") = 8D
        Call New aWorkHoursDataAdapter().Update(theirs)

        mine.aWorkHours(0)("WorkHourTask") = "Grinding"
        Assert.Throws(Of aWorkHoursDataAdapter.aWorkHoursDataChangedException)(Sub() Call New aWorkHoursDataAdapter().Update(mine))
    End Sub

End Class

Public Class WorkSummaryTests

    Private ReadOnly job1, job2, labour, travel As Long

    Public Sub New()
        TestDatabase.Create()
        job1 = HoursParents.Job("J1")
        job2 = HoursParents.Job("J2")
        labour = HoursParents.ChargeType("Labour", 80D)
        travel = HoursParents.ChargeType("Travel", 40D)
    End Sub

    Private Shared Sub Add(data As aWorkSummaryDataSet, charge As Decimal, jobID As Long, chargeTypeID As Long)
        data.aWorkSummary.AddaWorkSummaryRow(jobID, chargeTypeID, charge, 10D, 2.5D, 1.25D, charge * 10D, 12.5D)
    End Sub

    Private Function Save() As aWorkSummaryDataSet
        Dim data As New aWorkSummaryDataSet()
        Add(data, 100D, job1, labour)
        Add(data, 200D, job2, labour)
        Add(data, 300D, job1, travel)
        Call New aWorkSummaryDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim id As Long = Save().aWorkSummary(1).WorkSummaryID
        Dim adapter As New aWorkSummaryDataAdapter()

        Dim all As New aWorkSummaryDataSet()
        adapter.Fill(all)
        Assert.Equal({"100", "200", "300"}, TestDatabase.Column(all.aWorkSummary, "WorkSummaryCharge"))
        Dim one As New aWorkSummaryDataSet()
        adapter.Fill(one, id)
        Assert.Equal(2000D, one.aWorkSummary(0).WorkSummaryTotal)
        Assert.Equal(job2, one.aWorkSummary(0).JobID)
        Assert.True(adapter.FillByWorkSummaryID(New aWorkSummaryDataSet(), id))
        Dim byJob As New aWorkSummaryDataSet()
        adapter.FillByJobID(byJob, job1)
        Assert.Equal({"100", "300"}, TestDatabase.Column(byJob.aWorkSummary, "WorkSummaryCharge"))
        Dim jobPage As New aWorkSummaryDataSet()
        adapter.FillPageByJobID(jobPage, job1, 1, 5)
        Assert.Equal({"300"}, TestDatabase.Column(jobPage.aWorkSummary, "WorkSummaryCharge"))
        Assert.Equal(2, adapter.GetRecordCountByJobID(job1))
        Dim byCharge As New aWorkSummaryDataSet()
        adapter.FillByChargeTypeID(byCharge, labour)
        Assert.Equal({"100", "200"}, TestDatabase.Column(byCharge.aWorkSummary, "WorkSummaryCharge"))
        Dim chargePage As New aWorkSummaryDataSet()
        adapter.FillPageByChargeTypeID(chargePage, labour, 0, 1)
        Assert.Equal({"100"}, TestDatabase.Column(chargePage.aWorkSummary, "WorkSummaryCharge"))
        Assert.Equal(1, adapter.GetRecordCountByChargeTypeID(travel))
        Dim page As New aWorkSummaryDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"200"}, TestDatabase.Column(page.aWorkSummary, "WorkSummaryCharge"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aWorkSummaryDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aWorkSummary(0).WorkSummaryID)

        all.aWorkSummary(0).WorkSummaryCharge = 150D
        all.aWorkSummary(2).Delete()
        Call New aWorkSummaryDataAdapter().Update(all)
        Dim reader As New aWorkSummaryDataReader()
        Assert.Equal({"150", "200"}, TestDatabase.ReadColumn(reader.Open(), "WorkSummaryCharge"))
        reader.Close()
        reader = New aWorkSummaryDataReader()
        Assert.Equal({"200"}, TestDatabase.ReadColumn(reader.OpenByWorkSummaryID(id), "WorkSummaryCharge"))
        reader.Close()
        reader = New aWorkSummaryDataReader()
        Assert.Equal({"150"}, TestDatabase.ReadColumn(reader.OpenByJobID(job1), "WorkSummaryCharge"))
        reader.Close()
        reader = New aWorkSummaryDataReader()
        Assert.Equal({"150", "200"}, TestDatabase.ReadColumn(reader.OpenByChargeTypeID(labour), "WorkSummaryCharge"))
        reader.Close()
        Assert.Equal(1, New aWorkSummaryDataReader().DeleteByJobID(job2))
        Assert.Equal(1, New aWorkSummaryDataReader().DeleteByChargeTypeID(labour))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aWorkSummaryDataAdapter.aWorkSummaryNotFoundException)(Sub() Call New aWorkSummaryDataAdapter().Fill(New aWorkSummaryDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingChargeTypeThrowsForeignKeyNotFound()
        Dim data As New aWorkSummaryDataSet()
        Add(data, 100D, job1, 99L)
        Assert.Throws(Of aWorkSummaryDataAdapter.aChargeTypeForeignKeyNotFoundException)(Sub() Call New aWorkSummaryDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save()
        Dim mine As New aWorkSummaryDataSet(), theirs As New aWorkSummaryDataSet()
        Call New aWorkSummaryDataAdapter().Fill(mine)
        Call New aWorkSummaryDataAdapter().Fill(theirs)
        theirs.aWorkSummary(0).WorkSummaryVarianceTotal = 99D
        Call New aWorkSummaryDataAdapter().Update(theirs)

        mine.aWorkSummary(0).WorkSummaryCharge = 1D
        Assert.Throws(Of aWorkSummaryDataAdapter.aWorkSummaryDataChangedException)(Sub() Call New aWorkSummaryDataAdapter().Update(mine))
    End Sub

End Class
