Imports RalroLix

' Parent rows that the hours, hydro and traceability records point at, saved through their own adapters.
Friend Module HoursParents

    ''' <summary>
    ''' Inserts one job row carrying only the given number and returns its key. The key is read from
    ''' the row after Update, so callers rely on the adapter having put the stored JobID back into
    ''' the row. Every record saved in these tests points at a key returned here or by ChargeType.
    ''' </summary>
    Friend Function Job(number As String) As Long
        Dim data As New aJobsDataSet()
        Dim row As aJobsDataSet.aJobsRow = data.aJobs.NewaJobsRow()
        row("JobNumber") = number
        data.aJobs.AddaJobsRow(row)
        ' Update has to run before the key is read on the next line; the value returned is the one
        ' the row carries once it has been saved.
        Call New aJobsDataAdapter().Update(data)
        Return row.JobID
    End Function

    ''' <summary>
    ''' Inserts one charge type and returns its key the same way Job does, reading ChargeTypeID from
    ''' the row after Update.
    ''' </summary>
    Friend Function ChargeType(description As String, rate As Decimal) As Long
        Dim data As New aChargeTypeDataSet()
        Dim row As aChargeTypeDataSet.aChargeTypeRow = data.aChargeType.NewaChargeTypeRow()
        row("ChargeTypeDescription") = description
        row("ChargeTypeRate") = rate
        ' The hydro rate is always twice the normal rate. Labour at 80 gets 160 and Travel at 40
        ' gets 80, which are the joined values the hydro summary query test expects.
        row("ChargeTypeHyRate") = rate * 2
        data.aChargeType.AddaChargeTypeRow(row)
        Call New aChargeTypeDataAdapter().Update(data)
        Return row.ChargeTypeID
    End Function

End Module

''' <summary>
''' Tests for the work-hours table adapter, its reader and the query adapter and reader over the
''' same rows.
''' </summary>
Public Class WorkHoursTests

    ''' <summary>
    ''' Keys of the two jobs and two charge types saved in the constructor. The tests treat 99 as a
    ''' key that matches no parent and no record.
    ''' </summary>
    Private ReadOnly job1, job2, labour, travel As Long

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. The database is
    ''' created first and the four parents are saved into it. Each test therefore starts with these
    ''' parents and no hour rows.
    ''' </summary>
    Public Sub New()
        TestDatabase.Create()
        job1 = HoursParents.Job("J1")
        job2 = HoursParents.Job("J2")
        labour = HoursParents.ChargeType("Labour", 80D)
        travel = HoursParents.ChargeType("Travel", 40D)
    End Sub

    ''' <summary>
    ''' Adds one unsaved row with a fixed date, quantity and name. Rows differ only by task, job and
    ''' charge type, so every check identifies rows by their task.
    ''' </summary>
    Private Shared Sub Add(data As aWorkHoursDataSet, task As String, jobID As Long, chargeTypeID As Long)
        Dim row As aWorkHoursDataSet.aWorkHoursRow = data.aWorkHours.NewaWorkHoursRow()
        ' The time of day written here is not expected back. The single-row check further down
        ' compares against the same day with a zero time, so only the date survives the round
        ' trip.
        row("WorkHourDate") = New Date(2024, 3, 1, 15, 30, 0)
        row("WorkHourTask") = task
        row("WorkHourQuantity") = 7.5D
        row("WorkHourName") = "Sam"
        ' The keys go through the typed properties while the other columns go through the string
        ' indexer; both write to the same row before it is added.
        row.JobID = jobID
        row.ChargeTypeID = chargeTypeID
        data.aWorkHours.AddaWorkHoursRow(row)
    End Sub

    ''' <summary>
    ''' Saves three rows in one Update and returns the dataset so callers can read the keys the rows
    ''' were given. By position the rows are: 0 is Cutting on job1 with labour, 1 is Welding on job2
    ''' with labour, and 2 is Driving on job1 with travel. So job1 has two rows, labour has two and
    ''' travel has one, and the counts below depend on that.
    ''' </summary>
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
        ' Position 1 is Welding, the only job2 row. The id therefore picks a row that no job1 or
        ' travel filter returns.
        Dim id As Long = Save().aWorkHours(1).WorkHourID
        Dim adapter As New aWorkHoursDataAdapter()

        ' Fill with no key, while the fill parameter is still unset, returns every row, here in
        ' the order they were saved.
        Dim all As New aWorkHoursDataSet()
        adapter.Fill(all)
        Assert.Equal({"Cutting", "Welding", "Driving"}, TestDatabase.Column(all.aWorkHours, "WorkHourTask"))
        Dim one As New aWorkHoursDataSet()
        ' Fill with a key loads just that row. The FillBy form below returns True when the row
        ' exists. FillByUnknownKeyThrowsNotFound shows that Fill with a missing key throws
        ' instead.
        adapter.Fill(one, id)
        Assert.Equal("Welding", CStr(one.aWorkHours(0)("WorkHourTask")))
        ' Only the day is expected back; the time of day written by Add is gone.
        Assert.Equal(New Date(2024, 3, 1), CDate(one.aWorkHours(0)("WorkHourDate")))
        Assert.True(adapter.FillByWorkHourID(New aWorkHoursDataSet(), id))
        Dim byJob As New aWorkHoursDataSet()
        adapter.FillByJobID(byJob, job1)
        Assert.Equal({"Cutting", "Driving"}, TestDatabase.Column(byJob.aWorkHours, "WorkHourTask"))
        Dim jobPage As New aWorkHoursDataSet()
        ' The paging arguments are a start row and a maximum count. Job1 holds Cutting then
        ' Driving, so starting at 1 skips Cutting and the limit of 5 takes what is left, which is
        ' Driving.
        adapter.FillPageByJobID(jobPage, job1, 1, 5)
        Assert.Equal({"Driving"}, TestDatabase.Column(jobPage.aWorkHours, "WorkHourTask"))
        ' The count ignores paging: job1 has two rows.
        Assert.Equal(2, adapter.GetRecordCountByJobID(job1))
        Dim byCharge As New aWorkHoursDataSet()
        adapter.FillByChargeTypeID(byCharge, labour)
        Assert.Equal({"Cutting", "Welding"}, TestDatabase.Column(byCharge.aWorkHours, "WorkHourTask"))
        Dim chargePage As New aWorkHoursDataSet()
        ' Start 0 with count 1 keeps only the first labour row, Cutting.
        adapter.FillPageByChargeTypeID(chargePage, labour, 0, 1)
        Assert.Equal({"Cutting"}, TestDatabase.Column(chargePage.aWorkHours, "WorkHourTask"))
        Assert.Equal(1, adapter.GetRecordCountByChargeTypeID(travel))
        Dim page As New aWorkHoursDataSet()
        ' Paging over all three rows without a filter: skipping one and taking one gives the
        ' middle row, Welding.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Welding"}, TestDatabase.Column(page.aWorkHours, "WorkHourTask"))
        Assert.Equal(3, adapter.GetRecordCount())

        ' The fill parameters belong to this adapter instance. Putting the key into the first one
        ' makes the parameterless Fill below return that row instead of every row, and the value
        ' stays set on this adapter afterwards.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aWorkHoursDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aWorkHours(0).WorkHourID)

        ' The edit and the delete are made on the dataset loaded at the start, whose rows still
        ' hold the values first read. Both are sent in one Update through a new adapter, not the
        ' one whose fill parameter was just set.
        all.aWorkHours(0)("WorkHourTask") = "Sawing"
        ' Delete only marks the row, and Update removes it from the table. After that Driving is
        ' gone, job1 is left with Sawing alone, and labour has Sawing and Welding.
        all.aWorkHours(2).Delete()
        Call New aWorkHoursDataAdapter().Update(all)
        ' Each reader is opened once and closed before a new reader is made for the next query.
        ' What Open returns is handed to ReadColumn, so the same filters are checked without
        ' filling a dataset.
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
        ' The delete methods return how many rows they removed. Job2 holds only Welding, and after
        ' that labour holds only Sawing, so each call removes one row and the table ends empty.
        Assert.Equal(1, New aWorkHoursDataReader().DeleteByJobID(job2))
        Assert.Equal(1, New aWorkHoursDataReader().DeleteByChargeTypeID(labour))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' Key 99 matches no saved row, so Fill with that key raises the adapter's not-found
        ' exception.
        Assert.Throws(Of aWorkHoursDataAdapter.aWorkHoursNotFoundException)(Sub() Call New aWorkHoursDataAdapter().Fill(New aWorkHoursDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingJobThrowsForeignKeyNotFound()
        ' The row points at job 99, which does not exist, while the charge type is valid. Only the
        ' job check can fail, so Update raises the job foreign-key exception.
        Dim data As New aWorkHoursDataSet()
        Add(data, "Cutting", 99L, labour)
        Assert.Throws(Of aWorkHoursDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Call New aWorkHoursDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        ' Two datasets load the same rows. The one called theirs saves a new quantity for row 0,
        ' and mine then edits only the task of that row. Mine's Update still throws, so the check
        ' covers the row as it was first read, not only the columns that were edited.
        Save()
        Dim mine As New aWorkHoursDataSet(), theirs As New aWorkHoursDataSet()
        Call New aWorkHoursDataAdapter().Fill(mine)
        Call New aWorkHoursDataAdapter().Fill(theirs)
        theirs.aWorkHours(0)("WorkHourQuantity") = 8D
        Call New aWorkHoursDataAdapter().Update(theirs)

        mine.aWorkHours(0)("WorkHourTask") = "Grinding"
        Assert.Throws(Of aWorkHoursDataAdapter.aWorkHoursDataChangedException)(Sub() Call New aWorkHoursDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save()
        ' The query adapter filters by job and joins each row to its charge type. Order holds the
        ' sort for later fills on this adapter, and False gives descending order, so job1's tasks
        ' come back as Driving before Cutting.
        Dim adapter As New avwWorkHoursDataAdapter()
        adapter.Order.Add(New avwWorkHoursDataAdapter.OrderAttribute(avwWorkHoursDataAdapter.Attribute.WorkHourTask, False))

        Dim found As New avwWorkHoursDataSet()
        adapter.Fill(found, job1)
        Assert.Equal({"Driving", "Cutting"}, TestDatabase.Column(found.aWorkHours, "WorkHourTask"))
        ' The joined description follows each row: Driving is travel and Cutting is labour.
        Assert.Equal({"Travel", "Labour"}, TestDatabase.Column(found.aWorkHours, "ChargeTypeDescription"))
        Dim page As New avwWorkHoursDataSet()
        ' Paging applies after ordering. In descending order, starting at 1 skips Driving and
        ' leaves Cutting.
        adapter.FillPage(page, job1, 1, 5)
        Assert.Equal({"Cutting"}, TestDatabase.Column(page.aWorkHours, "WorkHourTask"))
        Assert.Equal(2, adapter.GetRecordCount(job1))
        ' A job key of 0 drops the job filter. The count covers all three rows, the fill below
        ' returns Welding, Driving, Cutting in descending order, and a first page of two keeps the
        ' first two of those.
        Assert.Equal(3, adapter.GetRecordCount(0L))
        Dim everything As New avwWorkHoursDataSet()
        adapter.Fill(everything, 0L)
        Assert.Equal({"Welding", "Driving", "Cutting"}, TestDatabase.Column(everything.aWorkHours, "WorkHourTask"))
        Dim firstPage As New avwWorkHoursDataSet()
        adapter.FillPage(firstPage, 0L, 0, 2)
        Assert.Equal({"Welding", "Driving"}, TestDatabase.Column(firstPage.aWorkHours, "WorkHourTask"))

        ' This is a fresh adapter with nothing in its Order. With job2 in its first fill
        ' parameter, the parameterless Fill returns only job2's row.
        Dim byParameter As New avwWorkHoursDataAdapter()
        byParameter.GetFillParameters()(0).Value = job2
        Dim filled As New avwWorkHoursDataSet()
        byParameter.Fill(filled)
        Assert.Equal({"Welding"}, TestDatabase.Column(filled.aWorkHours, "WorkHourTask"))

        ' The reader has its own Order list, separate from the adapter's, so the descending sort
        ' is added again before Open filters by job1.
        Dim reader As New avwWorkHoursDataReader()
        reader.Order.Add(New avwWorkHoursDataReader.OrderAttribute(avwWorkHoursDataReader.Attribute.WorkHourTask, False))
        Assert.Equal({"Driving", "Cutting"}, TestDatabase.ReadColumn(reader.Open(job1), "WorkHourTask"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' The same set of tests for the work-summary table, plus a query keyed on both job and charge
''' type.
''' </summary>
Public Class WorkSummaryTests

    Private ReadOnly job1, job2, labour, travel As Long

    Public Sub New()
        TestDatabase.Create()
        job1 = HoursParents.Job("J1")
        job2 = HoursParents.Job("J2")
        labour = HoursParents.ChargeType("Labour", 80D)
        travel = HoursParents.ChargeType("Travel", 40D)
    End Sub

    ''' <summary>
    ''' Adds a row through the typed positional method: job, charge type and charge come first. The
    ''' seventh value is ten times the charge and is read back as WorkSummaryTotal, so the 200 row
    ''' holds 2000. The remaining figures are fixed and no check reads them back.
    ''' </summary>
    Private Shared Sub Add(data As aWorkSummaryDataSet, charge As Decimal, jobID As Long, chargeTypeID As Long)
        data.aWorkSummary.AddaWorkSummaryRow(jobID, chargeTypeID, charge, 10D, 2.5D, 1.25D, charge * 10D, 12.5D)
    End Sub

    ''' <summary>
    ''' Charges 100 (job1, labour), 200 (job2, labour) and 300 (job1, travel). The checks identify
    ''' rows by charge.
    ''' </summary>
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
        ' Position 1 is the 200 row, the only one on job2.
        Dim id As Long = Save().aWorkSummary(1).WorkSummaryID
        Dim adapter As New aWorkSummaryDataAdapter()

        Dim all As New aWorkSummaryDataSet()
        adapter.Fill(all)
        ' Column returns the values as text, so the decimal charges are compared in their string
        ' form.
        Assert.Equal({"100", "200", "300"}, TestDatabase.Column(all.aWorkSummary, "WorkSummaryCharge"))
        Dim one As New aWorkSummaryDataSet()
        adapter.Fill(one, id)
        ' The stored total for the 200 row is 200 times 10.
        Assert.Equal(2000D, one.aWorkSummary(0).WorkSummaryTotal)
        Assert.Equal(job2, one.aWorkSummary(0).JobID)
        Assert.True(adapter.FillByWorkSummaryID(New aWorkSummaryDataSet(), id))
        Dim byJob As New aWorkSummaryDataSet()
        adapter.FillByJobID(byJob, job1)
        Assert.Equal({"100", "300"}, TestDatabase.Column(byJob.aWorkSummary, "WorkSummaryCharge"))
        Dim jobPage As New aWorkSummaryDataSet()
        ' Job1 holds 100 then 300; starting at 1 with room for 5 leaves only 300.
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
        ' Skipping one of three rows and taking one gives the 200 row.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"200"}, TestDatabase.Column(page.aWorkSummary, "WorkSummaryCharge"))
        Assert.Equal(3, adapter.GetRecordCount())

        ' Putting the key into the first fill parameter turns the parameterless Fill below into a
        ' lookup by that key on this adapter.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aWorkSummaryDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aWorkSummary(0).WorkSummaryID)

        ' The charge changes from 100 to 150 and the 300 row is deleted in one Update. The reads
        ' below then expect 150 and 200 overall, and 150 alone for job1.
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
        ' Job2 holds only the 200 row. After that labour holds only the 150 row, so each delete
        ' reports 1 and the table ends empty.
        Assert.Equal(1, New aWorkSummaryDataReader().DeleteByJobID(job2))
        Assert.Equal(1, New aWorkSummaryDataReader().DeleteByChargeTypeID(labour))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' No summary row has key 99.
        Assert.Throws(Of aWorkSummaryDataAdapter.aWorkSummaryNotFoundException)(Sub() Call New aWorkSummaryDataAdapter().Fill(New aWorkSummaryDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingChargeTypeThrowsForeignKeyNotFound()
        ' Charge type 99 does not exist while job1 does, so only the charge-type check can fail on
        ' Update.
        Dim data As New aWorkSummaryDataSet()
        Add(data, 100D, job1, 99L)
        Assert.Throws(Of aWorkSummaryDataAdapter.aChargeTypeForeignKeyNotFoundException)(Sub() Call New aWorkSummaryDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        ' Theirs saves a new variance total and mine then changes only the charge of the same
        ' first row. The clash is still reported when mine is saved.
        Save()
        Dim mine As New aWorkSummaryDataSet(), theirs As New aWorkSummaryDataSet()
        Call New aWorkSummaryDataAdapter().Fill(mine)
        Call New aWorkSummaryDataAdapter().Fill(theirs)
        theirs.aWorkSummary(0).WorkSummaryVarianceTotal = 99D
        Call New aWorkSummaryDataAdapter().Update(theirs)

        mine.aWorkSummary(0).WorkSummaryCharge = 1D
        Assert.Throws(Of aWorkSummaryDataAdapter.aWorkSummaryDataChangedException)(Sub() Call New aWorkSummaryDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save()
        ' With a descending sort on charge, job1's rows come back as 300 then 100.
        Dim adapter As New avwWorkSummaryDataAdapter()
        adapter.Order.Add(New avwWorkSummaryDataAdapter.OrderAttribute(avwWorkSummaryDataAdapter.Attribute.WorkSummaryCharge, False))

        Dim found As New avwWorkSummaryDataSet()
        adapter.Fill(found, job1)
        Assert.Equal({"300", "100"}, TestDatabase.Column(found.aWorkSummary, "WorkSummaryCharge"))
        ' The view carries the joined charge-type rate in the same row order: 300 is travel at 40
        ' and 100 is labour at 80.
        Assert.Equal({"40", "80"}, TestDatabase.Column(found.aWorkSummary, "ChargeTypeRate"))
        Dim page As New avwWorkSummaryDataSet()
        adapter.FillPage(page, job1, 1, 5)
        Assert.Equal({"100"}, TestDatabase.Column(page.aWorkSummary, "WorkSummaryCharge"))
        Assert.Equal(2, adapter.GetRecordCount(job1))
        ' Job key 0 covers every job. That gives three rows, returned as 300, 200, 100, and a
        ' first page of two keeps 300 and 200.
        Assert.Equal(3, adapter.GetRecordCount(0L))
        Dim everything As New avwWorkSummaryDataSet()
        adapter.Fill(everything, 0L)
        Assert.Equal({"300", "200", "100"}, TestDatabase.Column(everything.aWorkSummary, "WorkSummaryCharge"))
        Dim firstPage As New avwWorkSummaryDataSet()
        adapter.FillPage(firstPage, 0L, 0, 2)
        Assert.Equal({"300", "200"}, TestDatabase.Column(firstPage.aWorkSummary, "WorkSummaryCharge"))

        ' A fresh adapter with job2 in its first fill parameter returns only the 200 row.
        Dim byParameter As New avwWorkSummaryDataAdapter()
        byParameter.GetFillParameters()(0).Value = job2
        Dim filled As New avwWorkSummaryDataSet()
        byParameter.Fill(filled)
        Assert.Equal({"200"}, TestDatabase.Column(filled.aWorkSummary, "WorkSummaryCharge"))

        ' A reader with its own descending sort on charge, opened for job1.
        Dim reader As New avwWorkSummaryDataReader()
        reader.Order.Add(New avwWorkSummaryDataReader.OrderAttribute(avwWorkSummaryDataReader.Attribute.WorkSummaryCharge, False))
        Assert.Equal({"300", "100"}, TestDatabase.ReadColumn(reader.Open(job1), "WorkSummaryCharge"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub GetIDQueryFindsByJobAndChargeTypeWithFilterPagesCountsAndOrders()
        ' A fourth row, charge 250 on job1 with labour, gives that pair two matches (100 and 250).
        ' The ordering, paging and filter below then have two rows to separate.
        Save()
        Dim extra As New aWorkSummaryDataSet()
        Add(extra, 250D, job1, labour)
        Call New aWorkSummaryDataAdapter().Update(extra)
        ' This query takes two keys, job and then charge type, and returns only rows matching
        ' both. Job1's travel row of 300 is left out.
        Dim adapter As New avwWorkSummaryGetIDDataAdapter()
        adapter.Order.Add(New avwWorkSummaryGetIDDataAdapter.OrderAttribute(avwWorkSummaryGetIDDataAdapter.Attribute.WorkSummaryCharge, False))

        Dim found As New avwWorkSummaryGetIDDataSet()
        adapter.Fill(found, job1, labour)
        Assert.Equal({"250", "100"}, TestDatabase.Column(found.aWorkSummary, "WorkSummaryCharge"))
        Dim page As New avwWorkSummaryGetIDDataSet()
        ' In descending order, starting at 1 skips 250 and leaves 100.
        adapter.FillPage(page, job1, labour, 1, 5)
        Assert.Equal({"100"}, TestDatabase.Column(page.aWorkSummary, "WorkSummaryCharge"))
        Assert.Equal(2, adapter.GetRecordCount(job1, labour))
        ' Filter names a column through TM1 and stays set on this adapter for later fills. The
        ' result shows it applies together with both keys: of 250 and 100, only 250 passes.
        adapter.Filter = "TM1.[WorkSummaryCharge] > 150"
        Dim filtered As New avwWorkSummaryGetIDDataSet()
        adapter.Fill(filtered, job1, labour)
        Assert.Equal({"250"}, TestDatabase.Column(filtered.aWorkSummary, "WorkSummaryCharge"))

        ' The fill parameters are job first and charge type second; job2 with labour matches only
        ' the 200 row.
        Dim byParameter As New avwWorkSummaryGetIDDataAdapter()
        Dim parameters As IDataParameter() = byParameter.GetFillParameters()
        parameters(0).Value = job2
        parameters(1).Value = labour
        Dim filled As New avwWorkSummaryGetIDDataSet()
        byParameter.Fill(filled)
        Assert.Equal({"200"}, TestDatabase.Column(filled.aWorkSummary, "WorkSummaryCharge"))

        ' The reader form of the two-key query, opened with the same keys and given its own sort.
        Dim reader As New avwWorkSummaryGetIDDataReader()
        reader.Order.Add(New avwWorkSummaryGetIDDataReader.OrderAttribute(avwWorkSummaryGetIDDataReader.Attribute.WorkSummaryCharge, False))
        Assert.Equal({"250", "100"}, TestDatabase.ReadColumn(reader.Open(job1, labour), "WorkSummaryCharge"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' The same tests for hydro-hour records, which have their own task, date, quantity and name
''' columns but point at the same job and charge-type parents.
''' </summary>
Public Class HydroHoursTests

    Private ReadOnly job1, job2, labour, travel As Long

    Public Sub New()
        TestDatabase.Create()
        job1 = HoursParents.Job("J1")
        job2 = HoursParents.Job("J2")
        labour = HoursParents.ChargeType("Labour", 80D)
        travel = HoursParents.ChargeType("Travel", 40D)
    End Sub

    ''' <summary>
    ''' As in the work-hours helper, the date, quantity and name are fixed, so rows are told apart
    ''' by task.
    ''' </summary>
    Private Shared Sub Add(data As aHydroHoursDataSet, task As String, jobID As Long, chargeTypeID As Long)
        Dim row As aHydroHoursDataSet.aHydroHoursRow = data.aHydroHours.NewaHydroHoursRow()
        ' Only the day is expected back; the single-row check compares against a zero time.
        row("HydroHourDate") = New Date(2024, 4, 2, 9, 0, 0)
        row("HydroHourTask") = task
        row("HydroHourQuantity") = 3.25D
        row("HydroName") = "Alex"
        row.JobID = jobID
        row.ChargeTypeID = chargeTypeID
        data.aHydroHours.AddaHydroHoursRow(row)
    End Sub

    ''' <summary>
    ''' The rows are Filling (job1, labour), Pressurising (job2, labour) and Driving (job1, travel).
    ''' </summary>
    Private Function Save() As aHydroHoursDataSet
        Dim data As New aHydroHoursDataSet()
        Add(data, "Filling", job1, labour)
        Add(data, "Pressurising", job2, labour)
        Add(data, "Driving", job1, travel)
        Call New aHydroHoursDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Position 1 is Pressurising, the only job2 row.
        Dim id As Long = Save().aHydroHours(1).HydroHourID
        Dim adapter As New aHydroHoursDataAdapter()

        Dim all As New aHydroHoursDataSet()
        adapter.Fill(all)
        Assert.Equal({"Filling", "Pressurising", "Driving"}, TestDatabase.Column(all.aHydroHours, "HydroHourTask"))
        Dim one As New aHydroHoursDataSet()
        adapter.Fill(one, id)
        Assert.Equal("Pressurising", CStr(one.aHydroHours(0)("HydroHourTask")))
        Assert.Equal(New Date(2024, 4, 2), CDate(one.aHydroHours(0)("HydroHourDate")))
        Assert.True(adapter.FillByHydroHourID(New aHydroHoursDataSet(), id))
        Dim byJob As New aHydroHoursDataSet()
        adapter.FillByJobID(byJob, job1)
        Assert.Equal({"Filling", "Driving"}, TestDatabase.Column(byJob.aHydroHours, "HydroHourTask"))
        Dim jobPage As New aHydroHoursDataSet()
        ' Job1 holds Filling then Driving; starting at 1 leaves Driving.
        adapter.FillPageByJobID(jobPage, job1, 1, 5)
        Assert.Equal({"Driving"}, TestDatabase.Column(jobPage.aHydroHours, "HydroHourTask"))
        Assert.Equal(2, adapter.GetRecordCountByJobID(job1))
        Dim byCharge As New aHydroHoursDataSet()
        adapter.FillByChargeTypeID(byCharge, labour)
        Assert.Equal({"Filling", "Pressurising"}, TestDatabase.Column(byCharge.aHydroHours, "HydroHourTask"))
        Dim chargePage As New aHydroHoursDataSet()
        ' Start 0 with count 1 keeps the first labour row, Filling.
        adapter.FillPageByChargeTypeID(chargePage, labour, 0, 1)
        Assert.Equal({"Filling"}, TestDatabase.Column(chargePage.aHydroHours, "HydroHourTask"))
        Assert.Equal(1, adapter.GetRecordCountByChargeTypeID(travel))
        Dim page As New aHydroHoursDataSet()
        ' Skipping one of three rows and taking one gives Pressurising.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Pressurising"}, TestDatabase.Column(page.aHydroHours, "HydroHourTask"))
        Assert.Equal(3, adapter.GetRecordCount())

        ' Putting the key into the first fill parameter makes the parameterless Fill return only
        ' that row.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aHydroHoursDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aHydroHours(0).HydroHourID)

        ' Filling becomes Draining and Driving is deleted, so job1 is left with Draining alone.
        all.aHydroHours(0)("HydroHourTask") = "Draining"
        all.aHydroHours(2).Delete()
        Call New aHydroHoursDataAdapter().Update(all)
        Dim reader As New aHydroHoursDataReader()
        Assert.Equal({"Draining", "Pressurising"}, TestDatabase.ReadColumn(reader.Open(), "HydroHourTask"))
        reader.Close()
        reader = New aHydroHoursDataReader()
        Assert.Equal({"Pressurising"}, TestDatabase.ReadColumn(reader.OpenByHydroHourID(id), "HydroHourTask"))
        reader.Close()
        reader = New aHydroHoursDataReader()
        Assert.Equal({"Draining"}, TestDatabase.ReadColumn(reader.OpenByJobID(job1), "HydroHourTask"))
        reader.Close()
        reader = New aHydroHoursDataReader()
        Assert.Equal({"Draining", "Pressurising"}, TestDatabase.ReadColumn(reader.OpenByChargeTypeID(labour), "HydroHourTask"))
        reader.Close()
        ' Job2 loses Pressurising and labour then holds only Draining, so each delete removes one
        ' row and the table ends empty.
        Assert.Equal(1, New aHydroHoursDataReader().DeleteByJobID(job2))
        Assert.Equal(1, New aHydroHoursDataReader().DeleteByChargeTypeID(labour))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' No hydro-hour row has key 99.
        Assert.Throws(Of aHydroHoursDataAdapter.aHydroHoursNotFoundException)(Sub() Call New aHydroHoursDataAdapter().Fill(New aHydroHoursDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingChargeTypeThrowsForeignKeyNotFound()
        ' Charge type 99 is missing while job1 exists, so the charge-type check raises the
        ' exception.
        Dim data As New aHydroHoursDataSet()
        Add(data, "Filling", job1, 99L)
        Assert.Throws(Of aHydroHoursDataAdapter.aChargeTypeForeignKeyNotFoundException)(Sub() Call New aHydroHoursDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        ' Theirs saves a change to the name column only, and mine changes the task of the same
        ' row. Mine's Update still throws.
        Save()
        Dim mine As New aHydroHoursDataSet(), theirs As New aHydroHoursDataSet()
        Call New aHydroHoursDataAdapter().Fill(mine)
        Call New aHydroHoursDataAdapter().Fill(theirs)
        theirs.aHydroHours(0)("HydroName") = "Kim"
        Call New aHydroHoursDataAdapter().Update(theirs)

        mine.aHydroHours(0)("HydroHourTask") = "Venting"
        Assert.Throws(Of aHydroHoursDataAdapter.aHydroHoursDataChangedException)(Sub() Call New aHydroHoursDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save()
        ' The task is sorted descending, and Filling sorts after Driving, so job1 returns Filling
        ' first.
        Dim adapter As New avwHydroHoursDataAdapter()
        adapter.Order.Add(New avwHydroHoursDataAdapter.OrderAttribute(avwHydroHoursDataAdapter.Attribute.HydroHourTask, False))

        Dim found As New avwHydroHoursDataSet()
        adapter.Fill(found, job1)
        Assert.Equal({"Filling", "Driving"}, TestDatabase.Column(found.aHydroHours, "HydroHourTask"))
        ' Filling is labour and Driving is travel.
        Assert.Equal({"Labour", "Travel"}, TestDatabase.Column(found.aHydroHours, "ChargeTypeDescription"))
        Dim page As New avwHydroHoursDataSet()
        adapter.FillPage(page, job1, 1, 5)
        Assert.Equal({"Driving"}, TestDatabase.Column(page.aHydroHours, "HydroHourTask"))
        Assert.Equal(2, adapter.GetRecordCount(job1))
        ' Job key 0 covers all three rows: in descending order Pressurising, Filling, Driving,
        ' with a first page of two keeping the first two.
        Assert.Equal(3, adapter.GetRecordCount(0L))
        Dim everything As New avwHydroHoursDataSet()
        adapter.Fill(everything, 0L)
        Assert.Equal({"Pressurising", "Filling", "Driving"}, TestDatabase.Column(everything.aHydroHours, "HydroHourTask"))
        Dim firstPage As New avwHydroHoursDataSet()
        adapter.FillPage(firstPage, 0L, 0, 2)
        Assert.Equal({"Pressurising", "Filling"}, TestDatabase.Column(firstPage.aHydroHours, "HydroHourTask"))

        ' With job2 in its first fill parameter, a fresh adapter returns only Pressurising.
        Dim byParameter As New avwHydroHoursDataAdapter()
        byParameter.GetFillParameters()(0).Value = job2
        Dim filled As New avwHydroHoursDataSet()
        byParameter.Fill(filled)
        Assert.Equal({"Pressurising"}, TestDatabase.Column(filled.aHydroHours, "HydroHourTask"))

        ' The reader gets its own descending sort on task.
        Dim reader As New avwHydroHoursDataReader()
        reader.Order.Add(New avwHydroHoursDataReader.OrderAttribute(avwHydroHoursDataReader.Attribute.HydroHourTask, False))
        Assert.Equal({"Filling", "Driving"}, TestDatabase.ReadColumn(reader.Open(job1), "HydroHourTask"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Tests for the hydro-summary table, in the same shape as the work-summary tests but with rows
''' built by column name.
''' </summary>
Public Class HydroSummaryTests

    Private ReadOnly job1, job2, labour, travel As Long

    Public Sub New()
        TestDatabase.Create()
        job1 = HoursParents.Job("J1")
        job2 = HoursParents.Job("J2")
        labour = HoursParents.ChargeType("Labour", 80D)
        travel = HoursParents.ChargeType("Travel", 40D)
    End Sub

    ''' <summary>
    ''' Sets each column by name. HydroSummaryTotal is four times the charge, so the 200 row holds
    ''' the 800 checked after the single-row fill.
    ''' </summary>
    Private Shared Sub Add(data As aHydroSummaryDataSet, charge As Decimal, jobID As Long, chargeTypeID As Long)
        Dim row As aHydroSummaryDataSet.aHydroSummaryRow = data.aHydroSummary.NewaHydroSummaryRow()
        row("HydroSummaryCharge") = charge
        row("HydroSummaryQuantity") = 4D
        row("HydroSummaryQuoteUnit") = 2.5D
        row("HydroSummaryVariance") = 0.5D
        row("HydroSummaryTotal") = charge * 4D
        row("HydroSummaryVarianceTotal") = 1.25D
        row.JobID = jobID
        row.ChargeTypeID = chargeTypeID
        data.aHydroSummary.AddaHydroSummaryRow(row)
    End Sub

    ''' <summary>
    ''' The charges are 100 (job1, labour), 200 (job2, labour) and 300 (job1, travel).
    ''' </summary>
    Private Function Save() As aHydroSummaryDataSet
        Dim data As New aHydroSummaryDataSet()
        Add(data, 100D, job1, labour)
        Add(data, 200D, job2, labour)
        Add(data, 300D, job1, travel)
        Call New aHydroSummaryDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Position 1 is the 200 row, the only one on job2.
        Dim id As Long = Save().aHydroSummary(1).HydroSummaryID
        Dim adapter As New aHydroSummaryDataAdapter()

        Dim all As New aHydroSummaryDataSet()
        adapter.Fill(all)
        Assert.Equal({"100", "200", "300"}, TestDatabase.Column(all.aHydroSummary, "HydroSummaryCharge"))
        Dim one As New aHydroSummaryDataSet()
        adapter.Fill(one, id)
        ' The total is read back as 200 times 4.
        Assert.Equal(800D, CDec(one.aHydroSummary(0)("HydroSummaryTotal")))
        Assert.Equal(job2, one.aHydroSummary(0).JobID)
        Assert.True(adapter.FillByHydroSummaryID(New aHydroSummaryDataSet(), id))
        Dim byJob As New aHydroSummaryDataSet()
        adapter.FillByJobID(byJob, job1)
        Assert.Equal({"100", "300"}, TestDatabase.Column(byJob.aHydroSummary, "HydroSummaryCharge"))
        Dim jobPage As New aHydroSummaryDataSet()
        ' Job1 holds 100 then 300; starting at 1 leaves 300.
        adapter.FillPageByJobID(jobPage, job1, 1, 5)
        Assert.Equal({"300"}, TestDatabase.Column(jobPage.aHydroSummary, "HydroSummaryCharge"))
        Assert.Equal(2, adapter.GetRecordCountByJobID(job1))
        Dim byCharge As New aHydroSummaryDataSet()
        adapter.FillByChargeTypeID(byCharge, labour)
        Assert.Equal({"100", "200"}, TestDatabase.Column(byCharge.aHydroSummary, "HydroSummaryCharge"))
        Dim chargePage As New aHydroSummaryDataSet()
        adapter.FillPageByChargeTypeID(chargePage, labour, 0, 1)
        Assert.Equal({"100"}, TestDatabase.Column(chargePage.aHydroSummary, "HydroSummaryCharge"))
        Assert.Equal(1, adapter.GetRecordCountByChargeTypeID(travel))
        Dim page As New aHydroSummaryDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"200"}, TestDatabase.Column(page.aHydroSummary, "HydroSummaryCharge"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aHydroSummaryDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aHydroSummary(0).HydroSummaryID)

        ' The charge changes from 100 to 150 and the 300 row is deleted in the same Update.
        all.aHydroSummary(0)("HydroSummaryCharge") = 150D
        all.aHydroSummary(2).Delete()
        Call New aHydroSummaryDataAdapter().Update(all)
        Dim reader As New aHydroSummaryDataReader()
        Assert.Equal({"150", "200"}, TestDatabase.ReadColumn(reader.Open(), "HydroSummaryCharge"))
        reader.Close()
        reader = New aHydroSummaryDataReader()
        Assert.Equal({"200"}, TestDatabase.ReadColumn(reader.OpenByHydroSummaryID(id), "HydroSummaryCharge"))
        reader.Close()
        reader = New aHydroSummaryDataReader()
        Assert.Equal({"150"}, TestDatabase.ReadColumn(reader.OpenByJobID(job1), "HydroSummaryCharge"))
        reader.Close()
        reader = New aHydroSummaryDataReader()
        Assert.Equal({"150", "200"}, TestDatabase.ReadColumn(reader.OpenByChargeTypeID(labour), "HydroSummaryCharge"))
        reader.Close()
        ' Job2 holds only 200, and labour then holds only 150, so each delete removes one row.
        Assert.Equal(1, New aHydroSummaryDataReader().DeleteByJobID(job2))
        Assert.Equal(1, New aHydroSummaryDataReader().DeleteByChargeTypeID(labour))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' No hydro-summary row has key 99.
        Assert.Throws(Of aHydroSummaryDataAdapter.aHydroSummaryNotFoundException)(Sub() Call New aHydroSummaryDataAdapter().Fill(New aHydroSummaryDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingJobThrowsForeignKeyNotFound()
        Dim data As New aHydroSummaryDataSet()
        ' Job 99 is missing while labour exists, so Update raises the job foreign-key exception.
        Add(data, 100D, 99L, labour)
        Assert.Throws(Of aHydroSummaryDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Call New aHydroSummaryDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        ' Theirs saves a new variance total and mine then changes only the charge of the same row;
        ' mine's Update throws.
        Save()
        Dim mine As New aHydroSummaryDataSet(), theirs As New aHydroSummaryDataSet()
        Call New aHydroSummaryDataAdapter().Fill(mine)
        Call New aHydroSummaryDataAdapter().Fill(theirs)
        theirs.aHydroSummary(0)("HydroSummaryVarianceTotal") = 9D
        Call New aHydroSummaryDataAdapter().Update(theirs)

        mine.aHydroSummary(0)("HydroSummaryCharge") = 1D
        Assert.Throws(Of aHydroSummaryDataAdapter.aHydroSummaryDataChangedException)(Sub() Call New aHydroSummaryDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save()
        ' With a descending sort on charge, job1 returns 300 then 100.
        Dim adapter As New avwHydroSummaryDataAdapter()
        adapter.Order.Add(New avwHydroSummaryDataAdapter.OrderAttribute(avwHydroSummaryDataAdapter.Attribute.HydroSummaryCharge, False))

        Dim found As New avwHydroSummaryDataSet()
        adapter.Fill(found, job1)
        Assert.Equal({"300", "100"}, TestDatabase.Column(found.aHydroSummary, "HydroSummaryCharge"))
        ' The joined hydro rate is twice the charge type's rate. The 300 row is travel, at 40
        ' times 2 = 80, and the 100 row is labour, at 80 times 2 = 160.
        Assert.Equal({"80", "160"}, TestDatabase.Column(found.aHydroSummary, "ChargeTypeHyRate"))
        Dim page As New avwHydroSummaryDataSet()
        adapter.FillPage(page, job1, 1, 5)
        Assert.Equal({"100"}, TestDatabase.Column(page.aHydroSummary, "HydroSummaryCharge"))
        Assert.Equal(2, adapter.GetRecordCount(job1))
        ' Job key 0 covers every job: three rows, 300, 200, 100, with the first page of two
        ' keeping 300 and 200.
        Assert.Equal(3, adapter.GetRecordCount(0L))
        Dim everything As New avwHydroSummaryDataSet()
        adapter.Fill(everything, 0L)
        Assert.Equal({"300", "200", "100"}, TestDatabase.Column(everything.aHydroSummary, "HydroSummaryCharge"))
        Dim firstPage As New avwHydroSummaryDataSet()
        adapter.FillPage(firstPage, 0L, 0, 2)
        Assert.Equal({"300", "200"}, TestDatabase.Column(firstPage.aHydroSummary, "HydroSummaryCharge"))

        Dim byParameter As New avwHydroSummaryDataAdapter()
        ' Job2 in the first fill parameter gives only the 200 row.
        byParameter.GetFillParameters()(0).Value = job2
        Dim filled As New avwHydroSummaryDataSet()
        byParameter.Fill(filled)
        Assert.Equal({"200"}, TestDatabase.Column(filled.aHydroSummary, "HydroSummaryCharge"))

        Dim reader As New avwHydroSummaryDataReader()
        reader.Order.Add(New avwHydroSummaryDataReader.OrderAttribute(avwHydroSummaryDataReader.Attribute.HydroSummaryCharge, False))
        Assert.Equal({"300", "100"}, TestDatabase.ReadColumn(reader.Open(job1), "HydroSummaryCharge"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub GetIDQueryFindsByJobAndChargeTypeWithFilterPagesCountsAndOrders()
        Save()
        Dim extra As New aHydroSummaryDataSet()
        ' The added 250 row on job1 with labour gives that pair two matches, 100 and 250.
        Add(extra, 250D, job1, labour)
        Call New aHydroSummaryDataAdapter().Update(extra)
        ' The two-key query matches on both job and charge type, so job1's travel row is left out.
        Dim adapter As New avwHydroSummaryGetIDDataAdapter()
        adapter.Order.Add(New avwHydroSummaryGetIDDataAdapter.OrderAttribute(avwHydroSummaryGetIDDataAdapter.Attribute.HydroSummaryCharge, False))

        Dim found As New avwHydroSummaryGetIDDataSet()
        adapter.Fill(found, job1, labour)
        Assert.Equal({"250", "100"}, TestDatabase.Column(found.aHydroSummary, "HydroSummaryCharge"))
        Dim page As New avwHydroSummaryGetIDDataSet()
        ' In descending order, starting at 1 skips 250 and leaves 100.
        adapter.FillPage(page, job1, labour, 1, 5)
        Assert.Equal({"100"}, TestDatabase.Column(page.aHydroSummary, "HydroSummaryCharge"))
        Assert.Equal(2, adapter.GetRecordCount(job1, labour))
        ' The condition stays set on this adapter and applies together with both keys, so only 250
        ' is above 150.
        adapter.Filter = "TM1.[HydroSummaryCharge] > 150"
        Dim filtered As New avwHydroSummaryGetIDDataSet()
        adapter.Fill(filtered, job1, labour)
        Assert.Equal({"250"}, TestDatabase.Column(filtered.aHydroSummary, "HydroSummaryCharge"))

        Dim byParameter As New avwHydroSummaryGetIDDataAdapter()
        ' The first parameter is the job and the second is the charge type; job2 with labour
        ' matches only 200.
        Dim parameters As IDataParameter() = byParameter.GetFillParameters()
        parameters(0).Value = job2
        parameters(1).Value = labour
        Dim filled As New avwHydroSummaryGetIDDataSet()
        byParameter.Fill(filled)
        Assert.Equal({"200"}, TestDatabase.Column(filled.aHydroSummary, "HydroSummaryCharge"))

        ' The reader form of the two-key query, with its own descending sort.
        Dim reader As New avwHydroSummaryGetIDDataReader()
        reader.Order.Add(New avwHydroSummaryGetIDDataReader.OrderAttribute(avwHydroSummaryGetIDDataReader.Attribute.HydroSummaryCharge, False))
        Assert.Equal({"250", "100"}, TestDatabase.ReadColumn(reader.Open(job1, labour), "HydroSummaryCharge"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Tests for traceability records, which have a job parent but no charge type. There are no
''' charge-type reads, counts or deletes, and one row is left after the cleanup.
''' </summary>
Public Class TraceabilityTests

    ''' <summary>
    ''' Only jobs are needed as parents here.
    ''' </summary>
    Private ReadOnly job1, job2 As Long

    Public Sub New()
        TestDatabase.Create()
        job1 = HoursParents.Job("J1")
        job2 = HoursParents.Job("J2")
    End Sub

    ''' <summary>
    ''' Adds a row through the typed positional method. The job comes first, the weld number second
    ''' and the weld date third, and that date keeps its time of day. Next is the heat certificate,
    ''' built as "HC-" plus the weld number, and the procedure is last. The fixed values between are
    ''' not read back by the checks.
    ''' </summary>
    Private Shared Sub Add(data As aTraceabilityDataSet, weld As String, jobID As Long)
        data.aTraceability.AddaTraceabilityRow(jobID, weld, New Date(2024, 5, 6, 10, 20, 30), "HC-" & weld, "Part", "H1", "U1", "I1", "Yes", "RT", "MP", "UT",
                                              "R1", "Pass", "D1", "S1", "W1", "W2", "W3", "W4", "P1", "P2", "P3", "P4", "GTAW", "SMAW", "FCAW", "SAW", "B1", "B2", "B3", "B4", "WPS-1")
    End Sub

    ''' <summary>
    ''' The rows are W-01 on job1, W-02 on job2 and W-03 on job1.
    ''' </summary>
    Private Function Save() As aTraceabilityDataSet
        Dim data As New aTraceabilityDataSet()
        Add(data, "W-01", job1)
        Add(data, "W-02", job2)
        Add(data, "W-03", job1)
        Call New aTraceabilityDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Position 1 is W-02, the only job2 row.
        Dim id As Long = Save().aTraceability(1).TraceabilityID
        Dim adapter As New aTraceabilityDataAdapter()

        Dim all As New aTraceabilityDataSet()
        adapter.Fill(all)
        Assert.Equal({"W-01", "W-02", "W-03"}, TestDatabase.Column(all.aTraceability, "TraceabilityWeldNumber"))
        Dim one As New aTraceabilityDataSet()
        adapter.Fill(one, id)
        Assert.Equal("HC-W-02", CStr(one.aTraceability(0)("TraceabilityHeatCert")))
        Assert.Equal("WPS-1", CStr(one.aTraceability(0)("TraceabilityProcedure")))
        ' Unlike the hours dates, the weld date keeps its time of day through the round trip.
        Assert.Equal(New Date(2024, 5, 6, 10, 20, 30), CDate(one.aTraceability(0)("TraceabilityWeldDate")))
        Assert.Equal(job2, one.aTraceability(0).JobID)
        Assert.True(adapter.FillByTraceabilityID(New aTraceabilityDataSet(), id))
        Dim byJob As New aTraceabilityDataSet()
        adapter.FillByJobID(byJob, job1)
        Assert.Equal({"W-01", "W-03"}, TestDatabase.Column(byJob.aTraceability, "TraceabilityWeldNumber"))
        Dim jobPage As New aTraceabilityDataSet()
        ' Job1 holds W-01 then W-03; starting at 1 leaves W-03.
        adapter.FillPageByJobID(jobPage, job1, 1, 5)
        Assert.Equal({"W-03"}, TestDatabase.Column(jobPage.aTraceability, "TraceabilityWeldNumber"))
        Assert.Equal(2, adapter.GetRecordCountByJobID(job1))
        Dim page As New aTraceabilityDataSet()
        ' Skipping one of three rows and taking one gives W-02.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"W-02"}, TestDatabase.Column(page.aTraceability, "TraceabilityWeldNumber"))
        Assert.Equal(3, adapter.GetRecordCount())

        ' Putting the key into the first fill parameter makes the parameterless Fill return only
        ' that row.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aTraceabilityDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aTraceability(0).TraceabilityID)

        ' W-01 is renamed W-01A and W-03 is deleted in one Update, so job1 is left with W-01A
        ' alone.
        all.aTraceability(0)("TraceabilityWeldNumber") = "W-01A"
        all.aTraceability(2).Delete()
        Call New aTraceabilityDataAdapter().Update(all)
        Dim reader As New aTraceabilityDataReader()
        Assert.Equal({"W-01A", "W-02"}, TestDatabase.ReadColumn(reader.Open(), "TraceabilityWeldNumber"))
        reader.Close()
        reader = New aTraceabilityDataReader()
        Assert.Equal({"W-02"}, TestDatabase.ReadColumn(reader.OpenByTraceabilityID(id), "TraceabilityWeldNumber"))
        reader.Close()
        reader = New aTraceabilityDataReader()
        Assert.Equal({"W-01A"}, TestDatabase.ReadColumn(reader.OpenByJobID(job1), "TraceabilityWeldNumber"))
        reader.Close()
        ' Only job2's row is removed. W-01A on job1 stays, so the count ends at 1, not 0.
        Assert.Equal(1, New aTraceabilityDataReader().DeleteByJobID(job2))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' No traceability row has key 99.
        Assert.Throws(Of aTraceabilityDataAdapter.aTraceabilityNotFoundException)(Sub() Call New aTraceabilityDataAdapter().Fill(New aTraceabilityDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingJobThrowsForeignKeyNotFound()
        Dim data As New aTraceabilityDataSet()
        ' The row points at job 99, so Update raises the job foreign-key exception.
        Add(data, "W-09", 99L)
        Assert.Throws(Of aTraceabilityDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Call New aTraceabilityDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        ' Theirs saves a change to TraceabilityBatch4 and mine changes only the NDT result of the
        ' same row; mine's Update still throws.
        Save()
        Dim mine As New aTraceabilityDataSet(), theirs As New aTraceabilityDataSet()
        Call New aTraceabilityDataAdapter().Fill(mine)
        Call New aTraceabilityDataAdapter().Fill(theirs)
        theirs.aTraceability(0)("TraceabilityBatch4") = "B9"
        Call New aTraceabilityDataAdapter().Update(theirs)

        mine.aTraceability(0)("TraceabilityNDTResult") = "Fail"
        Assert.Throws(Of aTraceabilityDataAdapter.aTraceabilityDataChangedException)(Sub() Call New aTraceabilityDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save()
        ' W-04 is added on job1, so job1 holds three rows: W-01, W-03 and W-04.
        Dim extra As New aTraceabilityDataSet()
        Add(extra, "W-04", job1)
        Call New aTraceabilityDataAdapter().Update(extra)
        Dim adapter As New avwTraceabilityDataAdapter()
        ' With a descending sort on weld number, job1 returns W-04, W-03, W-01, and the heat
        ' certificates follow their rows.
        adapter.Order.Add(New avwTraceabilityDataAdapter.OrderAttribute(avwTraceabilityDataAdapter.Attribute.TraceabilityWeldNumber, False))

        Dim found As New avwTraceabilityDataSet()
        adapter.Fill(found, job1)
        Assert.Equal({"W-04", "W-03", "W-01"}, TestDatabase.Column(found.aTraceability, "TraceabilityWeldNumber"))
        Assert.Equal({"HC-W-04", "HC-W-03", "HC-W-01"}, TestDatabase.Column(found.aTraceability, "TraceabilityHeatCert"))
        Dim page As New avwTraceabilityDataSet()
        ' Starting at 1 of three rows with room for 5 leaves W-03 and W-01. Starting at 0 with
        ' count 1 keeps only W-04.
        adapter.FillPage(page, job1, 1, 5)
        Assert.Equal({"W-03", "W-01"}, TestDatabase.Column(page.aTraceability, "TraceabilityWeldNumber"))
        Dim firstPage As New avwTraceabilityDataSet()
        adapter.FillPage(firstPage, job1, 0, 1)
        Assert.Equal({"W-04"}, TestDatabase.Column(firstPage.aTraceability, "TraceabilityWeldNumber"))
        Assert.Equal(3, adapter.GetRecordCount(job1))
        ' The condition names the weld number through TM1 and applies together with the job1 key.
        ' It drops W-03 and keeps the descending order of the rest.
        adapter.Filter = "TM1.[TraceabilityWeldNumber] <> 'W-03'"
        Dim filtered As New avwTraceabilityDataSet()
        adapter.Fill(filtered, job1)
        Assert.Equal({"W-04", "W-01"}, TestDatabase.Column(filtered.aTraceability, "TraceabilityWeldNumber"))

        ' A fresh adapter with job2 in its first fill parameter returns only W-02.
        Dim byParameter As New avwTraceabilityDataAdapter()
        byParameter.GetFillParameters()(0).Value = job2
        Dim filled As New avwTraceabilityDataSet()
        byParameter.Fill(filled)
        Assert.Equal({"W-02"}, TestDatabase.Column(filled.aTraceability, "TraceabilityWeldNumber"))

        ' The reader gets its own descending sort and returns all three job1 rows.
        Dim reader As New avwTraceabilityDataReader()
        reader.Order.Add(New avwTraceabilityDataReader.OrderAttribute(avwTraceabilityDataReader.Attribute.TraceabilityWeldNumber, False))
        Assert.Equal({"W-04", "W-03", "W-01"}, TestDatabase.ReadColumn(reader.Open(job1), "TraceabilityWeldNumber"))
        reader.Close()
    End Sub

End Class
