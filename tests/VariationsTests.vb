Imports RalroLix

' Parent rows that the variation tables refer to: a job (with its company) and a charge type.
Friend Module VariationParents

    ''' <summary>
    ''' Inserts the company row with plain SQL, then saves the job through its adapter and returns
    ''' the job's key. The company is named after the job number plus " Pty", so job J100 belongs to
    ''' "J100 Pty", which the materials view test expects in its CompanyName column.
    ''' </summary>
    Friend Function NewJob(number As String) As Long
        ' The INSERT and the SELECT run as one command text. ExecuteScalar hands back the SELECT's
        ' value, the key just given to the company, and CLng turns it into the Long that CompanyID
        ' takes.
        Dim companyID As Long = CLng(TestDatabase.Execute("INSERT INTO [xCompanies] ([CompanyName]) VALUES ('" & number & " Pty'); SELECT last_insert_rowid()"))
        Dim data As New aJobsDataSet()
        Dim row As aJobsDataSet.aJobsRow = data.aJobs.NewaJobsRow()
        row("JobNumber") = number
        row.CompanyID = companyID
        data.aJobs.AddaJobsRow(row)
        ' JobID is read from the row only after Update, so the returned key depends on Update
        ' writing the database's new key back into the row.
        Call New aJobsDataAdapter().Update(data)
        Return row.JobID
    End Function

    ''' <summary>
    ''' Saves one charge type with a fixed rate of 50 and returns its new key. The group given here
    ''' is what the grid view later reports, Site for Labour and Shop for Material.
    ''' </summary>
    Friend Function NewChargeType(description As String, group As String, order As Integer) As Long
        Dim data As New aChargeTypeDataSet()
        Dim row As aChargeTypeDataSet.aChargeTypeRow = data.aChargeType.NewaChargeTypeRow()
        row("ChargeTypeDescription") = description
        row("ChargeTypeRate") = 50D
        row("ChargeTypeGroup") = group
        row("ChargeTypeOrder") = order
        data.aChargeType.AddaChargeTypeRow(row)
        Call New aChargeTypeDataAdapter().Update(data)
        Return row.ChargeTypeID
    End Function

End Module

''' <summary>
''' Tests the variation table's adapter and reader and the two variation views built on it. xUnit
''' makes a new instance for each test, so each test starts from its own empty database.
''' </summary>
Public Class VariationsTests

    ''' <summary>
    ''' Keys of the parent rows made in the constructor, which every row that Add builds points to.
    ''' </summary>
    Private ReadOnly jobA As Long, jobB As Long, labour As Long, material As Long

    ''' <summary>
    ''' Create has to run first, because NewJob and NewChargeType write through
    ''' Configuration.ConnectionString.
    ''' </summary>
    Public Sub New()
        TestDatabase.Create()
        jobA = NewJob("J100")
        jobB = NewJob("J200")
        labour = NewChargeType("Labour", "Site", 1)
        material = NewChargeType("Material", "Shop", 2)
    End Sub

    ''' <summary>
    ''' Builds an unsaved row in the given data set; nothing reaches the database until the caller
    ''' passes the set to Update.
    ''' </summary>
    Private Shared Sub Add(data As aVariationsDataSet, number As Integer, name As String, jobID As Long, chargeTypeID As Long)
        Dim row As aVariationsDataSet.aVariationsRow = data.aVariations.NewaVariationsRow()
        row.VariationNumber = number
        ' The day comes from how many rows the set already holds, so the first, second and third
        ' rows added get 1, 2 and 3 March.
        row("VariationDate") = New Date(2024, 3, data.aVariations.Count + 1)
        row("VariationDescription") = name & " as instructed"
        row("VariationQuantity") = 1.5D
        row("VariationName") = name
        row.ChargeTypeID = chargeTypeID
        row.JobID = jobID
        data.aVariations.AddaVariationsRow(row)
    End Sub

    ' Supports (A, 1, labour, 1 March), Rework (A, 2, material, 2 March), Flange (B, 1, labour, 3 March).
    Private Function SaveThree() As aVariationsDataSet
        Dim data As New aVariationsDataSet()
        Add(data, 1, "Supports", jobA, labour)
        Add(data, 2, "Rework", jobA, material)
        Add(data, 1, "Flange", jobB, labour)
        ' One Update saves all three rows, and the set keeps them in the order added, so callers
        ' take index 1 as Rework.
        Call New aVariationsDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Walks the table adapter through its fill, page and count overloads on the three saved rows,
    ''' then saves an edit and a delete together.
    ''' </summary>
    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' The key of Rework, the only variation with number 2.
        Dim id As Long = SaveThree().aVariations(1).VariationID
        Dim adapter As New aVariationsDataAdapter()

        Dim all As New aVariationsDataSet()
        adapter.Fill(all)
        Assert.Equal({"Supports", "Rework", "Flange"}, TestDatabase.Column(all.aVariations, "VariationName"))
        Dim one As New aVariationsDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"Rework"}, TestDatabase.Column(one.aVariations, "VariationName"))
        Dim byJob As New aVariationsDataSet(), byCharge As New aVariationsDataSet(), byNumber As New aVariationsDataSet()
        adapter.FillByJobID(byJob, jobA)
        adapter.FillByChargeTypeID(byCharge, labour)
        ' Numbers repeat across jobs: Supports is number 1 of job A and Flange is number 1 of job
        ' B, so both come back.
        adapter.FillByVariationNumber(byNumber, 1)
        Assert.Equal({"Supports", "Rework"}, TestDatabase.Column(byJob.aVariations, "VariationName"))
        Assert.Equal({"Supports", "Flange"}, TestDatabase.Column(byCharge.aVariations, "VariationName"))
        Assert.Equal({"Supports", "Flange"}, TestDatabase.Column(byNumber.aVariations, "VariationName"))

        Dim page As New aVariationsDataSet(), jobPage As New aVariationsDataSet(), chargePage As New aVariationsDataSet(), numberPage As New aVariationsDataSet()
        ' The last two arguments are a start row counted from zero and a row count: skipping one
        ' of Supports, Rework, Flange and taking one leaves Rework.
        adapter.FillPage(page, 1, 1)
        ' Job A has Supports and Rework; starting at 1 with room for 5 returns only the one row
        ' that is left.
        adapter.FillPageByJobID(jobPage, jobA, 1, 5)
        adapter.FillPageByChargeTypeID(chargePage, labour, 0, 1)
        ' Number 1 matches Supports then Flange; starting at 1 gives Flange.
        adapter.FillPageByVariationNumber(numberPage, 1, 1, 1)
        Assert.Equal({"Rework"}, TestDatabase.Column(page.aVariations, "VariationName"))
        Assert.Equal({"Rework"}, TestDatabase.Column(jobPage.aVariations, "VariationName"))
        Assert.Equal({"Supports"}, TestDatabase.Column(chargePage.aVariations, "VariationName"))
        Assert.Equal({"Flange"}, TestDatabase.Column(numberPage.aVariations, "VariationName"))
        ' Counts follow the same filters: 3 in all, 2 for job A, 1 with Material, 2 with number 1.
        Assert.Equal({3, 2, 1, 2}, {adapter.GetRecordCount(), adapter.GetRecordCountByJobID(jobA), adapter.GetRecordCountByChargeTypeID(material), adapter.GetRecordCountByVariationNumber(1)})

        ' The first fill parameter is the key. Once its value is set, the plain Fill on this same
        ' adapter loads by that key, and the first row it returns is Rework.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aVariationsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aVariations(0).VariationID)

        ' An edit and a delete travel in one Update: Supports becomes Brackets and Flange is
        ' removed.
        all.aVariations(0)("VariationName") = "Brackets"
        all.aVariations(2).Delete()
        ' Fresh adapters save and reload here, so the key parameter set on the earlier adapter
        ' does not narrow the reload to one row.
        Call New aVariationsDataAdapter().Update(all)
        Dim reloaded As New aVariationsDataSet()
        Call New aVariationsDataAdapter().Fill(reloaded)
        Assert.Equal({"Brackets", "Rework"}, TestDatabase.Column(reloaded.aVariations, "VariationName"))
    End Sub

    ''' <summary>
    ''' Close follows each Open or Delete before the next call on the same reader. The deletes are
    ''' ordered so that each removes exactly one row and the table ends empty.
    ''' </summary>
    <Fact>
    Public Sub ReaderOpensByEachKeyAndDeletesByEachKey()
        Dim id As Long = SaveThree().aVariations(1).VariationID
        Dim reader As New aVariationsDataReader()
        Assert.Equal({"Supports", "Rework", "Flange"}, TestDatabase.ReadColumn(reader.Open(), "VariationName"))
        reader.Close()
        Assert.Equal({"Rework"}, TestDatabase.ReadColumn(reader.OpenByVariationID(id), "VariationName"))
        reader.Close()
        Assert.Equal({"Supports", "Rework"}, TestDatabase.ReadColumn(reader.OpenByJobID(jobA), "VariationName"))
        reader.Close()
        Assert.Equal({"Supports", "Flange"}, TestDatabase.ReadColumn(reader.OpenByChargeTypeID(labour), "VariationName"))
        reader.Close()
        Assert.Equal({"Rework"}, TestDatabase.ReadColumn(reader.OpenByVariationNumber(2), "VariationName"))
        reader.Close()

        ' Number 2 is only Rework, so one row goes. Job B then holds only Flange, and after that
        ' Supports is the only Labour row left, so each delete reports 1.
        Assert.Equal(1, reader.DeleteByVariationNumber(2))
        reader.Close()
        Assert.Equal(1, reader.DeleteByJobID(jobB))
        reader.Close()
        Assert.Equal(1, reader.DeleteByChargeTypeID(labour))
        reader.Close()
        ' A new adapter counts straight from the database after the reader's three deletes.
        Assert.Equal(0, New aVariationsDataAdapter().GetRecordCount())
    End Sub

    ''' <summary>
    ''' Key 99 was never saved in this test's new database, so the keyed fill has no row to load and
    ''' throws the adapter's not-found exception.
    ''' </summary>
    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aVariationsDataAdapter.aVariationsNotFoundException)(Sub() Call New aVariationsDataAdapter().Fill(New aVariationsDataSet(), 99L))
    End Sub

    ''' <summary>
    ''' Add only builds the row in memory; the missing job 99 surfaces when Update tries to save it,
    ''' as the adapter's job foreign-key exception.
    ''' </summary>
    <Fact>
    Public Sub SaveWithUnknownJobThrowsForeignKeyNotFound()
        Dim data As New aVariationsDataSet()
        Add(data, 1, "Supports", 99L, labour)
        Assert.Throws(Of aVariationsDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Call New aVariationsDataAdapter().Update(data))
    End Sub

    ''' <summary>
    ''' Two sets read the same rows. Theirs saves a new quantity first; mine then saves a change to
    ''' a different column and is refused, because the stored row no longer matches what mine read.
    ''' </summary>
    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        SaveThree()
        Dim mine As New aVariationsDataSet(), theirs As New aVariationsDataSet()
        Call New aVariationsDataAdapter().Fill(mine)
        Call New aVariationsDataAdapter().Fill(theirs)
        theirs.aVariations(0)("VariationQuantity") = 4D
        Call New aVariationsDataAdapter().Update(theirs)

        mine.aVariations(0)("VariationName") = "Brackets"
        Assert.Throws(Of aVariationsDataAdapter.aVariationsDataChangedException)(Sub() Call New aVariationsDataAdapter().Update(mine))
    End Sub

    ''' <summary>
    ''' The view returns rows in its own order, not the order they were saved: Rework before
    ''' Supports for job A, and Rework, Flange, Supports overall.
    ''' </summary>
    <Fact>
    Public Sub VariationQueryFiltersByJobInItsOrder()
        SaveThree()
        Dim adapter As New avwVariationDataAdapter()

        Dim found As New avwVariationDataSet()
        adapter.Fill(found, jobA)
        Assert.Equal({"Rework", "Supports"}, TestDatabase.Column(found.aVariations, "VariationName"))
        ' ChargeTypeDescription comes from the joined charge type: Rework was saved with Material
        ' and Supports with Labour.
        Assert.Equal({"Material", "Labour"}, TestDatabase.Column(found.aVariations, "ChargeTypeDescription"))
        Dim page As New avwVariationDataSet()
        ' Starting at 1 in job A's Rework, Supports leaves Supports.
        adapter.FillPage(page, jobA, 1, 5)
        Assert.Equal({"Supports"}, TestDatabase.Column(page.aVariations, "VariationName"))
        ' A job key of 0 counts rows of every job, 3 here, against 2 for job A.
        Assert.Equal({2, 3}, {adapter.GetRecordCount(jobA), adapter.GetRecordCount(0L)})
        Dim everything As New avwVariationDataSet(), lastPage As New avwVariationDataSet()
        adapter.Fill(everything)
        ' With no job argument the two numbers are start and count: starting at 2 of Rework,
        ' Flange, Supports leaves Supports.
        adapter.FillPage(lastPage, 2, 5)
        Assert.Equal({"Rework", "Flange", "Supports"}, TestDatabase.Column(everything.aVariations, "VariationName"))
        Assert.Equal({"Supports"}, TestDatabase.Column(lastPage.aVariations, "VariationName"))

        Dim reader As New avwVariationDataReader()
        ' The view's reader keeps the same order as its adapter.
        Assert.Equal({"Rework", "Supports"}, TestDatabase.ReadColumn(reader.Open(jobA), "VariationName"))
        reader.Close()
    End Sub

    ''' <summary>
    ''' Lists variation numbers highest first, so the first row for a job is its largest number in
    ''' use: 2 for job A, 1 for job B.
    ''' </summary>
    <Fact>
    Public Sub NextNumberQueryListsJobNumbersHighestFirst()
        SaveThree()
        Dim adapter As New avwVariationGetNextNumberDataAdapter()

        Dim found As New avwVariationGetNextNumberDataSet()
        adapter.Fill(found, jobA)
        ' Column gives strings, so the numbers are compared as text.
        Assert.Equal({"2", "1"}, TestDatabase.Column(found.aVariations, "VariationNumber"))
        Dim top As New avwVariationGetNextNumberDataSet()
        ' Start 0 with one row takes only job B's top number.
        adapter.FillPage(top, jobB, 0, 1)
        Assert.Equal({"1"}, TestDatabase.Column(top.aVariations, "VariationNumber"))
        ' Job 0 again counts all jobs: 3 rows against 2 for job A.
        Assert.Equal({2, 3}, {adapter.GetRecordCount(jobA), adapter.GetRecordCount(0L)})
        Dim everything As New avwVariationGetNextNumberDataSet()
        adapter.Fill(everything)
        ' Without a job the list spans every job and is still highest first: 2, then the two
        ' number-1 rows.
        Assert.Equal({"2", "1", "1"}, TestDatabase.Column(everything.aVariations, "VariationNumber"))

        Dim reader As New avwVariationGetNextNumberDataReader()
        Assert.Equal({"2", "1"}, TestDatabase.ReadColumn(reader.Open(jobA), "VariationNumber"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Tests the variation materials table and its two views. These rows need only a job, so no charge
''' types are made.
''' </summary>
Public Class VariationMaterialsTests

    Private ReadOnly jobA As Long, jobB As Long

    Public Sub New()
        TestDatabase.Create()
        jobA = NewJob("J100")
        jobB = NewJob("J200")
    End Sub

    ''' <summary>
    ''' Builds an unsaved material row whose amount is quantity times cost ex and whose cost inc is
    ''' cost ex times 1.1. P2, with 3 at 20, gets amount 60 and cost inc 22.
    ''' </summary>
    Private Shared Sub Add(data As aVariationMaterialsDataSet, po As String, jobID As Long, quantity As Decimal, costEx As Decimal)
        Dim row As aVariationMaterialsDataSet.aVariationMaterialsRow = data.aVariationMaterials.NewaVariationMaterialsRow()
        row("VariationMaterialPO") = po
        row("VariationMaterialDate") = New Date(2024, 4, 2)
        row("VariationMaterialDD") = "DD-" & po
        row("VariationMaterialSupplierID") = 7L
        row("VariationMaterialPart") = "Pipe 100NB"
        row("VariationMaterialHeatNo") = "H1"
        row("VariationMaterialHeatCert") = "C1"
        row("VariationMaterialQuantity") = quantity
        row("VaiationMaterialAmount") = quantity * costEx
        row("VariationMaterialCostEx") = costEx
        row("VariationMaterialCostInc") = costEx * 1.1D
        row.JobID = jobID
        data.aVariationMaterials.AddaVariationMaterialsRow(row)
    End Sub

    ' P1 and P2 for job A, P3 for job B.
    Private Function SaveThree() As aVariationMaterialsDataSet
        Dim data As New aVariationMaterialsDataSet()
        Add(data, "P1", jobA, 2D, 10D)
        Add(data, "P2", jobA, 3D, 20D)
        Add(data, "P3", jobB, 4D, 30D)
        ' One Update saves P1, P2 and P3 in that order, so callers take index 1 as P2.
        Call New aVariationMaterialsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim id As Long = SaveThree().aVariationMaterials(1).VariationMaterialID
        Dim adapter As New aVariationMaterialsDataAdapter()

        Dim all As New aVariationMaterialsDataSet()
        adapter.Fill(all)
        Assert.Equal({"P1", "P2", "P3"}, TestDatabase.Column(all.aVariationMaterials, "VariationMaterialPO"))
        Dim one As New aVariationMaterialsDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"P2"}, TestDatabase.Column(one.aVariationMaterials, "VariationMaterialPO"))
        Dim byJob As New aVariationMaterialsDataSet()
        adapter.FillByJobID(byJob, jobA)
        Assert.Equal({"P1", "P2"}, TestDatabase.Column(byJob.aVariationMaterials, "VariationMaterialPO"))
        Dim page As New aVariationMaterialsDataSet(), jobPage As New aVariationMaterialsDataSet()
        ' Start 2 with room for 2 leaves only P3, the third row.
        adapter.FillPage(page, 2, 2)
        ' Job A's first row only: P1.
        adapter.FillPageByJobID(jobPage, jobA, 0, 1)
        Assert.Equal({"P3"}, TestDatabase.Column(page.aVariationMaterials, "VariationMaterialPO"))
        Assert.Equal({"P1"}, TestDatabase.Column(jobPage.aVariationMaterials, "VariationMaterialPO"))
        ' 3 rows in all, 1 of them for job B.
        Assert.Equal({3, 1}, {adapter.GetRecordCount(), adapter.GetRecordCountByJobID(jobB)})

        ' As with variations, setting the first fill parameter to P2's key makes the plain Fill
        ' load that row.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aVariationMaterialsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aVariationMaterials(0).VariationMaterialID)

        ' P1 is renamed and P3 deleted in one Update. The reader then sees P1A and P2, and
        ' deleting job A's rows removes both.
        all.aVariationMaterials(0)("VariationMaterialPO") = "P1A"
        all.aVariationMaterials(2).Delete()
        Call New aVariationMaterialsDataAdapter().Update(all)
        Dim reader As New aVariationMaterialsDataReader()
        Assert.Equal({"P1A", "P2"}, TestDatabase.ReadColumn(reader.Open(), "VariationMaterialPO"))
        reader.Close()
        Assert.Equal({"P2"}, TestDatabase.ReadColumn(reader.OpenByVariationMaterialID(id), "VariationMaterialPO"))
        reader.Close()
        Assert.Equal({"P1A", "P2"}, TestDatabase.ReadColumn(reader.OpenByJobID(jobA), "VariationMaterialPO"))
        reader.Close()
        Assert.Equal(2, reader.DeleteByJobID(jobA))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aVariationMaterialsDataAdapter.aVariationMaterialsNotFoundException)(Sub() Call New aVariationMaterialsDataAdapter().Fill(New aVariationMaterialsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithUnknownJobThrowsForeignKeyNotFound()
        Dim data As New aVariationMaterialsDataSet()
        Add(data, "P1", 99L, 1D, 1D)
        Assert.Throws(Of aVariationMaterialsDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Call New aVariationMaterialsDataAdapter().Update(data))
    End Sub

    ''' <summary>
    ''' Theirs saves a new cost inc; mine then changes only the PO of the same row and is refused as
    ''' data changed.
    ''' </summary>
    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        SaveThree()
        Dim mine As New aVariationMaterialsDataSet(), theirs As New aVariationMaterialsDataSet()
        Call New aVariationMaterialsDataAdapter().Fill(mine)
        Call New aVariationMaterialsDataAdapter().Fill(theirs)
        theirs.aVariationMaterials(0)("VariationMaterialCostInc") = 99D
        Call New aVariationMaterialsDataAdapter().Update(theirs)

        mine.aVariationMaterials(0)("VariationMaterialPO") = "P9"
        Assert.Throws(Of aVariationMaterialsDataAdapter.aVariationMaterialsDataChangedException)(Sub() Call New aVariationMaterialsDataAdapter().Update(mine))
    End Sub

    ''' <summary>
    ''' Checks the view that joins each job to its company. Order is a list on the adapter that
    ''' every fill below uses.
    ''' </summary>
    <Fact>
    Public Sub MaterialsQueryFiltersByJobWithCompanyInItsOrder()
        SaveThree()
        Dim adapter As New avwVariationMaterialsDataAdapter()
        ' False turns the PO order around: job A comes back P2, P1 and all rows come back P3, P2,
        ' P1.
        adapter.Order.Add(New avwVariationMaterialsDataAdapter.OrderAttribute(avwVariationMaterialsDataAdapter.Attribute.VariationMaterialPO, False))

        Dim found As New avwVariationMaterialsDataSet()
        adapter.Fill(found, jobA)
        Assert.Equal({"P2", "P1"}, TestDatabase.Column(found.aVariationMaterials, "VariationMaterialPO"))
        ' CompanyName comes from the company NewJob made for J100.
        Assert.Equal({"J100 Pty", "J100 Pty"}, TestDatabase.Column(found.aVariationMaterials, "CompanyName"))
        Dim page As New avwVariationMaterialsDataSet()
        ' Start 1 of P2, P1 leaves P1.
        adapter.FillPage(page, jobA, 1, 5)
        Assert.Equal({"P1"}, TestDatabase.Column(page.aVariationMaterials, "VariationMaterialPO"))
        Assert.Equal({2, 3}, {adapter.GetRecordCount(jobA), adapter.GetRecordCount(0L)})
        Dim everything As New avwVariationMaterialsDataSet()
        ' Job 0 means every job here too.
        adapter.Fill(everything, 0L)
        Assert.Equal({"P3", "P2", "P1"}, TestDatabase.Column(everything.aVariationMaterials, "VariationMaterialPO"))
        Dim again As New avwVariationMaterialsDataSet()
        ' With no job argument the numbers are start 0 and count 1, so only the first row in the
        ' sorted order, P3.
        adapter.FillPage(again, 0, 1)
        Assert.Equal({"P3"}, TestDatabase.Column(again.aVariationMaterials, "VariationMaterialPO"))

        Dim reader As New avwVariationMaterialsDataReader()
        ' The reader has its own Order list, so the sort must be added to it as well to get P2,
        ' P1.
        reader.Order.Add(New avwVariationMaterialsDataReader.OrderAttribute(avwVariationMaterialsDataReader.Attribute.VariationMaterialPO, False))
        Assert.Equal({"P2", "P1"}, TestDatabase.ReadColumn(reader.Open(jobA), "VariationMaterialPO"))
        reader.Close()
    End Sub

    ''' <summary>
    ''' Loads quantity and cost ex by material key. For P2 these are 3 and 20, whose product 60 is
    ''' what Add stored as its amount.
    ''' </summary>
    <Fact>
    Public Sub CalcAmountQueryFiltersByMaterialID()
        Dim id As Long = SaveThree().aVariationMaterials(1).VariationMaterialID
        Dim adapter As New avwVariationMaterialCalcAmountDataAdapter()

        Dim found As New avwVariationMaterialCalcAmountDataSet()
        adapter.Fill(found, id)
        Assert.Equal({"20"}, TestDatabase.Column(found.aVariationMaterials, "VariationMaterialCostEx"))
        Assert.Equal({"3"}, TestDatabase.Column(found.aVariationMaterials, "VariationMaterialQuantity"))
        Dim page As New avwVariationMaterialCalcAmountDataSet()
        ' Key 0 means all materials: starting at 1 of P1, P2, P3 gives P2 and P3, whose cost ex
        ' are 20 and 30.
        adapter.FillPage(page, 0L, 1, 5)
        Assert.Equal({"20", "30"}, TestDatabase.Column(page.aVariationMaterials, "VariationMaterialCostEx"))
        ' One row for P2's key, 3 for key 0.
        Assert.Equal({1, 3}, {adapter.GetRecordCount(id), adapter.GetRecordCount(0L)})
        Dim again As New avwVariationMaterialCalcAmountDataSet()
        ' The plain Fill, with no key set, loads all three.
        adapter.Fill(again)
        Assert.Equal(3, again.aVariationMaterials.Count)

        Dim reader As New avwVariationMaterialCalcAmountDataReader()
        Assert.Equal({"20"}, TestDatabase.ReadColumn(reader.Open(id), "VariationMaterialCostEx"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Tests the variation summary table and its four views. As with variations, each summary needs
''' both a job and a charge type.
''' </summary>
Public Class VariationsSummaryTests

    Private ReadOnly jobA As Long, jobB As Long, labour As Long, material As Long

    Public Sub New()
        TestDatabase.Create()
        jobA = NewJob("J100")
        jobB = NewJob("J200")
        labour = NewChargeType("Labour", "Site", 1)
        material = NewChargeType("Material", "Shop", 2)
    End Sub

    ''' <summary>
    ''' Builds an unsaved summary with quantity 2, so total is twice the charge and variance total
    ''' equals the charge. A charge of 120 gives total 240 and variance total 120.
    ''' </summary>
    Private Shared Sub Add(data As aVariationsSummaryDataSet, number As Integer, jobID As Long, chargeTypeID As Long, charge As Decimal)
        Dim row As aVariationsSummaryDataSet.aVariationsSummaryRow = data.aVariationsSummary.NewaVariationsSummaryRow()
        row("VariationSummaryCharge") = charge
        row("VariationSummaryQuantity") = 2D
        row("VariationSummaryQuoted") = 1D
        row("VariationSummaryVariance") = 1D
        row("VariationSummaryTotal") = charge * 2D
        row("VariationSummaryVarianceTotal") = charge
        row("VariationSummaryNumber") = CDec(number)
        row.JobID = jobID
        row.ChargeTypeID = chargeTypeID
        data.aVariationsSummary.AddaVariationsSummaryRow(row)
    End Sub

    ' Charges 120 (A, 1, labour), 80 (A, 1, material), 40 (A, 2, labour), 10 (B, 1, labour).
    Private Function SaveFour() As aVariationsSummaryDataSet
        Dim data As New aVariationsSummaryDataSet()
        Add(data, 1, jobA, labour, 120D)
        Add(data, 1, jobA, material, 80D)
        Add(data, 2, jobA, labour, 40D)
        Add(data, 1, jobB, labour, 10D)
        ' Saves the four rows in the order added, so index 1 is the 80 material row of job A.
        Call New aVariationsSummaryDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim id As Long = SaveFour().aVariationsSummary(1).VariationSummaryID
        Dim adapter As New aVariationsSummaryDataAdapter()

        Dim all As New aVariationsSummaryDataSet()
        adapter.Fill(all)
        Assert.Equal({"120", "80", "40", "10"}, TestDatabase.Column(all.aVariationsSummary, "VariationSummaryCharge"))
        Dim one As New aVariationsSummaryDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"80"}, TestDatabase.Column(one.aVariationsSummary, "VariationSummaryCharge"))
        Dim byJob As New aVariationsSummaryDataSet(), byCharge As New aVariationsSummaryDataSet()
        adapter.FillByJobID(byJob, jobB)
        adapter.FillByChargeTypeID(byCharge, labour)
        Assert.Equal({"10"}, TestDatabase.Column(byJob.aVariationsSummary, "VariationSummaryCharge"))
        ' Labour rows are 120 and 40 in job A and 10 in job B.
        Assert.Equal({"120", "40", "10"}, TestDatabase.Column(byCharge.aVariationsSummary, "VariationSummaryCharge"))
        Dim page As New aVariationsSummaryDataSet(), jobPage As New aVariationsSummaryDataSet(), chargePage As New aVariationsSummaryDataSet()
        ' Start 1 with two rows, from 120, 80, 40, 10, gives 80 and 40.
        adapter.FillPage(page, 1, 2)
        ' Job A holds 120, 80, 40; start 2 leaves 40.
        adapter.FillPageByJobID(jobPage, jobA, 2, 5)
        adapter.FillPageByChargeTypeID(chargePage, labour, 0, 2)
        Assert.Equal({"80", "40"}, TestDatabase.Column(page.aVariationsSummary, "VariationSummaryCharge"))
        Assert.Equal({"40"}, TestDatabase.Column(jobPage.aVariationsSummary, "VariationSummaryCharge"))
        Assert.Equal({"120", "40"}, TestDatabase.Column(chargePage.aVariationsSummary, "VariationSummaryCharge"))
        ' 4 in all, 3 for job A, 1 with Material.
        Assert.Equal({4, 3, 1}, {adapter.GetRecordCount(), adapter.GetRecordCountByJobID(jobA), adapter.GetRecordCountByChargeTypeID(material)})

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aVariationsSummaryDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aVariationsSummary(0).VariationSummaryID)

        ' Charge 120 becomes 125 and job B's 10 row is deleted in one Update.
        all.aVariationsSummary(0)("VariationSummaryCharge") = 125D
        all.aVariationsSummary(3).Delete()
        Call New aVariationsSummaryDataAdapter().Update(all)
        Dim reader As New aVariationsSummaryDataReader()
        Assert.Equal({"125", "80", "40"}, TestDatabase.ReadColumn(reader.Open(), "VariationSummaryCharge"))
        reader.Close()
        Assert.Equal({"80"}, TestDatabase.ReadColumn(reader.OpenByVariationSummaryID(id), "VariationSummaryCharge"))
        reader.Close()
        Assert.Equal({"125", "80", "40"}, TestDatabase.ReadColumn(reader.OpenByJobID(jobA), "VariationSummaryCharge"))
        reader.Close()
        Assert.Equal({"80"}, TestDatabase.ReadColumn(reader.OpenByChargeTypeID(material), "VariationSummaryCharge"))
        reader.Close()
        ' Material has only the 80 row. Once it is gone, job A holds 125 and 40, so its delete
        ' reports 2.
        Assert.Equal(1, reader.DeleteByChargeTypeID(material))
        reader.Close()
        Assert.Equal(2, reader.DeleteByJobID(jobA))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aVariationsSummaryDataAdapter.aVariationsSummaryNotFoundException)(Sub() Call New aVariationsSummaryDataAdapter().Fill(New aVariationsSummaryDataSet(), 99L))
    End Sub

    ''' <summary>
    ''' The job exists but charge type 99 does not, so Update reports the charge type foreign key.
    ''' </summary>
    <Fact>
    Public Sub SaveWithUnknownChargeTypeThrowsForeignKeyNotFound()
        Dim data As New aVariationsSummaryDataSet()
        Add(data, 1, jobA, 99L, 5D)
        Assert.Throws(Of aVariationsSummaryDataAdapter.aChargeTypeForeignKeyNotFoundException)(Sub() Call New aVariationsSummaryDataAdapter().Update(data))
    End Sub

    ''' <summary>
    ''' Theirs saves a new variance total; mine then changes the charge of the same row and is
    ''' refused as data changed.
    ''' </summary>
    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        SaveFour()
        Dim mine As New aVariationsSummaryDataSet(), theirs As New aVariationsSummaryDataSet()
        Call New aVariationsSummaryDataAdapter().Fill(mine)
        Call New aVariationsSummaryDataAdapter().Fill(theirs)
        theirs.aVariationsSummary(0)("VariationSummaryVarianceTotal") = 7D
        Call New aVariationsSummaryDataAdapter().Update(theirs)

        mine.aVariationsSummary(0)("VariationSummaryCharge") = 1D
        Assert.Throws(Of aVariationsSummaryDataAdapter.aVariationsSummaryDataChangedException)(Sub() Call New aVariationsSummaryDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub SummaryQueryFiltersByJobAndNumberInItsOrder()
        SaveFour()
        Dim adapter As New avwVariationSummaryDataAdapter()
        ' Without a second argument the order is ascending by charge: 80 before 120.
        adapter.Order.Add(New avwVariationSummaryDataAdapter.OrderAttribute(avwVariationSummaryDataAdapter.Attribute.VariationSummaryCharge))

        Dim found As New avwVariationSummaryDataSet()
        ' Filters on job A and number 1, which leaves the 120 labour and 80 material rows, sorted
        ' to 80, 120.
        adapter.Fill(found, jobA, 1)
        Assert.Equal({"80", "120"}, TestDatabase.Column(found.aVariationsSummary, "VariationSummaryCharge"))
        Assert.Equal({"Material", "Labour"}, TestDatabase.Column(found.aVariationsSummary, "ChargeTypeDescription"))
        Dim page As New avwVariationSummaryDataSet()
        ' Number 0 drops the number filter. Job A is then 40, 80, 120, and starting at 1 for two
        ' rows gives 80, 120.
        adapter.FillPage(page, jobA, 0, 1, 2)
        Assert.Equal({"80", "120"}, TestDatabase.Column(page.aVariationsSummary, "VariationSummaryCharge"))
        ' A 0 for the job or the number drops that filter: 2 rows for job A number 1, 3 for job A,
        ' 4 in all.
        Assert.Equal({2, 3, 4}, {adapter.GetRecordCount(jobA, 1), adapter.GetRecordCount(jobA, 0), adapter.GetRecordCount(0L, 0)})
        Dim everything As New avwVariationSummaryDataSet()
        adapter.Fill(everything, 0L, 0)
        Assert.Equal({"10", "40", "80", "120"}, TestDatabase.Column(everything.aVariationsSummary, "VariationSummaryCharge"))
        Dim again As New avwVariationSummaryDataSet()
        ' The plain Fill loads all four, in the same ascending order as job 0 with number 0.
        adapter.Fill(again)
        Assert.Equal({"10", "40", "80", "120"}, TestDatabase.Column(again.aVariationsSummary, "VariationSummaryCharge"))

        Dim reader As New avwVariationSummaryDataReader()
        ' The reader has its own Order list and needs the sort added too.
        reader.Order.Add(New avwVariationSummaryDataReader.OrderAttribute(avwVariationSummaryDataReader.Attribute.VariationSummaryCharge))
        Assert.Equal({"80", "120"}, TestDatabase.ReadColumn(reader.Open(jobA, 1), "VariationSummaryCharge"))
        reader.Close()
    End Sub

    ''' <summary>
    ''' The grid view takes the job as Integer, hence CInt, and joins in the charge type's group.
    ''' </summary>
    <Fact>
    Public Sub SummaryGridQueryFiltersByJobAndNumberInItsOrder()
        SaveFour()
        Dim adapter As New avwVariationSummaryDGDataAdapter()

        Dim found As New avwVariationSummaryDGDataSet()
        adapter.Fill(found, CInt(jobA), 0)
        ' Its own order gives 40, 120, 80 for job A: the two Site rows of Labour before the Shop
        ' row of Material.
        Assert.Equal({"40", "120", "80"}, TestDatabase.Column(found.aVariationsSummary, "VariationSummaryVarianceTotal"))
        Assert.Equal({"Site", "Site", "Shop"}, TestDatabase.Column(found.aVariationsSummary, "ChargeTypeGroup"))
        Dim page As New avwVariationSummaryDGDataSet()
        ' Number 0 keeps all of job A; starting at 1 drops the 40 row.
        adapter.FillPage(page, CInt(jobA), 0, 1, 5)
        Assert.Equal({"120", "80"}, TestDatabase.Column(page.aVariationsSummary, "VariationSummaryVarianceTotal"))
        ' Job A number 2 is only the 40 row; job 0 with number 0 counts all four.
        Assert.Equal({1, 4}, {adapter.GetRecordCount(CInt(jobA), 2), adapter.GetRecordCount(0, 0)})
        Dim byNumber As New avwVariationSummaryDGDataSet()
        ' Job 0 with number 1 matches 120, 80 and 10, across both jobs.
        adapter.Fill(byNumber, 0, 1)
        Assert.Equal(3, byNumber.aVariationsSummary.Rows.Count)

        Dim reader As New avwVariationSummaryDGDataReader()
        Assert.Equal({"40", "120", "80"}, TestDatabase.ReadColumn(reader.Open(CInt(jobA), 0), "VariationSummaryVarianceTotal"))
        reader.Close()
    End Sub

    ''' <summary>
    ''' Finds the summary for one job, charge type and number: job A, Labour, 1 is the first saved
    ''' row.
    ''' </summary>
    <Fact>
    Public Sub GetIDQueryFindsTheSummaryOfJobChargeTypeAndNumber()
        Dim saved As aVariationsSummaryDataSet = SaveFour()
        Dim adapter As New avwVariationSummaryGetIDDataAdapter()

        Dim found As New avwVariationSummaryGetIDDataSet()
        adapter.Fill(found, jobA, labour, 1)
        ' The key is compared as text because Column returns strings.
        Assert.Equal({saved.aVariationsSummary(0).VariationSummaryID.ToString()}, TestDatabase.Column(found.aVariationsSummary, "VariationSummaryID"))
        Dim page As New avwVariationSummaryGetIDDataSet()
        ' The last three arguments are number 2, start 0 and count 5, which leave the 40 row.
        adapter.FillPage(page, jobA, labour, 2, 0, 5)
        Assert.Equal({"40"}, TestDatabase.Column(page.aVariationsSummary, "VariationSummaryCharge"))
        ' Job A has one Material number-1 row; job B has none.
        Assert.Equal({1, 0}, {adapter.GetRecordCount(jobA, material, 1), adapter.GetRecordCount(jobB, material, 1)})
        ' Filter takes a SQL condition that stays on the adapter and narrows later fills on top of
        ' the key arguments. Job A, Labour, number 1 is 120 and passes, while number 2 is 40 and
        ' returns nothing.
        adapter.Filter = "TM1.[VariationSummaryCharge] > 100"
        Dim filtered As New avwVariationSummaryGetIDDataSet(), none As New avwVariationSummaryGetIDDataSet()
        adapter.Fill(filtered, jobA, labour, 1)
        adapter.Fill(none, jobA, labour, 2)
        Assert.Equal({"120"}, TestDatabase.Column(filtered.aVariationsSummary, "VariationSummaryCharge"))
        Assert.Empty(none.aVariationsSummary.Rows)

        Dim reader As New avwVariationSummaryGetIDDataReader()
        ' The reader takes the same three keys: job B, Labour, number 1 is the 10 row.
        Assert.Equal({"10"}, TestDatabase.ReadColumn(reader.Open(jobB, labour, 1), "VariationSummaryCharge"))
        reader.Close()
    End Sub

End Class
