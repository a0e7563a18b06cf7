Imports RalroLix

' Shortcuts for the reference-list tests.
Friend Module ReferenceLists

    ' Adds a row to a typed table: the values fill the columns after the key, in column order.
    Friend Sub AddRow(table As DataTable, ParamArray values As Object())
        ' Column 0 is skipped because it holds the key. For example, AddRow(table, "AS 1210")
        ' writes column 1 only and leaves the key as NewRow set it. The tests read the real key
        ' back from the saved rows after the adapter's Update. Passing more values than there are
        ' columns after the key makes the indexer throw, and passing fewer leaves the rest at
        ' their defaults.
        Dim row As DataRow = table.NewRow()
        For i As Integer = 0 To values.Length - 1
            row(i + 1) = values(i)
        Next
        ' Adding the row marks it Added, which is what makes the adapter's Update insert it.
        table.Rows.Add(row)
    End Sub

    ' The keys of a filled table, row by row.
    Friend Function Keys(table As DataTable) As List(Of Long)
        ' The list keeps the table's row order, so tests can compare it with an exact array such
        ' as {id}. Use it only on filled tables whose rows are not marked deleted, since reading a
        ' value of a deleted row throws.
        Return table.Rows.Cast(Of DataRow)().Select(Function(row) CLng(row(0))).ToList()
    End Function

End Module

