Imports RalroLix

' Parent rows of other areas, saved through their own adapters, and a reading aid.
Friend NotInheritable Class QuoteParents

    ' Decimal column values as short invariant text: "5.0000" -> "5".
    Friend Shared Function Amounts(values As IEnumerable(Of String)) As String()
        ' Decimal.Parse throws FormatException on text that is not an invariant-format number, so
        ' this only suits columns the test has filled. The "0.##" pattern drops trailing zeros and
        ' keeps at most two decimals. For example, "2.5000" becomes "2.5" and "7" stays "7".
        ' Assertions can then compare amounts as plain strings whatever scale the stored column
        ' uses.
        Return values.Select(Function(v) Decimal.Parse(v, Globalization.CultureInfo.InvariantCulture).ToString("0.##", Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' Saves one job with only its number set and returns its key. JobID is read after Update, so
    ''' the value returned is the one the adapter left in the row once saved. Other tests pass it as
    ''' the parent key for job sections and quote prices, and compare it with the JobID column that
    ''' summary rows load.
    ''' </summary>
    Friend Shared Function SaveJob(number As String) As Long
        Dim data As New aJobsDataSet()
        Dim row As aJobsDataSet.aJobsRow = data.aJobs.NewaJobsRow()
        ' Only this column is given a value. Every other column keeps what NewaJobsRow gave the
        ' row.
        row("JobNumber") = number
        data.aJobs.AddaJobsRow(row)
        Call New aJobsDataAdapter().Update(data)
        Return row.JobID
    End Function

    ''' <summary>
    ''' Saves one section under a job and returns its key after Update, as SaveJob does. Tests
    ''' always pass a jobID taken from SaveJob, so the section has a saved parent.
    ''' </summary>
    Friend Shared Function SaveJobSection(jobID As Long, description As String) As Long
        Dim data As New aJobSectionsDataSet()
        Dim row As aJobSectionsDataSet.aJobSectionsRow = data.aJobSections.NewaJobSectionsRow()
        row("JobSectionDescription") = description
        row.JobID = jobID
        data.aJobSections.AddaJobSectionsRow(row)
        Call New aJobSectionsDataAdapter().Update(data)
        Return row.JobSectionID
    End Function

    ''' <summary>
    ''' Saves a part carrying only its number and returns its key. Quote materials use that key as
    ''' their part reference, and the materials view later returns this number in its PartNumber
    ''' column.
    ''' </summary>
    Friend Shared Function SavePart(number As String) As Long
        Dim data As New aPartsDataSet()
        Dim row As aPartsDataSet.aPartsRow = data.aParts.NewaPartsRow()
        row("PartNumber") = number
        data.aParts.AddaPartsRow(row)
        Call New aPartsDataAdapter().Update(data)
        Return row.PartID
    End Function

End Class

Public Class QuoteSectionsTests

    ''' <summary>
    ''' xUnit builds a new instance of the test class for each test method, so this runs before
    ''' every test. The exact counts asserted below, such as 3 rows or 2 per filter, only hold if
    ''' each test starts from the same empty tables.
    ''' </summary>
    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Shared so other test classes can create quote sections as parents. The code is the first
    ''' three letters upper-cased, so "Structural" becomes "STR". A description shorter than three
    ''' characters makes Substring throw ArgumentOutOfRangeException. All rows go in one Update, and
    ''' callers read the keys of the saved rows from the returned data set.
    ''' </summary>
    Friend Shared Function Save(ParamArray descriptions As String()) As aQuoteSectionsDataSet
        Dim data As New aQuoteSectionsDataSet()
        For Each description As String In descriptions
            data.aQuoteSections.AddaQuoteSectionsRow(description, description.Substring(0, 3).ToUpperInvariant())
        Next
        Call New aQuoteSectionsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Three sections are saved in one batch. id is the key of "Structural", the second row,
        ' which several steps below expect to get back alone.
        Dim saved As aQuoteSectionsDataSet = Save("Piping", "Structural", "Painting")
        Dim id As Long = saved.aQuoteSections(1).QuoteSectionID
        Dim adapter As New aQuoteSectionsDataAdapter()

        Dim all As New aQuoteSectionsDataSet()
        ' This parameterless Fill returns every row because no fill parameter has been set on the
        ' adapter yet; compare the same call further down.
        adapter.Fill(all)
        Assert.Equal({"Piping", "Structural", "Painting"}, TestDatabase.Column(all.aQuoteSections, "QuoteSectionDescription"))
        Dim one As New aQuoteSectionsDataSet()
        ' Returns True when the key matches a row, and that row carries the derived code "STR".
        Assert.True(adapter.FillByQuoteSectionID(one, id))
        Assert.Equal("STR", one.aQuoteSections(0).QuoteSectionCode)
        Dim page As New aQuoteSectionsDataSet()
        ' The paging arguments are a zero-based start row and a maximum row count, not a page
        ' number. Start 1 with count 1 skips "Piping" and yields only "Structural", whose key is
        ' id. Later tests agree: start 2 with count 5 over three rows returns just the third row.
        adapter.FillPage(page, 1, 1)
        Assert.Equal(id, page.aQuoteSections(0).QuoteSectionID)
        ' Counts the whole table even though the last fill loaded a single row.
        Assert.Equal(3, adapter.GetRecordCount())

        ' Setting the first fill parameter changes what the parameterless Fill loads. With it
        ' bound to id, the call that returned three rows above now returns only the matching one.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aQuoteSectionsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id.ToString()}, TestDatabase.Column(byParameter.aQuoteSections, "QuoteSectionID"))

        all.aQuoteSections(0).QuoteSectionDescription = "Pipework"
        all.aQuoteSections(2).Delete()
        ' One Update writes both pending changes: the rename of "Piping" to "Pipework" and the
        ' delete of "Painting".
        Call New aQuoteSectionsDataAdapter().Update(all)
        Dim again As New aQuoteSectionsDataSet()
        ' A new adapter is used for the reload because adapter still has its first fill parameter
        ' bound to id and would return only that row.
        Call New aQuoteSectionsDataAdapter().Fill(again)
        Assert.Equal({"Pipework", "Structural"}, TestDatabase.Column(again.aQuoteSections, "QuoteSectionDescription"))
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' Key 99 is not in the fresh database, so the keyed Fill throws the adapter's not-found
        ' exception instead of returning normally.
        Assert.Throws(Of aQuoteSectionsDataAdapter.aQuoteSectionsNotFoundException)(Sub() Call New aQuoteSectionsDataAdapter().Fill(New aQuoteSectionsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Piping")
        ' Both data sets read the same stored row independently, standing for two editors of one
        ' record.
        Dim mine As New aQuoteSectionsDataSet(), theirs As New aQuoteSectionsDataSet()
        Call New aQuoteSectionsDataAdapter().Fill(mine)
        Call New aQuoteSectionsDataAdapter().Fill(theirs)
        ' theirs changes the code and saves first, so the stored row no longer matches what mine
        ' read.
        theirs.aQuoteSections(0).QuoteSectionCode = "PIX"
        Call New aQuoteSectionsDataAdapter().Update(theirs)

        ' mine edits a different column, the description, yet its Update still throws the
        ' data-changed exception. The conflict is therefore raised even when the two edits touch
        ' different columns.
        mine.aQuoteSections(0).QuoteSectionDescription = "Pipes"
        Assert.Throws(Of aQuoteSectionsDataAdapter.aQuoteSectionsDataChangedException)(Sub() Call New aQuoteSectionsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfSectionThatQuotesUseThrowsInvalidDelete()
        Dim sections As aQuoteSectionsDataSet = Save("Piping")
        ' A quote with this section as its parent blocks the delete below. Nothing leaves the
        ' quote without a job section, so no job has to be saved first.
        QuotesTests.Save(sections.aQuoteSections(0).QuoteSectionID, Nothing, "Cut pipe")

        sections.aQuoteSections(0).Delete()
        ' Delete only marks the row; the refusal comes at Update. The exception is named after the
        ' child quotes table, not the sections table.
        Assert.Throws(Of aQuoteSectionsDataAdapter.aQuotesInvalidDeleteException)(Sub() Call New aQuoteSectionsDataAdapter().Update(sections))
    End Sub

End Class

Public Class QuotesTests

    Public Sub New()
        ' Same fresh-database setup as the sections tests. Each test here saves its own sections
        ' and jobs as parents.
        TestDatabase.Create()
    End Sub

    ' Saves one quote per description, in the given quote section and job section (Nothing leaves it empty).
    Friend Shared Function Save(quoteSectionID As Long, jobSectionID As Long?, ParamArray descriptions As String()) As aQuotesDataSet
        ' Every row gets the same figures; only description, operation, order and parents vary.
        ' The two Ext columns hold 171, which is the rate 85.5 times the unit 2 set here.
        Dim data As New aQuotesDataSet()
        ' QuoteOrder counts from 1 within one call, so "Cut" and "Bevel" get 1 and 2, and a
        ' separate Save call starts again at 1.
        Dim order As Integer = 0
        For Each description As String In descriptions
            order += 1
            Dim row As aQuotesDataSet.aQuotesRow = data.aQuotes.NewaQuotesRow()
            row.QuoteDescription = description
            row.QuoteOperation = "Op " & description
            row.QuoteRate = 85.5D
            row.QuoteUnit = 2D
            row.QuoteExt = 171D
            row.QuoteExtValue = 171D
            row.QuoteSubbie = 0D
            row.QuoteERW = 0D
            row.QuoteLabour = 10D
            ' Every saved quote starts in group 1. The categories test raises one quote to 2 so it
            ' has a second group to filter on.
            row.QuoteGroup = 1D
            row.QuoteOrder = order
            row.QuoteSectionID = quoteSectionID
            If jobSectionID.HasValue Then row.JobSectionID = jobSectionID.Value
            data.aQuotes.AddaQuotesRow(row)
        Next
        ' All rows are inserted in one Update. A quoteSectionID with no saved section makes this
        ' call throw, so that foreign-key exception surfaces from Save itself.
        Call New aQuotesDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Two quote sections and two job sections under separate jobs give each filter below a row
        ' it must exclude. "Cut" and "Bevel" sit in Piping and jobSection, while "Weld" sits in
        ' Structural and otherJobSection.
        Dim sections As aQuoteSectionsDataSet = QuoteSectionsTests.Save("Piping", "Structural")
        Dim piping As Long = sections.aQuoteSections(0).QuoteSectionID, structural As Long = sections.aQuoteSections(1).QuoteSectionID
        Dim jobSection As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1")
        Dim otherJobSection As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J200"), "Area 2")
        Save(piping, jobSection, "Cut", "Bevel")
        Dim saved As aQuotesDataSet = Save(structural, otherJobSection, "Weld")
        ' id is the key of "Weld", the only row of the second Save.
        Dim id As Long = saved.aQuotes(0).QuoteID
        Dim adapter As New aQuotesDataAdapter()

        Dim all As New aQuotesDataSet()
        adapter.Fill(all)
        Assert.Equal({"Cut", "Bevel", "Weld"}, TestDatabase.Column(all.aQuotes, "QuoteDescription"))
        Dim one As New aQuotesDataSet()
        ' Fill with a key loads only "Weld", recognised here by the operation "Op Weld" that Save
        ' built from its description.
        adapter.Fill(one, id)
        Assert.Equal({"Op Weld"}, TestDatabase.Column(one.aQuotes, "QuoteOperation"))
        Dim bySection As New aQuotesDataSet()
        adapter.FillByQuoteSectionID(bySection, piping)
        Assert.Equal({"Cut", "Bevel"}, TestDatabase.Column(bySection.aQuotes, "QuoteDescription"))
        Dim byJobSection As New aQuotesDataSet()
        adapter.FillByJobSectionID(byJobSection, jobSection)
        Assert.Equal({"Cut", "Bevel"}, TestDatabase.Column(byJobSection.aQuotes, "QuoteDescription"))
        Dim page As New aQuotesDataSet()
        ' Start 1 with count 1 over the three rows gives "Bevel".
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Bevel"}, TestDatabase.Column(page.aQuotes, "QuoteDescription"))
        Dim sectionPage As New aQuotesDataSet()
        ' Piping has only two rows, so start 1 with count 5 returns just "Bevel"; the count is an
        ' upper bound.
        adapter.FillPageByQuoteSectionID(sectionPage, piping, 1, 5)
        Assert.Equal({"Bevel"}, TestDatabase.Column(sectionPage.aQuotes, "QuoteDescription"))
        Dim jobSectionPage As New aQuotesDataSet()
        ' Start 0 with count 1 within jobSection gives "Cut", the first of its two rows.
        adapter.FillPageByJobSectionID(jobSectionPage, jobSection, 0, 1)
        Assert.Equal({"Cut"}, TestDatabase.Column(jobSectionPage.aQuotes, "QuoteDescription"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByQuoteSectionID(piping))
        Assert.Equal(1, adapter.GetRecordCountByQuoteSectionID(structural))
        Assert.Equal(2, adapter.GetRecordCountByJobSectionID(jobSection))

        ' Binding the first fill parameter to id makes the parameterless Fill return only "Weld",
        ' as with the sections adapter.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aQuotesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id.ToString()}, TestDatabase.Column(byParameter.aQuotes, "QuoteID"))

        ' Renames "Cut" to "Saw" and deletes "Bevel" in one Update. Afterwards jobSection holds
        ' only "Saw" and Structural only "Weld", which the reader results and delete counts below
        ' depend on.
        all.aQuotes(0).QuoteDescription = "Saw"
        all.aQuotes(1).Delete()
        Call New aQuotesDataAdapter().Update(all)
        ' Each query gets a new reader that is closed before the next one is created.
        ' TestDatabase.ReadColumn reads the named column from what Open returns.
        Dim reader As New aQuotesDataReader()
        Assert.Equal({"Saw", "Weld"}, TestDatabase.ReadColumn(reader.Open(), "QuoteDescription"))
        reader.Close()
        reader = New aQuotesDataReader()
        Assert.Equal({"Weld"}, TestDatabase.ReadColumn(reader.OpenByQuoteID(id), "QuoteDescription"))
        reader.Close()
        reader = New aQuotesDataReader()
        Assert.Equal({"Saw"}, TestDatabase.ReadColumn(reader.OpenByJobSectionID(jobSection), "QuoteDescription"))
        reader.Close()
        reader = New aQuotesDataReader()
        Assert.Equal({"Weld"}, TestDatabase.ReadColumn(reader.OpenByQuoteSectionID(structural), "QuoteDescription"))
        reader.Close()

        reader = New aQuotesDataReader()
        ' The reader's delete methods return the number of rows removed. jobSection removes 1
        ' ("Saw") and Structural removes 1 ("Weld"), which empties the table, hence the final
        ' count of 0.
        Assert.Equal(1, reader.DeleteByJobSectionID(jobSection))
        reader.Close()
        reader = New aQuotesDataReader()
        Assert.Equal(1, reader.DeleteByQuoteSectionID(structural))
        reader.Close()
        Assert.Equal(0, New aQuotesDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' Same not-found behaviour as the sections adapter, since key 99 is absent from the fresh
        ' database.
        Assert.Throws(Of aQuotesDataAdapter.aQuotesNotFoundException)(Sub() Call New aQuotesDataAdapter().Fill(New aQuotesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingQuoteSectionThrowsForeignKeyNotFound()
        ' No section 99 exists, so the insert inside Save fails with the foreign-key exception
        ' named after the quote sections table. The job section is Nothing here, so it cannot be
        ' the cause.
        Assert.Throws(Of aQuotesDataAdapter.aQuoteSectionsForeignKeyNotFoundException)(Sub() Save(99L, Nothing, "Cut"))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        ' Saves one quote "Cut" with both parents present, so the conflict below cannot come from
        ' a missing parent.
        Save(QuoteSectionsTests.Save("Piping").aQuoteSections(0).QuoteSectionID, QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), "Cut")
        Dim mine As New aQuotesDataSet(), theirs As New aQuotesDataSet()
        Call New aQuotesDataAdapter().Fill(mine)
        Call New aQuotesDataAdapter().Fill(theirs)
        ' theirs changes only the labour figure. mine then edits the description and is still
        ' rejected because its copy of the row is out of date.
        theirs.aQuotes(0).QuoteLabour = 12D
        Call New aQuotesDataAdapter().Update(theirs)

        mine.aQuotes(0).QuoteDescription = "Cut to length"
        Assert.Throws(Of aQuotesDataAdapter.aQuotesDataChangedException)(Sub() Call New aQuotesDataAdapter().Update(mine))
    End Sub

End Class

Public Class QuoteMaterialsTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ' Saves one quote material per note, for the given part and job section.
    Friend Shared Function Save(partID As Long, jobSectionID As Long, ParamArray notes As String()) As aQuoteMaterialsDataSet
        ' Positional arguments follow the typed add method: the part key first, then fixed values
        ' and a True flag, the note eighth and the job section last. Only part, note and job
        ' section differ between calls, so the notes are what the assertions compare.
        Dim data As New aQuoteMaterialsDataSet()
        For Each note As String In notes
            data.aQuoteMaterials.AddaQuoteMaterialsRow(partID, 4D, 12.5D, 50D, 1.5D, 6D, True, note, 10D, jobSectionID)
        Next
        Call New aQuoteMaterialsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' "Pipe A" and "Pipe B" share pipe and area1, while "Flange" alone has flange and area2.
        ' The part filter and the job section filter therefore split the rows the same way.
        Dim pipe As Long = QuoteParents.SavePart("P-100"), flange As Long = QuoteParents.SavePart("F-200")
        Dim area1 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), area2 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J200"), "Area 2")
        Save(pipe, area1, "Pipe A", "Pipe B")
        Dim saved As aQuoteMaterialsDataSet = Save(flange, area2, "Flange")
        ' id is the key of "Flange".
        Dim id As Long = saved.aQuoteMaterials(0).QuoteMaterialID
        Dim adapter As New aQuoteMaterialsDataAdapter()

        Dim all As New aQuoteMaterialsDataSet()
        adapter.Fill(all)
        Assert.Equal({"Pipe A", "Pipe B", "Flange"}, TestDatabase.Column(all.aQuoteMaterials, "QuoteMaterialNotes"))
        Dim one As New aQuoteMaterialsDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"Flange"}, TestDatabase.Column(one.aQuoteMaterials, "QuoteMaterialNotes"))
        Dim byPart As New aQuoteMaterialsDataSet()
        adapter.FillByPartID(byPart, pipe)
        Assert.Equal({"Pipe A", "Pipe B"}, TestDatabase.Column(byPart.aQuoteMaterials, "QuoteMaterialNotes"))
        Dim byJobSection As New aQuoteMaterialsDataSet()
        adapter.FillByJobSectionID(byJobSection, area2)
        Assert.Equal({"Flange"}, TestDatabase.Column(byJobSection.aQuoteMaterials, "QuoteMaterialNotes"))
        Dim page As New aQuoteMaterialsDataSet()
        ' Start 2 with count 5 skips "Pipe A" and "Pipe B", leaving only "Flange".
        adapter.FillPage(page, 2, 5)
        Assert.Equal({"Flange"}, TestDatabase.Column(page.aQuoteMaterials, "QuoteMaterialNotes"))
        Dim partPage As New aQuoteMaterialsDataSet()
        ' Within pipe's two rows, start 1 with count 1 gives "Pipe B".
        adapter.FillPageByPartID(partPage, pipe, 1, 1)
        Assert.Equal({"Pipe B"}, TestDatabase.Column(partPage.aQuoteMaterials, "QuoteMaterialNotes"))
        Dim jobSectionPage As New aQuoteMaterialsDataSet()
        ' Start 0 with count 1 within area1 gives "Pipe A".
        adapter.FillPageByJobSectionID(jobSectionPage, area1, 0, 1)
        Assert.Equal({"Pipe A"}, TestDatabase.Column(jobSectionPage.aQuoteMaterials, "QuoteMaterialNotes"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByPartID(pipe))
        Assert.Equal(1, adapter.GetRecordCountByJobSectionID(area2))

        ' As with the other adapters, binding the first fill parameter narrows the parameterless
        ' Fill to that one key.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aQuoteMaterialsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id.ToString()}, TestDatabase.Column(byParameter.aQuoteMaterials, "QuoteMaterialID"))

        ' Renames "Pipe A" to "Pipe C" and deletes "Pipe B". pipe and area2 then hold one row
        ' each, so each delete below removes 1 and together they empty the table.
        all.aQuoteMaterials(0).QuoteMaterialNotes = "Pipe C"
        all.aQuoteMaterials(1).Delete()
        Call New aQuoteMaterialsDataAdapter().Update(all)
        Dim reader As New aQuoteMaterialsDataReader()
        Assert.Equal({"Pipe C", "Flange"}, TestDatabase.ReadColumn(reader.Open(), "QuoteMaterialNotes"))
        reader.Close()
        reader = New aQuoteMaterialsDataReader()
        Assert.Equal({"Flange"}, TestDatabase.ReadColumn(reader.OpenByQuoteMaterialID(id), "QuoteMaterialNotes"))
        reader.Close()
        reader = New aQuoteMaterialsDataReader()
        ' Only "Pipe C" is left under pipe after the update.
        Assert.Equal({"Pipe C"}, TestDatabase.ReadColumn(reader.OpenByPartID(pipe), "QuoteMaterialNotes"))
        reader.Close()
        reader = New aQuoteMaterialsDataReader()
        Assert.Equal({"Flange"}, TestDatabase.ReadColumn(reader.OpenByJobSectionID(area2), "QuoteMaterialNotes"))
        reader.Close()

        reader = New aQuoteMaterialsDataReader()
        Assert.Equal(1, reader.DeleteByPartID(pipe))
        reader.Close()
        reader = New aQuoteMaterialsDataReader()
        Assert.Equal(1, reader.DeleteByJobSectionID(area2))
        reader.Close()
        Assert.Equal(0, New aQuoteMaterialsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' Key 99 is absent, so the keyed Fill throws the not-found exception.
        Assert.Throws(Of aQuoteMaterialsDataAdapter.aQuoteMaterialsNotFoundException)(Sub() Call New aQuoteMaterialsDataAdapter().Fill(New aQuoteMaterialsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingPartThrowsForeignKeyNotFound()
        ' The job section is saved first, so the only bad key is part 99 and the exception names
        ' the parts table.
        Dim area As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1")
        Assert.Throws(Of aQuoteMaterialsDataAdapter.aPartsForeignKeyNotFoundException)(Sub() Save(99L, area, "Pipe"))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save(QuoteParents.SavePart("P-100"), QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), "Pipe")
        Dim mine As New aQuoteMaterialsDataSet(), theirs As New aQuoteMaterialsDataSet()
        Call New aQuoteMaterialsDataAdapter().Fill(mine)
        Call New aQuoteMaterialsDataAdapter().Fill(theirs)
        ' theirs changes the markup; mine's later edit to the notes is then rejected as stale.
        theirs.aQuoteMaterials(0).QuoteMaterialMarkup = 15D
        Call New aQuoteMaterialsDataAdapter().Update(theirs)

        mine.aQuoteMaterials(0).QuoteMaterialNotes = "Pipe, cut"
        Assert.Throws(Of aQuoteMaterialsDataAdapter.aQuoteMaterialsDataChangedException)(Sub() Call New aQuoteMaterialsDataAdapter().Update(mine))
    End Sub

End Class

Public Class QuotePricesTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ' Saves one quote price per contingency amount, for the given job.
    Friend Shared Function Save(jobID As Long, ParamArray contingencies As Decimal()) As aQuotePricesDataSet
        ' Values are set through the column indexer, so "QuotePriceContingincy" must match the
        ' data set's column name exactly as spelled. Insurance is fixed at 2.5, so only
        ' contingency tells rows apart.
        Dim data As New aQuotePricesDataSet()
        For Each contingency As Decimal In contingencies
            Dim row As aQuotePricesDataSet.aQuotePricesRow = data.aQuotePrices.NewaQuotePricesRow()
            row("QuotePriceContingincy") = contingency
            row("QuotePriceInsurance") = 2.5D
            row.JobID = jobID
            data.aQuotePrices.AddaQuotePricesRow(row)
        Next
        Call New aQuotePricesDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' job1 gets contingencies 5 and 7, and job2 gets 9, whose row key becomes id.
        Dim job1 As Long = QuoteParents.SaveJob("J100"), job2 As Long = QuoteParents.SaveJob("J200")
        Save(job1, 5D, 7D)
        Dim saved As aQuotePricesDataSet = Save(job2, 9D)
        Dim id As Long = saved.aQuotePrices(0).QuotePriceID
        Dim adapter As New aQuotePricesDataAdapter()

        Dim all As New aQuotePricesDataSet()
        adapter.Fill(all)
        ' Amounts turns the stored decimal text into "5", "7" and "9", so the comparison ignores
        ' column scale.
        Assert.Equal({"5", "7", "9"}, QuoteParents.Amounts(TestDatabase.Column(all.aQuotePrices, "QuotePriceContingincy")))
        Dim one As New aQuotePricesDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"9"}, QuoteParents.Amounts(TestDatabase.Column(one.aQuotePrices, "QuotePriceContingincy")))
        Dim byJob As New aQuotePricesDataSet()
        adapter.FillByJobID(byJob, job1)
        Assert.Equal({"5", "7"}, QuoteParents.Amounts(TestDatabase.Column(byJob.aQuotePrices, "QuotePriceContingincy")))
        Dim page As New aQuotePricesDataSet()
        ' Start 1 with count 1 gives 7, the second row.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"7"}, QuoteParents.Amounts(TestDatabase.Column(page.aQuotePrices, "QuotePriceContingincy")))
        Dim jobPage As New aQuotePricesDataSet()
        ' job1 has two rows, so start 1 with count 5 gives only 7.
        adapter.FillPageByJobID(jobPage, job1, 1, 5)
        Assert.Equal({"7"}, QuoteParents.Amounts(TestDatabase.Column(jobPage.aQuotePrices, "QuotePriceContingincy")))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByJobID(job1))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        ' Binding the first fill parameter to id limits the parameterless Fill to the 9 row.
        parameters(0).Value = id
        Dim byParameter As New aQuotePricesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id.ToString()}, TestDatabase.Column(byParameter.aQuotePrices, "QuotePriceID"))

        ' Changes 5 to 6 and deletes 7. After the update job1 holds one row (6) and job2 one row
        ' (9).
        all.aQuotePrices(0)("QuotePriceContingincy") = 6D
        all.aQuotePrices(1).Delete()
        Call New aQuotePricesDataAdapter().Update(all)
        Dim reader As New aQuotePricesDataReader()
        Assert.Equal({"6", "9"}, QuoteParents.Amounts(TestDatabase.ReadColumn(reader.Open(), "QuotePriceContingincy")))
        reader.Close()
        reader = New aQuotePricesDataReader()
        Assert.Equal({"9"}, QuoteParents.Amounts(TestDatabase.ReadColumn(reader.OpenByQuotePriceID(id), "QuotePriceContingincy")))
        reader.Close()
        reader = New aQuotePricesDataReader()
        Assert.Equal({"6"}, QuoteParents.Amounts(TestDatabase.ReadColumn(reader.OpenByJobID(job1), "QuotePriceContingincy")))
        reader.Close()

        reader = New aQuotePricesDataReader()
        ' Deleting by job2 removes only the 9 row; the 6 row under job1 remains, so the count is
        ' 1.
        Assert.Equal(1, reader.DeleteByJobID(job2))
        reader.Close()
        Assert.Equal(1, New aQuotePricesDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aQuotePricesDataAdapter.aQuotePricesNotFoundException)(Sub() Call New aQuotePricesDataAdapter().Fill(New aQuotePricesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingJobThrowsForeignKeyNotFound()
        ' No job 99 exists, so the insert fails with the foreign-key exception named after the
        ' jobs table.
        Assert.Throws(Of aQuotePricesDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Save(99L, 5D))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save(QuoteParents.SaveJob("J100"), 5D)
        Dim mine As New aQuotePricesDataSet(), theirs As New aQuotePricesDataSet()
        Call New aQuotePricesDataAdapter().Fill(mine)
        Call New aQuotePricesDataAdapter().Fill(theirs)
        ' theirs changes insurance and saves; mine changes contingency and is rejected.
        theirs.aQuotePrices(0)("QuotePriceInsurance") = 3D
        Call New aQuotePricesDataAdapter().Update(theirs)

        mine.aQuotePrices(0)("QuotePriceContingincy") = 8D
        Assert.Throws(Of aQuotePricesDataAdapter.aQuotePricesDataChangedException)(Sub() Call New aQuotePricesDataAdapter().Update(mine))
    End Sub

End Class

Public Class QuoteSummaryTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' The twelve amount columns every saved summary gets. Save fills each with 100, including
    ''' "QuoteSummaryProfit", which it then overwrites.
    ''' </summary>
    Private Shared ReadOnly AmountColumns As String() = {"QuoteSummaryAdministration", "QuoteSummaryQualification", "QuoteSummaryFacility", "QuoteSummaryEquipment", "QuoteSummaryShopFabrication", "QuoteSummarySiteFabrication", "QuoteSummaryDemobilisation", "QuoteSummaryMaterial", "QuoteSummaryAdmin", "QuoteSummaryProfit", "QuoteSummaryContingency", "QuoteSummaryInsurance"}

    ' Saves one quote summary per profit amount, for the given job section.
    Friend Shared Function Save(jobSectionID As Long, ParamArray profits As Decimal()) As aQuoteSummaryDataSet
        Dim data As New aQuoteSummaryDataSet()
        For Each profit As Decimal In profits
            Dim row As aQuoteSummaryDataSet.aQuoteSummaryRow = data.aQuoteSummary.NewaQuoteSummaryRow()
            ' The loop also sets profit to 100, so the profit assignment must come after it.
            ' Otherwise every row would store 100 and the profit assertions would fail.
            For Each column As String In AmountColumns
                row(column) = 100D
            Next
            row("QuoteSummaryProfit") = profit
            row.JobSectionID = jobSectionID
            data.aQuoteSummary.AddaQuoteSummaryRow(row)
        Next
        Call New aQuoteSummaryDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim job1 As Long = QuoteParents.SaveJob("J100")
        ' area1 is saved under job1 so the JobID checks below have a known expected value; area2
        ' gets its own job.
        Dim area1 As Long = QuoteParents.SaveJobSection(job1, "Area 1"), area2 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J200"), "Area 2")
        ' area1 gets profits 10 and 20, and area2 gets 30, whose row key becomes id.
        Save(area1, 10D, 20D)
        Dim saved As aQuoteSummaryDataSet = Save(area2, 30D)
        Dim id As Long = saved.aQuoteSummary(0).QuoteSummaryID
        Dim adapter As New aQuoteSummaryDataAdapter()

        Dim all As New aQuoteSummaryDataSet()
        adapter.Fill(all)
        Assert.Equal({"10", "20", "30"}, QuoteParents.Amounts(TestDatabase.Column(all.aQuoteSummary, "QuoteSummaryProfit")))
        ' Summary rows carry a JobID column. The first row, under area1, must hold job1, the job
        ' area1 was saved under. It is read by name and compared as text.
        Assert.Equal(job1.ToString(), Convert.ToString(all.aQuoteSummary(0)("JobID")))
        Dim one As New aQuoteSummaryDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"30"}, QuoteParents.Amounts(TestDatabase.Column(one.aQuoteSummary, "QuoteSummaryProfit")))
        Dim byJobSection As New aQuoteSummaryDataSet()
        adapter.FillByJobSectionID(byJobSection, area1)
        Assert.Equal({"10", "20"}, QuoteParents.Amounts(TestDatabase.Column(byJobSection.aQuoteSummary, "QuoteSummaryProfit")))
        Dim page As New aQuoteSummaryDataSet()
        ' Start 1 with count 1 gives 20, the second row.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"20"}, QuoteParents.Amounts(TestDatabase.Column(page.aQuoteSummary, "QuoteSummaryProfit")))
        Dim jobSectionPage As New aQuoteSummaryDataSet()
        ' area1 has two rows, so start 1 with count 5 gives only 20.
        adapter.FillPageByJobSectionID(jobSectionPage, area1, 1, 5)
        Assert.Equal({"20"}, QuoteParents.Amounts(TestDatabase.Column(jobSectionPage.aQuoteSummary, "QuoteSummaryProfit")))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByJobSectionID(area1))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        ' Binding the first fill parameter to id limits the parameterless Fill to the 30 row.
        parameters(0).Value = id
        Dim byParameter As New aQuoteSummaryDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id.ToString()}, TestDatabase.Column(byParameter.aQuoteSummary, "QuoteSummaryID"))

        ' Changes 10 to 15 and deletes 20, leaving 15 under area1 and 30 under area2.
        all.aQuoteSummary(0)("QuoteSummaryProfit") = 15D
        all.aQuoteSummary(1).Delete()
        Call New aQuoteSummaryDataAdapter().Update(all)
        Dim reader As New aQuoteSummaryDataReader()
        Assert.Equal({"15", "30"}, QuoteParents.Amounts(TestDatabase.ReadColumn(reader.Open(), "QuoteSummaryProfit")))
        reader.Close()
        reader = New aQuoteSummaryDataReader()
        Assert.Equal({"30"}, QuoteParents.Amounts(TestDatabase.ReadColumn(reader.OpenByQuoteSummaryID(id), "QuoteSummaryProfit")))
        reader.Close()
        reader = New aQuoteSummaryDataReader()
        ' area1 now holds one summary, and the reader returns its JobID, again job1.
        Assert.Equal({job1.ToString()}, TestDatabase.ReadColumn(reader.OpenByJobSectionID(area1), "JobID"))
        reader.Close()

        reader = New aQuoteSummaryDataReader()
        ' Deleting by area2 removes the 30 row and leaves the area1 row, so the count is 1.
        Assert.Equal(1, reader.DeleteByJobSectionID(area2))
        reader.Close()
        Assert.Equal(1, New aQuoteSummaryDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aQuoteSummaryDataAdapter.aQuoteSummaryNotFoundException)(Sub() Call New aQuoteSummaryDataAdapter().Fill(New aQuoteSummaryDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithMissingJobSectionThrowsForeignKeyNotFound()
        ' No job section 99 exists, so the insert fails with the foreign-key exception named after
        ' the job sections table.
        Assert.Throws(Of aQuoteSummaryDataAdapter.aJobSectionsForeignKeyNotFoundException)(Sub() Save(99L, 10D))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save(QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), 10D)
        Dim mine As New aQuoteSummaryDataSet(), theirs As New aQuoteSummaryDataSet()
        Call New aQuoteSummaryDataAdapter().Fill(mine)
        Call New aQuoteSummaryDataAdapter().Fill(theirs)
        ' theirs changes insurance; mine's profit edit is then rejected.
        theirs.aQuoteSummary(0)("QuoteSummaryInsurance") = 50D
        Call New aQuoteSummaryDataAdapter().Update(theirs)

        mine.aQuoteSummary(0)("QuoteSummaryProfit") = 12D
        Assert.Throws(Of aQuoteSummaryDataAdapter.aQuoteSummaryDataChangedException)(Sub() Call New aQuoteSummaryDataAdapter().Update(mine))
    End Sub

End Class

Public Class QuoteTemplatesTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ' Saves one template per description, numbered in order.
    Friend Shared Function Save(ParamArray descriptions As String()) As aQuoteTemplatesDataSet
        ' All fields are set by column name. Seven numeric columns get 1.5, the group is 1, the
        ' order counts from 1 within the call, and every template is given section key 7.
        Dim data As New aQuoteTemplatesDataSet()
        Dim order As Integer = 0
        For Each description As String In descriptions
            order += 1
            Dim row As aQuoteTemplatesDataSet.aQuoteTemplatesRow = data.aQuoteTemplates.NewaQuoteTemplatesRow()
            row("QuoteTemplateDescription") = description
            row("QuoteTemplateOperation") = "Op " & description
            For Each column As String In {"QuoteTemplateRate", "QuoteTemplateUnit", "QuoteTemplateExt", "QuoteTemplateExtValue", "QuoteTemplateSubbie", "QuoteTemplateERW", "QuoteTemplateLabour"}
                row(column) = 1.5D
            Next
            row("QuoteTemplateGroup") = 1
            row("QuoteTemplateOrder") = order
            row("QuoteTemplateSectionID") = 7L
            data.aQuoteTemplates.AddaQuoteTemplatesRow(row)
        Next
        Call New aQuoteTemplatesDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' id is the key of "Bevel", the second row.
        Dim saved As aQuoteTemplatesDataSet = Save("Cut", "Bevel", "Weld")
        Dim id As Long = saved.aQuoteTemplates(1).QuoteTemplateID
        Dim adapter As New aQuoteTemplatesDataAdapter()

        Dim all As New aQuoteTemplatesDataSet()
        adapter.Fill(all)
        Assert.Equal({"Cut", "Bevel", "Weld"}, TestDatabase.Column(all.aQuoteTemplates, "QuoteTemplateDescription"))
        ' The order numbers 1, 2 and 3 come from the counter in Save and are read back as text.
        Assert.Equal({"1", "2", "3"}, TestDatabase.Column(all.aQuoteTemplates, "QuoteTemplateOrder"))
        Dim one As New aQuoteTemplatesDataSet()
        ' Returns True when the key is found.
        Assert.True(adapter.FillByQuoteTemplateID(one, id))
        Assert.Equal({"Op Bevel"}, TestDatabase.Column(one.aQuoteTemplates, "QuoteTemplateOperation"))
        Dim page As New aQuoteTemplatesDataSet()
        ' Start 2 with count 2 over three rows returns only "Weld".
        adapter.FillPage(page, 2, 2)
        Assert.Equal({"Weld"}, TestDatabase.Column(page.aQuoteTemplates, "QuoteTemplateDescription"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aQuoteTemplatesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id.ToString()}, TestDatabase.Column(byParameter.aQuoteTemplates, "QuoteTemplateID"))

        ' Renames "Cut" to "Saw" and deletes "Weld", leaving "Saw" and "Bevel". "Bevel" keeps key
        ' id, so the keyed reader below still finds it.
        all.aQuoteTemplates(0)("QuoteTemplateDescription") = "Saw"
        all.aQuoteTemplates(2).Delete()
        Call New aQuoteTemplatesDataAdapter().Update(all)
        Dim reader As New aQuoteTemplatesDataReader()
        Assert.Equal({"Saw", "Bevel"}, TestDatabase.ReadColumn(reader.Open(), "QuoteTemplateDescription"))
        reader.Close()
        reader = New aQuoteTemplatesDataReader()
        Assert.Equal({"Bevel"}, TestDatabase.ReadColumn(reader.OpenByQuoteTemplateID(id), "QuoteTemplateDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' Key 99 is absent from the fresh database, so the keyed Fill throws.
        Assert.Throws(Of aQuoteTemplatesDataAdapter.aQuoteTemplatesNotFoundException)(Sub() Call New aQuoteTemplatesDataAdapter().Fill(New aQuoteTemplatesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Cut")
        Dim mine As New aQuoteTemplatesDataSet(), theirs As New aQuoteTemplatesDataSet()
        Call New aQuoteTemplatesDataAdapter().Fill(mine)
        Call New aQuoteTemplatesDataAdapter().Fill(theirs)
        ' theirs changes the order to 5 and saves; mine's description edit then conflicts.
        theirs.aQuoteTemplates(0)("QuoteTemplateOrder") = 5
        Call New aQuoteTemplatesDataAdapter().Update(theirs)

        mine.aQuoteTemplates(0)("QuoteTemplateDescription") = "Cut to length"
        Assert.Throws(Of aQuoteTemplatesDataAdapter.aQuoteTemplatesDataChangedException)(Sub() Call New aQuoteTemplatesDataAdapter().Update(mine))
    End Sub

End Class

Public Class QuoteQueryTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub QuoteSectionsFiltersPagesCountsAndOrders()
        ' Of these four sections, two begin with "Pipe" and three with "P", so each filter text
        ' below has a known set of matches.
        QuoteSectionsTests.Save("Pipe spools", "Structural", "Pipe supports", "Painting")
        Dim adapter As New avwQuoteSectionsDataAdapter()
        ' False makes this order descending, so filtered results come back in reverse description
        ' order, for example "Pipe supports" before "Pipe spools".
        adapter.Order.Add(New avwQuoteSectionsDataAdapter.OrderAttribute(avwQuoteSectionsDataAdapter.Attribute.QuoteSectionDescription, False))

        Dim found As New avwQuoteSectionsDataSet()
        ' The filter text "Pipe" matches the two pipe sections.
        adapter.Fill(found, "Pipe")
        Assert.Equal({"Pipe supports", "Pipe spools"}, TestDatabase.Column(found.aQuoteSections, "QuoteSectionDescription"))
        Dim page As New avwQuoteSectionsDataSet()
        ' The filter "P" matches three rows, which in descending order are "Pipe supports", "Pipe
        ' spools" and "Painting". Start 1 with count 2 gives the last two.
        adapter.FillPage(page, "P", 1, 2)
        Assert.Equal({"Pipe spools", "Painting"}, TestDatabase.Column(page.aQuoteSections, "QuoteSectionDescription"))
        Assert.Equal(2, adapter.GetRecordCount("Pipe"))
        Dim everything As New avwQuoteSectionsDataSet()
        ' An empty filter text returns all four sections.
        adapter.Fill(everything, "")
        Assert.Equal(4, everything.aQuoteSections.Count)
        ' Binding the first fill parameter to "Pipe" lets the overloads without a filter argument
        ' reuse it. FillPage with start 0 and count 1 then gives "Pipe supports", the first row in
        ' descending order.
        adapter.GetFillParameters()(0).Value = "Pipe"
        Dim byParameter As New avwQuoteSectionsDataSet(), pageByParameter As New avwQuoteSectionsDataSet()
        adapter.Fill(byParameter)
        adapter.FillPage(pageByParameter, 0, 1)
        Assert.Equal({"Pipe supports", "Pipe spools"}, TestDatabase.Column(byParameter.aQuoteSections, "QuoteSectionDescription"))
        Assert.Equal({"Pipe supports"}, TestDatabase.Column(pageByParameter.aQuoteSections, "QuoteSectionDescription"))

        Dim reader As New avwQuoteSectionsDataReader()
        ' The reader is a separate object without the adapter's descending order, and it yields
        ' the two rows ascending.
        Assert.Equal({"Pipe spools", "Pipe supports"}, TestDatabase.ReadColumn(reader.Open("Pipe"), "QuoteSectionDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub QuoteMaterialsFiltersByJobSectionPagesCountsAndOrders()
        Dim pipe As Long = QuoteParents.SavePart("P-100"), flange As Long = QuoteParents.SavePart("F-200")
        Dim area1 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), area2 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J200"), "Area 2")
        ' area1 gets pipe's "Pipe A" and then flange's "Flange A"; area2 gets pipe's "Pipe B".
        QuoteMaterialsTests.Save(pipe, area1, "Pipe A")
        QuoteMaterialsTests.Save(flange, area1, "Flange A")
        QuoteMaterialsTests.Save(pipe, area2, "Pipe B")
        Dim adapter As New avwQuoteMaterialsDataAdapter()

        Dim newestFirst As New avwQuoteMaterialsDataSet()
        ' With no Order added, the filter on area1 returns "Flange A" ahead of "Pipe A".
        adapter.Fill(newestFirst, area1)
        Assert.Equal({"Flange A", "Pipe A"}, TestDatabase.Column(newestFirst.aQuoteMaterials, "QuoteMaterialNotes"))
        ' The view adds each row's PartNumber from its part.
        Assert.Equal({"F-200", "P-100"}, TestDatabase.Column(newestFirst.aQuoteMaterials, "PartNumber"))
        ' Replacing Order sorts by PartNumber and then by key. The one-argument OrderAttribute
        ' sorts ascending, so "F-200" comes before both "P-100" rows, and those two follow key
        ' order.
        adapter.Order = New ArrayList From {New avwQuoteMaterialsDataAdapter.OrderAttribute(avwQuoteMaterialsDataAdapter.Attribute.PartNumber), New avwQuoteMaterialsDataAdapter.OrderAttribute(avwQuoteMaterialsDataAdapter.Attribute.QuoteMaterialID)}
        Dim everything As New avwQuoteMaterialsDataSet()
        ' 0L as the job section disables that filter and returns all three rows.
        adapter.Fill(everything, 0L)
        Assert.Equal({"Flange A", "Pipe A", "Pipe B"}, TestDatabase.Column(everything.aQuoteMaterials, "QuoteMaterialNotes"))
        Dim page As New avwQuoteMaterialsDataSet()
        ' Start 1 with count 5 over those three rows gives the two pipe rows.
        adapter.FillPage(page, 0L, 1, 5)
        Assert.Equal({"Pipe A", "Pipe B"}, TestDatabase.Column(page.aQuoteMaterials, "QuoteMaterialNotes"))
        Dim sectionPage As New avwQuoteMaterialsDataSet()
        ' Start 0 with count 1 within area1 gives "Flange A", which comes first by part number.
        adapter.FillPage(sectionPage, area1, 0, 1)
        Assert.Equal({"Flange A"}, TestDatabase.Column(sectionPage.aQuoteMaterials, "QuoteMaterialNotes"))
        Assert.Equal(2, adapter.GetRecordCount(area1))
        Assert.Equal(3, adapter.GetRecordCount(0L))
        ' Bound to area2, the parameterless Fill finds only "Pipe B". FillPage with start 1 and
        ' count 5 over that single row is therefore empty.
        adapter.GetFillParameters()(0).Value = area2
        Dim byParameter As New avwQuoteMaterialsDataSet(), pageByParameter As New avwQuoteMaterialsDataSet()
        adapter.Fill(byParameter)
        adapter.FillPage(pageByParameter, 1, 5)
        Assert.Equal({"Pipe B"}, TestDatabase.Column(byParameter.aQuoteMaterials, "QuoteMaterialNotes"))
        Assert.Equal(0, pageByParameter.aQuoteMaterials.Count)

        Dim reader As New avwQuoteMaterialsDataReader()
        Assert.Equal({"Flange A", "Pipe A"}, TestDatabase.ReadColumn(reader.Open(area1), "QuoteMaterialNotes"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub QuoteMaterialCheckFiltersByJobSectionAndPartPagesCountsAndOrders()
        Dim pipe As Long = QuoteParents.SavePart("P-100"), flange As Long = QuoteParents.SavePart("F-200")
        Dim area1 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), area2 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J200"), "Area 2")
        ' Keys of the three saved materials, kept as strings in save order so they can be compared
        ' with the view's QuoteMaterialID column. ids(0) is "Pipe A", ids(1) is "Flange A" and
        ' ids(2) is "Pipe B".
        Dim ids As New List(Of String)
        For Each saved As aQuoteMaterialsDataSet In {QuoteMaterialsTests.Save(pipe, area1, "Pipe A"), QuoteMaterialsTests.Save(flange, area1, "Flange A"), QuoteMaterialsTests.Save(pipe, area2, "Pipe B")}
            ids.Add(saved.aQuoteMaterials(0).QuoteMaterialID.ToString())
        Next
        Dim adapter As New avwQuoteMaterialCheckDataAdapter()
        ' Sorts descending by key, so later saves come first.
        adapter.Order.Add(New avwQuoteMaterialCheckDataAdapter.OrderAttribute(avwQuoteMaterialCheckDataAdapter.Attribute.QuoteMaterialID, False))

        Dim both As New avwQuoteMaterialCheckDataSet()
        ' With both filters set, area1 and pipe together match only "Pipe A".
        adapter.Fill(both, area1, pipe)
        Assert.Equal({ids(0)}, TestDatabase.Column(both.aQuoteMaterials, "QuoteMaterialID"))
        Dim byPart As New avwQuoteMaterialCheckDataSet()
        ' 0L for the job section leaves only the part filter, giving both pipe rows in descending
        ' key order.
        adapter.Fill(byPart, 0L, pipe)
        Assert.Equal({ids(2), ids(0)}, TestDatabase.Column(byPart.aQuoteMaterials, "QuoteMaterialID"))
        Dim everything As New avwQuoteMaterialCheckDataSet()
        ' Zero for both filters returns all three rows.
        adapter.Fill(everything, 0L, 0L)
        Assert.Equal({ids(2), ids(1), ids(0)}, TestDatabase.Column(everything.aQuoteMaterials, "QuoteMaterialID"))
        Dim page As New avwQuoteMaterialCheckDataSet()
        ' Start 1 with count 1 over ids(2), ids(1), ids(0) gives ids(1).
        adapter.FillPage(page, 0L, 0L, 1, 1)
        Assert.Equal({ids(1)}, TestDatabase.Column(page.aQuoteMaterials, "QuoteMaterialID"))
        Dim sectionPage As New avwQuoteMaterialCheckDataSet()
        ' With only the area1 filter, start 0 and count 5 give both area1 rows.
        adapter.FillPage(sectionPage, area1, 0L, 0, 5)
        Assert.Equal({ids(1), ids(0)}, TestDatabase.Column(sectionPage.aQuoteMaterials, "QuoteMaterialID"))
        Assert.Equal(2, adapter.GetRecordCount(area1, 0L))
        ' area2 with pipe matches only "Pipe B".
        Assert.Equal(1, adapter.GetRecordCount(area2, pipe))
        Assert.Equal(3, adapter.GetRecordCount(0L, 0L))
        ' The parameters follow the Fill overload's order: job section, then part. area1 with
        ' flange matches only "Flange A", both through Fill and through FillPage with start 0 and
        ' count 5.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = area1
        parameters(1).Value = flange
        Dim byParameter As New avwQuoteMaterialCheckDataSet(), pageByParameter As New avwQuoteMaterialCheckDataSet()
        adapter.Fill(byParameter)
        adapter.FillPage(pageByParameter, 0, 5)
        Assert.Equal({ids(1)}, TestDatabase.Column(byParameter.aQuoteMaterials, "QuoteMaterialID"))
        Assert.Equal({ids(1)}, TestDatabase.Column(pageByParameter.aQuoteMaterials, "QuoteMaterialID"))

        Dim reader As New avwQuoteMaterialCheckDataReader()
        ' The reader has no order set and returns the two pipe rows ascending.
        Assert.Equal({ids(0), ids(2)}, TestDatabase.ReadColumn(reader.Open(0L, pipe), "QuoteMaterialID"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub QuoteCheckFiltersByJobSectionPagesCountsAndOrders()
        Dim piping As Long = QuoteSectionsTests.Save("Piping").aQuoteSections(0).QuoteSectionID
        Dim area1 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), area2 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J200"), "Area 2")
        Dim first As aQuotesDataSet = QuotesTests.Save(piping, area1, "Cut", "Bevel")
        Dim other As aQuotesDataSet = QuotesTests.Save(piping, area2, "Weld")
        ' Keys of "Cut" and "Bevel" (area1) and "Weld" (area2), kept as strings for comparison
        ' with QuoteID.
        Dim cut As String = first.aQuotes(0).QuoteID.ToString(), bevel As String = first.aQuotes(1).QuoteID.ToString(), weld As String = other.aQuotes(0).QuoteID.ToString()
        Dim adapter As New avwQuoteCheckDataAdapter()
        ' Sorts descending by key, so "Weld" comes first and "Cut" last.
        adapter.Order.Add(New avwQuoteCheckDataAdapter.OrderAttribute(avwQuoteCheckDataAdapter.Attribute.QuoteID, False))

        Dim found As New avwQuoteCheckDataSet()
        adapter.Fill(found, area1)
        Assert.Equal({bevel, cut}, TestDatabase.Column(found.aQuotes, "QuoteID"))
        Dim everything As New avwQuoteCheckDataSet()
        adapter.Fill(everything, 0L)
        Assert.Equal({weld, bevel, cut}, TestDatabase.Column(everything.aQuotes, "QuoteID"))
        Dim page As New avwQuoteCheckDataSet()
        ' Start 1 with count 5 over weld, bevel and cut gives bevel and cut.
        adapter.FillPage(page, 0L, 1, 5)
        Assert.Equal({bevel, cut}, TestDatabase.Column(page.aQuotes, "QuoteID"))
        Dim sectionPage As New avwQuoteCheckDataSet()
        ' area2 holds only "Weld".
        adapter.FillPage(sectionPage, area2, 0, 5)
        Assert.Equal({weld}, TestDatabase.Column(sectionPage.aQuotes, "QuoteID"))
        Assert.Equal(2, adapter.GetRecordCount(area1))
        Assert.Equal(3, adapter.GetRecordCount(0L))
        ' Bound to area1, FillPage with start 1 and count 1 gives cut, the second row in
        ' descending order.
        adapter.GetFillParameters()(0).Value = area1
        Dim byParameter As New avwQuoteCheckDataSet(), pageByParameter As New avwQuoteCheckDataSet()
        adapter.Fill(byParameter)
        adapter.FillPage(pageByParameter, 1, 1)
        Assert.Equal({bevel, cut}, TestDatabase.Column(byParameter.aQuotes, "QuoteID"))
        Assert.Equal({cut}, TestDatabase.Column(pageByParameter.aQuotes, "QuoteID"))

        Dim reader As New avwQuoteCheckDataReader()
        ' The reader has no order set and returns the area1 rows ascending.
        Assert.Equal({cut, bevel}, TestDatabase.ReadColumn(reader.Open(area1), "QuoteID"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub QuoteCategoriesFiltersByJobSectionGroupAndSectionPagesCountsAndOrders()
        Dim sections As aQuoteSectionsDataSet = QuoteSectionsTests.Save("Piping", "Structural")
        Dim piping As Long = sections.aQuoteSections(0).QuoteSectionID, structural As Long = sections.aQuoteSections(1).QuoteSectionID
        Dim area1 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), area2 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J200"), "Area 2")
        QuotesTests.Save(structural, area1, "Beam", "Column")
        Dim pipes As aQuotesDataSet = QuotesTests.Save(piping, area1, "Cut", "Bevel")
        ' Raises "Bevel" to group 2 and saves the same data set again. The count of 5 below shows
        ' this second Update adds no rows.
        pipes.aQuotes(1).QuoteGroup = 2D
        Call New aQuotesDataAdapter().Update(pipes)
        QuotesTests.Save(piping, area2, "Weld")
        Dim adapter As New avwQuoteCategoriesDataAdapter()

        Dim bySectionThenOrder As New avwQuoteCategoriesDataSet()
        ' Zero for the group and zero for the quote section disable those filters, leaving only
        ' area1. With no Order set, the Piping quotes come first even though they were saved after
        ' Structural's, and each pair stays in saved order.
        adapter.Fill(bySectionThenOrder, area1, 0D, 0L)
        Assert.Equal({"Cut", "Bevel", "Beam", "Column"}, TestDatabase.Column(bySectionThenOrder.aQuotes, "QuoteDescription"))
        Dim byGroup As New avwQuoteCategoriesDataSet()
        ' Group 2 alone matches only "Bevel".
        adapter.Fill(byGroup, 0L, 2D, 0L)
        Assert.Equal({"Bevel"}, TestDatabase.Column(byGroup.aQuotes, "QuoteDescription"))
        Dim bySection As New avwQuoteCategoriesDataSet()
        ' All three filters together (area1, group 1, Piping) match only "Cut", because "Bevel" is
        ' now in group 2.
        adapter.Fill(bySection, area1, 1D, piping)
        Assert.Equal({"Cut"}, TestDatabase.Column(bySection.aQuotes, "QuoteDescription"))
        ' Replacing Order sorts by description ascending for the remaining calls.
        adapter.Order = New ArrayList From {New avwQuoteCategoriesDataAdapter.OrderAttribute(avwQuoteCategoriesDataAdapter.Attribute.QuoteDescription)}
        Dim page As New avwQuoteCategoriesDataSet()
        ' All five rows sorted are Beam, Bevel, Column, Cut, Weld. Start 1 with count 2 gives
        ' Bevel and Column.
        adapter.FillPage(page, 0L, 0D, 0L, 1, 2)
        Assert.Equal({"Bevel", "Column"}, TestDatabase.Column(page.aQuotes, "QuoteDescription"))
        Dim firstPage As New avwQuoteCategoriesDataSet()
        ' Piping's three rows sorted are Bevel, Cut, Weld. Start 0 with count 2 gives the first
        ' two.
        adapter.FillPage(firstPage, 0L, 0D, piping, 0, 2)
        Assert.Equal({"Bevel", "Cut"}, TestDatabase.Column(firstPage.aQuotes, "QuoteDescription"))
        Assert.Equal(5, adapter.GetRecordCount(0L, 0D, 0L))
        ' area1 with group 1 matches Beam, Column and Cut, so the count is 3.
        Assert.Equal(3, adapter.GetRecordCount(area1, 1D, 0L))
        Assert.Equal(3, adapter.GetRecordCount(0L, 0D, piping))
        ' The parameters follow Fill's argument order: job section, group, quote section. area1, 2
        ' and Piping together match only "Bevel".
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = area1
        parameters(1).Value = 2D
        parameters(2).Value = piping
        Dim byParameter As New avwQuoteCategoriesDataSet(), pageByParameter As New avwQuoteCategoriesDataSet()
        adapter.Fill(byParameter)
        adapter.FillPage(pageByParameter, 0, 1)
        Assert.Equal({"Bevel"}, TestDatabase.Column(byParameter.aQuotes, "QuoteDescription"))
        Assert.Equal({"Bevel"}, TestDatabase.Column(pageByParameter.aQuotes, "QuoteDescription"))

        Dim reader As New avwQuoteCategoriesDataReader()
        ' With no group filter, area1 and Piping give "Cut" and "Bevel" in saved order.
        Assert.Equal({"Cut", "Bevel"}, TestDatabase.ReadColumn(reader.Open(area1, 0D, piping), "QuoteDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub QuoteSummaryFiltersByJobSectionPagesCountsAndOrders()
        Dim area1 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J100"), "Area 1"), area2 As Long = QuoteParents.SaveJobSection(QuoteParents.SaveJob("J200"), "Area 2")
        ' area1 gets profits 10 and 30, and area2 gets 20.
        QuoteSummaryTests.Save(area1, 10D, 30D)
        QuoteSummaryTests.Save(area2, 20D)
        Dim adapter As New avwQuoteSummaryDataAdapter()
        ' Sorts descending by profit.
        adapter.Order.Add(New avwQuoteSummaryDataAdapter.OrderAttribute(avwQuoteSummaryDataAdapter.Attribute.QuoteSummaryProfit, False))

        Dim found As New avwQuoteSummaryDataSet()
        adapter.Fill(found, area1)
        Assert.Equal({"30", "10"}, QuoteParents.Amounts(TestDatabase.Column(found.aQuoteSummary, "QuoteSummaryProfit")))
        Dim everything As New avwQuoteSummaryDataSet()
        adapter.Fill(everything, 0L)
        Assert.Equal({"30", "20", "10"}, QuoteParents.Amounts(TestDatabase.Column(everything.aQuoteSummary, "QuoteSummaryProfit")))
        Dim page As New avwQuoteSummaryDataSet()
        ' Start 1 with count 1 over 30, 20, 10 gives 20.
        adapter.FillPage(page, 0L, 1, 1)
        Assert.Equal({"20"}, QuoteParents.Amounts(TestDatabase.Column(page.aQuoteSummary, "QuoteSummaryProfit")))
        Dim sectionPage As New avwQuoteSummaryDataSet()
        ' Start 0 with count 1 within area1 gives 30, its higher profit.
        adapter.FillPage(sectionPage, area1, 0, 1)
        Assert.Equal({"30"}, QuoteParents.Amounts(TestDatabase.Column(sectionPage.aQuoteSummary, "QuoteSummaryProfit")))
        Assert.Equal(2, adapter.GetRecordCount(area1))
        Assert.Equal(3, adapter.GetRecordCount(0L))
        ' Binding the first fill parameter to area2 narrows both Fill and FillPage to its single
        ' 20 row.
        adapter.GetFillParameters()(0).Value = area2
        Dim byParameter As New avwQuoteSummaryDataSet(), pageByParameter As New avwQuoteSummaryDataSet()
        adapter.Fill(byParameter)
        adapter.FillPage(pageByParameter, 0, 1)
        Assert.Equal({"20"}, QuoteParents.Amounts(TestDatabase.Column(byParameter.aQuoteSummary, "QuoteSummaryProfit")))
        Assert.Equal({"20"}, QuoteParents.Amounts(TestDatabase.Column(pageByParameter.aQuoteSummary, "QuoteSummaryProfit")))

        Dim reader As New avwQuoteSummaryDataReader()
        ' The reader has no order set and returns area1's profits ascending.
        Assert.Equal({"10", "30"}, QuoteParents.Amounts(TestDatabase.ReadColumn(reader.Open(area1), "QuoteSummaryProfit")))
        reader.Close()
    End Sub

End Class