''' <summary>
''' Exercises the construction-code adapter, its errors for concurrent edits and for deleting a code
''' in use, and the filtered view adapter and reader. xUnit builds a new instance for each test, so
''' TestDatabase.Create runs before every test. The exact row counts asserted below depend on it
''' leaving the tables empty.
''' </summary>
Public Class ConstructionCodesTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Every description goes into one data set, and a single Update saves them all. The set
    ''' returned is the one Update wrote to, so its rows carry the keys the database assigned. Tests
    ''' take ids from it and use them in later queries and raw SQL.
    ''' </summary>
    Private Shared Function Save(ParamArray descriptions As String()) As aConstructionCodesDataSet
        Dim data As New aConstructionCodesDataSet()
        For Each description As String In descriptions
            AddRow(data.aConstructionCodes, description)
        Next
        ' Visual Basic needs Call to start a statement with a New expression; the adapter is used
        ' once and dropped.
        Call New aConstructionCodesDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aConstructionCodesDataSet = Save("AS 4041 Class 1", "AS 1210", "ASME B31.3")
        ' Row 1 is the second saved row, "AS 1210", so id names a row that is neither the first
        ' nor the last.
        Dim id As Long = saved.aConstructionCodes(1).ConstructionCodeID
        Dim adapter As New aConstructionCodesDataAdapter()

        Dim all As New aConstructionCodesDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aConstructionCodes.Count)
        Dim one As New aConstructionCodesDataSet()
        ' FillByConstructionCodeID reports a match with True. The Fill overload that takes a key
        ' throws instead when nothing matches, as a later test shows.
        Assert.True(adapter.FillByConstructionCodeID(one, id))
        Assert.Equal("AS 1210", CStr(one.aConstructionCodes(0)("ConstructionCodeDescription")))
        Dim page As New aConstructionCodesDataSet()
        ' The two numbers act as a start row and a row count. Here 1, 1 skips the first saved row
        ' and takes one, which is the second row, hence {id}. With no order set, rows come back in
        ' the order they were saved.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({id}, Keys(page.aConstructionCodes))
        ' The count covers the whole table, not the page just read.
        Assert.Equal(3, adapter.GetRecordCount())

        ' Setting the first fill parameter to the key makes the plain Fill(DataSet) overload load
        ' only that row, into a table named aConstructionCodes.
        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New DataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id}, Keys(byParameter.Tables("aConstructionCodes")))

        ' A single Update applies both the edit to row 0 and the delete of row 2.
        all.aConstructionCodes(0)("ConstructionCodeDescription") = "AS 4041 Class 2"
        all.aConstructionCodes(2).Delete()
        Call New aConstructionCodesDataAdapter().Update(all)
        Dim reader As New aConstructionCodesDataReader()
        ' The reader queries the database itself, not the in-memory set just saved. It shows the
        ' edited text stored and "ASME B31.3" gone.
        Assert.Equal({"AS 4041 Class 2", "AS 1210"}, TestDatabase.ReadColumn(reader.Open(), "ConstructionCodeDescription"))
        ' Each reader is closed before another is opened, and a fresh reader is made for the keyed
        ' open.
        reader.Close()
        reader = New aConstructionCodesDataReader()
        Assert.Equal({"AS 1210"}, TestDatabase.ReadColumn(reader.OpenByConstructionCodeID(id), "ConstructionCodeDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' The call sits in a lambda so Assert.Throws can run it and catch the exception. No rows
        ' are saved in this test, so key 99 cannot match.
        Assert.Throws(Of aConstructionCodesDataAdapter.aConstructionCodesNotFoundException)(Sub() Call New aConstructionCodesDataAdapter().Fill(New aConstructionCodesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("AS 1210")
        ' Two independent copies of the same saved row are loaded before either one is changed.
        Dim mine As New aConstructionCodesDataSet(), theirs As New aConstructionCodesDataSet()
        Call New aConstructionCodesDataAdapter().Fill(mine)
        Call New aConstructionCodesDataAdapter().Fill(theirs)
        theirs.aConstructionCodes(0)("ConstructionCodeDescription") = "AS 4458"
        ' Saving theirs first changes the stored row, while mine still holds what it loaded.
        Call New aConstructionCodesDataAdapter().Update(theirs)

        mine.aConstructionCodes(0)("ConstructionCodeDescription") = "AS 4037"
        ' The stored row no longer matches what mine loaded, so Update throws
        ' aConstructionCodesDataChangedException rather than overwriting the other edit.
        Assert.Throws(Of aConstructionCodesDataAdapter.aConstructionCodesDataChangedException)(Sub() Call New aConstructionCodesDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfCodeAJobUsesThrowsInvalidDelete()
        Dim saved As aConstructionCodesDataSet = Save("AS 1210")
        ' The raw insert adds an aJobs row that points at the saved code, which puts the code in
        ' use. The key is a Long, so concatenating it into the SQL yields plain digits.
        TestDatabase.Execute("INSERT INTO [aJobs] ([ConstructionCodeID]) VALUES (" & saved.aConstructionCodes(0).ConstructionCodeID & ")")

        saved.aConstructionCodes(0).Delete()
        ' The delete is refused with an exception named after the referencing table, aJobs, not
        ' after the table being deleted from.
        Assert.Throws(Of aConstructionCodesDataAdapter.aJobsInvalidDeleteException)(Sub() Call New aConstructionCodesDataAdapter().Update(saved))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        ' Of the four codes, only the two "AS 4041" ones contain the search text, so the other two
        ' check that non-matching rows are dropped.
        Save("AS 4041 Class 1", "AS 1210", "AS 4041 Class 2", "ASME B31.3")
        Dim adapter As New avwConstructionCodesDataAdapter()
        ' Ordering by description with False gives descending order, so "Class 2" comes before
        ' "Class 1" below. The order stays in the adapter's Order list for the later calls.
        adapter.Order.Add(New avwConstructionCodesDataAdapter.OrderAttribute(avwConstructionCodesDataAdapter.Attribute.ConstructionCodeDescription, False))

        Dim found As New avwConstructionCodesDataSet()
        ' The text matches anywhere in the description, since "4041" sits in the middle of "AS
        ' 4041 Class 1".
        adapter.Fill(found, "4041")
        Assert.Equal({"AS 4041 Class 2", "AS 4041 Class 1"}, TestDatabase.Column(found.aConstructionCodes, "ConstructionCodeDescription"))
        Dim page As New avwConstructionCodesDataSet()
        ' Reading the numbers as start and count, 1, 5 skips the first of the two ordered matches
        ' and asks for up to five, leaving only "AS 4041 Class 1".
        adapter.FillPage(page, "4041", 1, 5)
        Assert.Equal({"AS 4041 Class 1"}, TestDatabase.Column(page.aConstructionCodes, "ConstructionCodeDescription"))
        ' The count applies the filter but ignores order and paging.
        Assert.Equal(2, adapter.GetRecordCount("4041"))

        ' The forms without arguments repeat the search above.
        Dim untyped As New DataSet()
        ' With no text given, the adapter reuses "4041" from the earlier call, hence two rows, not
        ' four.
        adapter.Fill(untyped)
        Assert.Equal(2, untyped.Tables("aConstructionCodes").Rows.Count)
        Dim untypedPage As New DataSet()
        ' Start 0 and count 1 return just the first match of the remembered search.
        adapter.FillPage(untypedPage, 0, 1)
        Assert.Equal(1, untypedPage.Tables("aConstructionCodes").Rows.Count)
        Dim everything As New avwConstructionCodesDataSet()
        ' A call that passes text replaces the remembered search; this one brings back all four
        ' saved rows.
        adapter.Fill(everything, "")
        Assert.Equal(4, everything.aConstructionCodes.Count)

        Dim reader As New avwConstructionCodesDataReader()
        ' The reader is a separate object with no Order set, so it returns the matches in save
        ' order, unlike the adapter's descending list.
        Assert.Equal({"AS 4041 Class 1", "AS 4041 Class 2"}, TestDatabase.ReadColumn(reader.Open("4041"), "ConstructionCodeDescription"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Runs the same checks for charge types, whose rows have six columns after the key, so each row is
''' built as an object array.
''' </summary>
Public Class ChargeTypeTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ' Each entry: description, rate, hydro rate, group, order, category.
    Private Shared Function Save(ParamArray rows As Object()()) As aChargeTypeDataSet
        Dim data As New aChargeTypeDataSet()
        For Each values As Object() In rows
            AddRow(data.aChargeType, values)
        Next
        Call New aChargeTypeDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Builds one row's values with group "Shop", order 1 and a hydro rate ten above the rate. For
    ''' example, rate 120.25 gives hydro rate 130.25, which matches the values expected when the row
    ''' is loaded by key.
    ''' </summary>
    Private Shared Function Saved(description As String, category As String, rate As Decimal) As Object()
        Return New Object() {description, rate, rate + 10D, "Shop", 1, category}
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Row 1 is "Crane hire" at 120.25, which the keyed load then checks column by column.
        Dim data As aChargeTypeDataSet = Save(Saved("Labour", "Labour", 85.5D), Saved("Crane hire", "Equipment", 120.25D), Saved("Consumables", "Material", 40D))
        Dim id As Long = data.aChargeType(1).ChargeTypeID
        Dim adapter As New aChargeTypeDataAdapter()

        Dim all As New aChargeTypeDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aChargeType.Count)
        Dim one As New aChargeTypeDataSet()
        Assert.True(adapter.FillByChargeTypeID(one, id))
        ' Skip(1) drops the key. Invariant-culture conversion keeps decimals as "120.25" whatever
        ' the machine's culture, so all six values compare as text.
        Assert.Equal({"Crane hire", "120.25", "130.25", "Shop", "1", "Equipment"}, one.aChargeType(0).ItemArray.Skip(1).Select(Function(value) Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)))
        Dim page As New aChargeTypeDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({id}, Keys(page.aChargeType))
        Assert.Equal(3, adapter.GetRecordCount())

        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New DataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id}, Keys(byParameter.Tables("aChargeType")))

        ' Only the first row's rate changes and the third row is deleted, so the reader expects
        ' the new 90.75 followed by the untouched 120.25.
        all.aChargeType(0)("ChargeTypeRate") = 90.75D
        all.aChargeType(2).Delete()
        Call New aChargeTypeDataAdapter().Update(all)
        Dim reader As New aChargeTypeDataReader()
        Assert.Equal({"90.75", "120.25"}, TestDatabase.ReadColumn(reader.Open(), "ChargeTypeRate"))
        reader.Close()
        reader = New aChargeTypeDataReader()
        Assert.Equal({"Crane hire"}, TestDatabase.ReadColumn(reader.OpenByChargeTypeID(id), "ChargeTypeDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aChargeTypeDataAdapter.aChargeTypeNotFoundException)(Sub() Call New aChargeTypeDataAdapter().Fill(New aChargeTypeDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save(Saved("Labour", "Labour", 85.5D))
        Dim mine As New aChargeTypeDataSet(), theirs As New aChargeTypeDataSet()
        Call New aChargeTypeDataAdapter().Fill(mine)
        Call New aChargeTypeDataAdapter().Fill(theirs)
        ' theirs changes the category and mine changes the rate below, yet mine's update still
        ' fails. The conflict is found per row, not per edited column.
        theirs.aChargeType(0)("ChargeTypeCategory") = "Site"
        Call New aChargeTypeDataAdapter().Update(theirs)

        mine.aChargeType(0)("ChargeTypeRate") = 95D
        Assert.Throws(Of aChargeTypeDataAdapter.aChargeTypeDataChangedException)(Sub() Call New aChargeTypeDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfChargeTypeHydroHoursUseThrowsInvalidDelete()
        Dim data As aChargeTypeDataSet = Save(Saved("Hydro test", "Labour", 85.5D))
        ' The aHydroHours row refers to the charge type, which blocks its delete with an exception
        ' named after aHydroHours.
        TestDatabase.Execute("INSERT INTO [aHydroHours] ([ChargeTypeID]) VALUES (" & data.aChargeType(0).ChargeTypeID & ")")

        data.aChargeType(0).Delete()
        Assert.Throws(Of aChargeTypeDataAdapter.aHydroHoursInvalidDeleteException)(Sub() Call New aChargeTypeDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        ' The description must start with the text, the category only contain it.
        Save(Saved("Labour", "Labour", 85.5D), Saved("Labour overtime", "Labour", 120.25D), Saved("Site labour", "Labour", 90D), Saved("Labour hire", "Equipment", 70D))
        Dim adapter As New avwChargeTypeDataAdapter()
        ' Ordering by rate with False lists the highest rate first.
        adapter.Order.Add(New avwChargeTypeDataAdapter.OrderAttribute(avwChargeTypeDataAdapter.Attribute.ChargeTypeRate, False))

        Dim found As New avwChargeTypeDataSet()
        ' "Labour" must begin the description and "abou" must occur in the category. "Site labour"
        ' fails the first test, and "Labour hire", with category Equipment, fails the second. That
        ' leaves "Labour" at 85.5 and "Labour overtime" at 120.25, highest rate first.
        adapter.Fill(found, "Labour", "abou")
        Assert.Equal({"Labour overtime", "Labour"}, TestDatabase.Column(found.aChargeType, "ChargeTypeDescription"))
        Dim page As New avwChargeTypeDataSet()
        ' Skipping the first of those two ordered matches leaves "Labour".
        adapter.FillPage(page, "Labour", "abou", 1, 5)
        Assert.Equal({"Labour"}, TestDatabase.Column(page.aChargeType, "ChargeTypeDescription"))
        Assert.Equal(2, adapter.GetRecordCount("Labour", "abou"))

        ' The forms without arguments repeat the search above.
        Dim untyped As New DataSet()
        adapter.Fill(untyped)
        Assert.Equal(2, untyped.Tables("aChargeType").Rows.Count)
        Dim untypedPage As New DataSet()
        adapter.FillPage(untypedPage, 0, 1)
        ' The remembered search and the rate order both still apply, so the only row on this page
        ' has the higher rate, 120.25.
        Assert.Equal({"120.25"}, TestDatabase.Column(untypedPage.Tables("aChargeType"), "ChargeTypeRate"))
        Dim everything As New avwChargeTypeDataSet()
        ' Passing both texts replaces the remembered search; all four rows come back.
        adapter.Fill(everything, "", "")
        Assert.Equal(4, everything.aChargeType.Count)

        Dim reader As New avwChargeTypeDataReader()
        ' With no order, the reader returns the two matches in the order they were saved.
        Assert.Equal({"Labour", "Labour overtime"}, TestDatabase.ReadColumn(reader.Open("Labour", "abou"), "ChargeTypeDescription"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Runs the same checks for equipment, whose view adapter filters on code, description and an
''' active flag.
''' </summary>
Public Class EquipmentTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ' Each entry: code, description, active, rate.
    Private Shared Function Save(ParamArray rows As Object()()) As aEquipmentDataSet
        Dim data As New aEquipmentDataSet()
        For Each values As Object() In rows
            AddRow(data.aEquipment, values)
        Next
        Call New aEquipmentDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' The third row is saved inactive, and row 1, "WM2", is the one loaded by key.
        Dim data As aEquipmentDataSet = Save({"CR1", "Crane 10t", True, 150.5D}, {"WM2", "Welding machine", True, 35D}, {"FL3", "Forklift", False, 60D})
        Dim id As Long = data.aEquipment(1).EquipmentID
        Dim adapter As New aEquipmentDataAdapter()

        Dim all As New aEquipmentDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aEquipment.Count)
        Dim one As New aEquipmentDataSet()
        Assert.True(adapter.FillByEquipmentID(one, id))
        ' Invariant conversion turns True into "True" and 35D into "35", so the loaded values
        ' compare as text.
        Assert.Equal({"WM2", "Welding machine", "True", "35"}, one.aEquipment(0).ItemArray.Skip(1).Select(Function(value) Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)))
        Dim page As New aEquipmentDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({id}, Keys(page.aEquipment))
        Assert.Equal(3, adapter.GetRecordCount())

        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New DataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id}, Keys(byParameter.Tables("aEquipment")))

        ' Row 0 is deactivated and row 2 deleted, so the reader should show False for the first
        ' row and True for the second.
        all.aEquipment(0)("EquipmentIsActive") = False
        all.aEquipment(2).Delete()
        Call New aEquipmentDataAdapter().Update(all)
        Dim reader As New aEquipmentDataReader()
        ' CBool then ToString turns each value read into "True" or "False", so the comparison does
        ' not depend on the type the reader hands back.
        Assert.Equal({"False", "True"}, TestDatabase.ReadColumn(reader.Open(), "EquipmentIsActive").Select(Function(value) CBool(value).ToString()))
        reader.Close()
        reader = New aEquipmentDataReader()
        Assert.Equal({"Welding machine"}, TestDatabase.ReadColumn(reader.OpenByEquipmentID(id), "EquipmentDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aEquipmentDataAdapter.aEquipmentNotFoundException)(Sub() Call New aEquipmentDataAdapter().Fill(New aEquipmentDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save({"CR1", "Crane 10t", True, 150.5D})
        Dim mine As New aEquipmentDataSet(), theirs As New aEquipmentDataSet()
        Call New aEquipmentDataAdapter().Fill(mine)
        Call New aEquipmentDataAdapter().Fill(theirs)
        ' theirs changes the rate while mine changes the description below, and the row-level
        ' conflict still stops mine.
        theirs.aEquipment(0)("EquipmentRate") = 160D
        Call New aEquipmentDataAdapter().Update(theirs)

        mine.aEquipment(0)("EquipmentDescription") = "Crane 12t"
        Assert.Throws(Of aEquipmentDataAdapter.aEquipmentDataChangedException)(Sub() Call New aEquipmentDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save({"CR1", "Crane 10t", True, 150.5D}, {"CR2", "Crane 20t", True, 220D}, {"CR3", "Crane 5t", False, 90D}, {"WM1", "Welding machine", True, 35D})
        Dim adapter As New avwEquipmentDataAdapter()
        adapter.Order.Add(New avwEquipmentDataAdapter.OrderAttribute(avwEquipmentDataAdapter.Attribute.EquipmentRate, False))

        Dim found As New avwEquipmentDataSet()
        ' CR3 is inactive, and WM1 matches neither the code "CR" nor the description "Crane". That
        ' leaves CR2 at 220 and CR1 at 150.5, highest rate first.
        adapter.Fill(found, "CR", "Crane", True)
        Assert.Equal({"CR2", "CR1"}, TestDatabase.Column(found.aEquipment, "EquipmentCode"))
        Dim page As New avwEquipmentDataSet()
        ' Skipping the first of the two matches leaves CR1.
        adapter.FillPage(page, "CR", "Crane", True, 1, 5)
        Assert.Equal({"CR1"}, TestDatabase.Column(page.aEquipment, "EquipmentCode"))
        Assert.Equal(2, adapter.GetRecordCount("CR", "Crane", True))

        ' The forms without arguments repeat the search above.
        Dim untyped As New DataSet()
        adapter.Fill(untyped)
        Assert.Equal(2, untyped.Tables("aEquipment").Rows.Count)
        Dim untypedPage As New DataSet()
        adapter.FillPage(untypedPage, 0, 1)
        ' The remembered search and rate order put CR2, at 220, first on the page.
        Assert.Equal({"CR2"}, TestDatabase.Column(untypedPage.Tables("aEquipment"), "EquipmentCode"))
        Dim inactive As New avwEquipmentDataSet()
        ' The flag still filters here: False keeps only CR3, the one inactive row.
        adapter.Fill(inactive, "", "", False)
        Assert.Equal({"CR3"}, TestDatabase.Column(inactive.aEquipment, "EquipmentCode"))

        Dim reader As New avwEquipmentDataReader()
        ' The reader returns CR1 and CR2 in save order, not by rate.
        Assert.Equal({"CR1", "CR2"}, TestDatabase.ReadColumn(reader.Open("CR", "Crane", True), "EquipmentCode"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Runs the same checks for materials, but saves rows with the generated AddaMaterialsRow and reads
''' them through typed properties instead of AddRow and column names.
''' </summary>
Public Class MaterialsTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    Private Shared Function Save(ParamArray descriptions As String()) As aMaterialsDataSet
        Dim data As New aMaterialsDataSet()
        For Each description As String In descriptions
            ' AddaMaterialsRow adds a row with the given description, and Update saves it.
            data.aMaterials.AddaMaterialsRow(description)
        Next
        Call New aMaterialsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aMaterialsDataSet = Save("Carbon steel", "Stainless steel", "Duplex")
        Dim id As Long = saved.aMaterials(1).MaterialID
        Dim adapter As New aMaterialsDataAdapter()

        Dim all As New aMaterialsDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aMaterials.Count)
        Dim one As New aMaterialsDataSet()
        Assert.True(adapter.FillByMaterialID(one, id))
        Assert.Equal("Stainless steel", one.aMaterials(0).MaterialDescription)
        Dim page As New aMaterialsDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({id}, Keys(page.aMaterials))
        Assert.Equal(3, adapter.GetRecordCount())

        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New DataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id}, Keys(byParameter.Tables("aMaterials")))

        ' The typed property edits the same column that the reader later reads by the name
        ' MaterialDescription.
        all.aMaterials(0).MaterialDescription = "Chrome moly"
        all.aMaterials(2).Delete()
        Call New aMaterialsDataAdapter().Update(all)
        Dim reader As New aMaterialsDataReader()
        Assert.Equal({"Chrome moly", "Stainless steel"}, TestDatabase.ReadColumn(reader.Open(), "MaterialDescription"))
        reader.Close()
        reader = New aMaterialsDataReader()
        Assert.Equal({"Stainless steel"}, TestDatabase.ReadColumn(reader.OpenByMaterialID(id), "MaterialDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aMaterialsDataAdapter.aMaterialsNotFoundException)(Sub() Call New aMaterialsDataAdapter().Fill(New aMaterialsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Carbon steel")
        Dim mine As New aMaterialsDataSet(), theirs As New aMaterialsDataSet()
        Call New aMaterialsDataAdapter().Fill(mine)
        Call New aMaterialsDataAdapter().Fill(theirs)
        theirs.aMaterials(0).MaterialDescription = "Mild steel"
        Call New aMaterialsDataAdapter().Update(theirs)

        mine.aMaterials(0).MaterialDescription = "Low carbon steel"
        Assert.Throws(Of aMaterialsDataAdapter.aMaterialsDataChangedException)(Sub() Call New aMaterialsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfMaterialAJobUsesThrowsInvalidDelete()
        Dim saved As aMaterialsDataSet = Save("Carbon steel")
        ' The aJobs row refers to the material through MaterialID, which puts it in use.
        TestDatabase.Execute("INSERT INTO [aJobs] ([MaterialID]) VALUES (" & saved.aMaterials(0).MaterialID & ")")

        saved.aMaterials(0).Delete()
        Assert.Throws(Of aMaterialsDataAdapter.aJobsInvalidDeleteException)(Sub() Call New aMaterialsDataAdapter().Update(saved))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save("Carbon steel", "Duplex", "Stainless steel", "Steel pipe")
        Dim adapter As New avwMaterialsDataAdapter()
        adapter.Order.Add(New avwMaterialsDataAdapter.OrderAttribute(avwMaterialsDataAdapter.Attribute.MaterialDescription, False))

        Dim found As New avwMaterialsDataSet()
        ' "steel" matches inside "Carbon steel" and at the start of "Steel pipe" despite the
        ' capital S, so the match is by containment and ignores case here. Only "Duplex" is left
        ' out, and descending order puts "Steel pipe" first.
        adapter.Fill(found, "steel")
        Assert.Equal({"Steel pipe", "Stainless steel", "Carbon steel"}, TestDatabase.Column(found.aMaterials, "MaterialDescription"))
        Dim page As New avwMaterialsDataSet()
        ' Skipping the first of three matches and asking for five leaves the last two.
        adapter.FillPage(page, "steel", 1, 5)
        Assert.Equal({"Stainless steel", "Carbon steel"}, TestDatabase.Column(page.aMaterials, "MaterialDescription"))
        Assert.Equal(3, adapter.GetRecordCount("steel"))

        ' The forms without arguments repeat the search above.
        Dim untyped As New DataSet()
        adapter.Fill(untyped)
        Assert.Equal(3, untyped.Tables("aMaterials").Rows.Count)
        Dim untypedPage As New DataSet()
        adapter.FillPage(untypedPage, 0, 1)
        ' The first row of the remembered, ordered search is "Steel pipe".
        Assert.Equal({"Steel pipe"}, TestDatabase.Column(untypedPage.Tables("aMaterials"), "MaterialDescription"))
        Dim everything As New avwMaterialsDataSet()
        adapter.Fill(everything, "")
        Assert.Equal(4, everything.aMaterials.Count)

        Dim reader As New avwMaterialsDataReader()
        ' The reader lists the three matches in save order, the reverse of the adapter's list.
        Assert.Equal({"Carbon steel", "Stainless steel", "Steel pipe"}, TestDatabase.ReadColumn(reader.Open("steel"), "MaterialDescription"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Runs the same checks for measure units, whose view filter requires the description to begin with
''' the text.
''' </summary>
Public Class MeasureUnitsTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    Private Shared Function Save(ParamArray descriptions As String()) As aMeasureUnitsDataSet
        Dim data As New aMeasureUnitsDataSet()
        For Each description As String In descriptions
            AddRow(data.aMeasureUnits, description)
        Next
        Call New aMeasureUnitsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aMeasureUnitsDataSet = Save("Each", "Metre", "Kilogram")
        Dim id As Long = saved.aMeasureUnits(1).MeasureUnitID
        Dim adapter As New aMeasureUnitsDataAdapter()

        Dim all As New aMeasureUnitsDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aMeasureUnits.Count)
        Dim one As New aMeasureUnitsDataSet()
        Assert.True(adapter.FillByMeasureUnitID(one, id))
        Assert.Equal("Metre", CStr(one.aMeasureUnits(0)("MeasureUnitDescription")))
        Dim page As New aMeasureUnitsDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({id}, Keys(page.aMeasureUnits))
        Assert.Equal(3, adapter.GetRecordCount())

        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New DataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id}, Keys(byParameter.Tables("aMeasureUnits")))

        all.aMeasureUnits(0)("MeasureUnitDescription") = "Piece"
        all.aMeasureUnits(2).Delete()
        Call New aMeasureUnitsDataAdapter().Update(all)
        Dim reader As New aMeasureUnitsDataReader()
        Assert.Equal({"Piece", "Metre"}, TestDatabase.ReadColumn(reader.Open(), "MeasureUnitDescription"))
        reader.Close()
        reader = New aMeasureUnitsDataReader()
        Assert.Equal({"Metre"}, TestDatabase.ReadColumn(reader.OpenByMeasureUnitID(id), "MeasureUnitDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aMeasureUnitsDataAdapter.aMeasureUnitsNotFoundException)(Sub() Call New aMeasureUnitsDataAdapter().Fill(New aMeasureUnitsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Each")
        Dim mine As New aMeasureUnitsDataSet(), theirs As New aMeasureUnitsDataSet()
        Call New aMeasureUnitsDataAdapter().Fill(mine)
        Call New aMeasureUnitsDataAdapter().Fill(theirs)
        theirs.aMeasureUnits(0)("MeasureUnitDescription") = "Piece"
        Call New aMeasureUnitsDataAdapter().Update(theirs)

        mine.aMeasureUnits(0)("MeasureUnitDescription") = "Unit"
        Assert.Throws(Of aMeasureUnitsDataAdapter.aMeasureUnitsDataChangedException)(Sub() Call New aMeasureUnitsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfUnitAPartUsesThrowsInvalidDelete()
        Dim saved As aMeasureUnitsDataSet = Save("Metre")
        ' The aParts row refers to the unit, so the delete fails with
        ' aPartsInvalidDeleteException.
        TestDatabase.Execute("INSERT INTO [aParts] ([MeasureUnitID]) VALUES (" & saved.aMeasureUnits(0).MeasureUnitID & ")")

        saved.aMeasureUnits(0).Delete()
        Assert.Throws(Of aMeasureUnitsDataAdapter.aPartsInvalidDeleteException)(Sub() Call New aMeasureUnitsDataAdapter().Update(saved))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        ' The description must start with the text.
        Save("Metre", "Millimetre", "Kilogram", "Mega litre", "Square metre")
        Dim adapter As New avwMeasureUnitsDataAdapter()
        adapter.Order.Add(New avwMeasureUnitsDataAdapter.OrderAttribute(avwMeasureUnitsDataAdapter.Attribute.MeasureUnitDescription, False))

        Dim found As New avwMeasureUnitsDataSet()
        ' "M" must begin the description. "Kilogram" fails, and so does "Square metre", which
        ' contains "metre" but not at the start. In descending order "Millimetre" precedes "Metre"
        ' ('i' after 'e'), and "Metre" precedes "Mega litre" ('t' after 'g').
        adapter.Fill(found, "M")
        Assert.Equal({"Millimetre", "Metre", "Mega litre"}, TestDatabase.Column(found.aMeasureUnits, "MeasureUnitDescription"))
        Dim page As New avwMeasureUnitsDataSet()
        adapter.FillPage(page, "M", 1, 5)
        ' Skipping "Millimetre" leaves "Metre" and "Mega litre".
        Assert.Equal({"Metre", "Mega litre"}, TestDatabase.Column(page.aMeasureUnits, "MeasureUnitDescription"))
        Assert.Equal(3, adapter.GetRecordCount("M"))

        ' The forms without arguments repeat the search above.
        Dim untyped As New DataSet()
        adapter.Fill(untyped)
        Assert.Equal(3, untyped.Tables("aMeasureUnits").Rows.Count)
        Dim untypedPage As New DataSet()
        adapter.FillPage(untypedPage, 0, 1)
        Assert.Equal({"Millimetre"}, TestDatabase.Column(untypedPage.Tables("aMeasureUnits"), "MeasureUnitDescription"))
        Dim everything As New avwMeasureUnitsDataSet()
        adapter.Fill(everything, "")
        Assert.Equal(5, everything.aMeasureUnits.Count)

        Dim reader As New avwMeasureUnitsDataReader()
        ' The order "Metre", "Millimetre", "Mega litre" is neither ascending nor descending by
        ' description but the order the rows were saved. This shows the reader follows save order.
        Assert.Equal({"Metre", "Millimetre", "Mega litre"}, TestDatabase.ReadColumn(reader.Open("M"), "MeasureUnitDescription"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Runs the same checks for locations, with rows added by the generated AddaLocationsRow.
''' </summary>
Public Class LocationsTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    Private Shared Function Save(ParamArray descriptions As String()) As aLocationsDataSet
        Dim data As New aLocationsDataSet()
        For Each description As String In descriptions
            data.aLocations.AddaLocationsRow(description)
        Next
        Call New aLocationsDataAdapter().Update(data)
        Return data
    End Function

    ' aLocations has no reader component, so its test ends with the adapter.
    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aLocationsDataSet = Save("Rack A", "Rack B", "Yard")
        Dim id As Long = saved.aLocations(1).LocationID
        Dim adapter As New aLocationsDataAdapter()

        Dim all As New aLocationsDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aLocations.Count)
        Dim one As New aLocationsDataSet()
        Assert.True(adapter.FillByLocationID(one, id))
        Assert.Equal("Rack B", CStr(one.aLocations(0)("LocationDescription")))
        Dim page As New aLocationsDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({id}, Keys(page.aLocations))
        Assert.Equal(3, adapter.GetRecordCount())

        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New DataSet()
        adapter.Fill(byParameter)
        Assert.Equal({id}, Keys(byParameter.Tables("aLocations")))

        all.aLocations(0)("LocationDescription") = "Rack C"
        all.aLocations(2).Delete()
        Call New aLocationsDataAdapter().Update(all)
        ' A fresh adapter fill reads the stored state back after the update.
        Dim after As New aLocationsDataSet()
        Call New aLocationsDataAdapter().Fill(after)
        Assert.Equal({"Rack C", "Rack B"}, TestDatabase.Column(after.aLocations, "LocationDescription"))
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aLocationsDataAdapter.aLocationsNotFoundException)(Sub() Call New aLocationsDataAdapter().Fill(New aLocationsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Rack A")
        Dim mine As New aLocationsDataSet(), theirs As New aLocationsDataSet()
        Call New aLocationsDataAdapter().Fill(mine)
        Call New aLocationsDataAdapter().Fill(theirs)
        theirs.aLocations(0)("LocationDescription") = "Rack A1"
        Call New aLocationsDataAdapter().Update(theirs)

        mine.aLocations(0)("LocationDescription") = "Rack A2"
        Assert.Throws(Of aLocationsDataAdapter.aLocationsDataChangedException)(Sub() Call New aLocationsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfLocationInventoryUsesThrowsInvalidDelete()
        Dim saved As aLocationsDataSet = Save("Yard")
        ' The aInventory row refers to the location, which blocks its delete with an exception
        ' named after aInventory.
        TestDatabase.Execute("INSERT INTO [aInventory] ([LocationID]) VALUES (" & saved.aLocations(0).LocationID & ")")

        saved.aLocations(0).Delete()
        Assert.Throws(Of aLocationsDataAdapter.aInventoryInvalidDeleteException)(Sub() Call New aLocationsDataAdapter().Update(saved))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        ' The description must start with the text.
        Save("Rack A", "Yard", "Rack B", "Rack C", "Back rack")
        Dim adapter As New avwLocationsDataAdapter()
        adapter.Order.Add(New avwLocationsDataAdapter.OrderAttribute(avwLocationsDataAdapter.Attribute.LocationDescription, False))

        Dim found As New avwLocationsDataSet()
        ' "Back rack" contains "rack" but not at the start, and "Yard" does not match. The three
        ' racks remain, listed descending as C, B, A.
        adapter.Fill(found, "Rack")
        Assert.Equal({"Rack C", "Rack B", "Rack A"}, TestDatabase.Column(found.aLocations, "LocationDescription"))
        Dim page As New avwLocationsDataSet()
        ' Skipping "Rack C" leaves "Rack B" and "Rack A".
        adapter.FillPage(page, "Rack", 1, 5)
        Assert.Equal({"Rack B", "Rack A"}, TestDatabase.Column(page.aLocations, "LocationDescription"))
        Assert.Equal(3, adapter.GetRecordCount("Rack"))

        ' The forms without arguments repeat the search above.
        Dim untyped As New DataSet()
        adapter.Fill(untyped)
        Assert.Equal(3, untyped.Tables("aLocations").Rows.Count)
        Dim untypedPage As New DataSet()
        adapter.FillPage(untypedPage, 0, 1)
        ' The remembered search with descending order puts "Rack C" first on the page.
        Assert.Equal({"Rack C"}, TestDatabase.Column(untypedPage.Tables("aLocations"), "LocationDescription"))
        Dim everything As New avwLocationsDataSet()
        adapter.Fill(everything, "")
        Assert.Equal(5, everything.aLocations.Count)

        Dim reader As New avwLocationsDataReader()
        ' Rows saved as Rack A, Yard, Rack B, Rack C come back from the reader as A, B, C in that
        ' same save order.
        Assert.Equal({"Rack A", "Rack B", "Rack C"}, TestDatabase.ReadColumn(reader.Open("Rack"), "LocationDescription"))
        reader.Close()
    End Sub

End Class
