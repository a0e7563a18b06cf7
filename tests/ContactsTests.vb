Imports RalroLix

' Departments, contacts, users and companies: tables no adapter here writes.
Friend NotInheritable Class ContactsSeed

    Friend Shared Sub People()
        ' Contacts 1 and 2 (Ann, Bob) are in company 1 and contact 3 (Cy) is in company 2. Users 1
        ' and 2 exist and user 99 does not, and the tests below count on these splits.
        TestDatabase.Execute("INSERT INTO [xDepartment] ([DepartmentID], [DepartmentName]) VALUES (1, 'Welding'), (2, 'Office');" &
                             "INSERT INTO [xContacts] ([ContactID], [ContactFirstName], [ContactLastName], [ContactEmail], [ContactPosition], [DepartmentID], [CompanyID]) VALUES " &
                             "(1, 'Ann', 'Lee', 'ann@acme.test', 'Welder', 1, 1), (2, 'Bob', 'Marsh', 'bob@acme.test', 'Clerk', 2, 1), (3, 'Cy', 'Ng', 'cy@bolt.test', 'Fitter', 1, 2);" &
                             "INSERT INTO [xUsers] ([UserID]) VALUES (1), (2);")
    End Sub

    ' Saves one link per (contact, user) through aContactUserLnkDataAdapter.
    Friend Shared Function Links(ParamArray pairs As (ContactID As Long, UserID As Long)()) As aContactUserLnkDataSet
        Dim data As New aContactUserLnkDataSet()
        For Each pair In pairs
            Dim row As aContactUserLnkDataSet.aContactUserLnkRow = data.aContactUserLnk.NewaContactUserLnkRow()
            row.ContactID = pair.ContactID
            row.UserID = pair.UserID
            data.aContactUserLnk.AddaContactUserLnkRow(row)
        Next
        ' A single Update saves every pair. Callers read each row's generated ContactUserID back
        ' from the returned set, so Update has to write the new keys into the rows.
        Call New aContactUserLnkDataAdapter().Update(data)
        Return data
    End Function

End Class

Public Class ContactUserLnkTableTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts by calling
    ''' TestDatabase.Create and seeding the same people.
    ''' </summary>
    Public Sub New()
        TestDatabase.Create()
        ContactsSeed.People()
    End Sub

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        ' Links are saved in the order given, so row 1 of the set is contact 2 with user 1, and id
        ' is that link's key.
        Dim saved As aContactUserLnkDataSet = ContactsSeed.Links((1L, 1L), (2L, 1L), (1L, 2L))
        Dim id As Long = saved.aContactUserLnk(1).ContactUserID
        Dim adapter As New aContactUserLnkDataAdapter()

        Dim all As New aContactUserLnkDataSet()
        adapter.Fill(all)
        ' The Fill without a key loads all three links, in the order they were saved.
        Assert.Equal({"1", "2", "1"}, TestDatabase.Column(all.aContactUserLnk, "ContactID"))
        Dim one As New aContactUserLnkDataSet(), byUser As New aContactUserLnkDataSet(), byContact As New aContactUserLnkDataSet()
        adapter.Fill(one, id)
        Assert.Equal({"2"}, TestDatabase.Column(one.aContactUserLnk, "ContactID"))
        adapter.FillByUserID(byUser, 1L)
        adapter.FillByContactID(byContact, 1L)
        ' User 1 is linked to contacts 1 and 2, and contact 1 is linked to users 1 and 2.
        Assert.Equal({"1", "2"}, TestDatabase.Column(byUser.aContactUserLnk, "ContactID"))
        Assert.Equal({"1", "2"}, TestDatabase.Column(byContact.aContactUserLnk, "UserID"))
        Dim page As New aContactUserLnkDataSet(), userPage As New aContactUserLnkDataSet(), contactPage As New aContactUserLnkDataSet()
        ' The two numbers are a start and a count. Start 2 with count 5 skips the first two links
        ' and finds only (1, 2), which is user 2.
        adapter.FillPage(page, 2, 5)
        ' User 1's links are contacts 1 and 2, and start 1 with count 1 keeps contact 2. Contact
        ' 1's links are users 1 and 2, and start 0 with count 1 keeps user 1.
        adapter.FillPageByUserID(userPage, 1L, 1, 1)
        adapter.FillPageByContactID(contactPage, 1L, 0, 1)
        Assert.Equal({"2"}, TestDatabase.Column(page.aContactUserLnk, "UserID"))
        Assert.Equal({"2"}, TestDatabase.Column(userPage.aContactUserLnk, "ContactID"))
        Assert.Equal({"1"}, TestDatabase.Column(contactPage.aContactUserLnk, "UserID"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByUserID(1L))
        Assert.Equal(1, adapter.GetRecordCountByContactID(2L))
        ' Once the first fill parameter holds id, the parameterless Fill loads only that link
        ' instead of all three.
        adapter.GetFillParameters()(0).Value = id
        Dim byParameter As New aContactUserLnkDataSet()
        adapter.Fill(byParameter)
        Assert.Equal({"2"}, TestDatabase.Column(byParameter.aContactUserLnk, "ContactID"))

        ' Contact 1 becomes 3 in the first link and the third link (1, 2) is deleted. After the
        ' Update the database holds (3, 1) and (2, 1).
        all.aContactUserLnk(0).ContactID = 3L
        all.aContactUserLnk(2).Delete()
        Call New aContactUserLnkDataAdapter().Update(all)
        Dim reader As New aContactUserLnkDataReader()
        Assert.Equal({"3", "2"}, TestDatabase.ReadColumn(reader.Open(), "ContactID"))
        reader.Close()
        reader = New aContactUserLnkDataReader()
        Assert.Equal({"2"}, TestDatabase.ReadColumn(reader.OpenByContactUserID(id), "ContactID"))
        reader.Close()
        reader = New aContactUserLnkDataReader()
        Assert.Equal({"3", "2"}, TestDatabase.ReadColumn(reader.OpenByUserID(1L), "ContactID"))
        reader.Close()
        reader = New aContactUserLnkDataReader()
        Assert.Equal({"1"}, TestDatabase.ReadColumn(reader.OpenByContactID(3L), "UserID"))
        reader.Close()
        reader = New aContactUserLnkDataReader()
        ' Each delete reports one removed row: first (3, 1) by contact, then (2, 1) by user, which
        ' leaves the table empty.
        Assert.Equal(1, reader.DeleteByContactID(3L))
        reader.Close()
        reader = New aContactUserLnkDataReader()
        Assert.Equal(1, reader.DeleteByUserID(1L))
        reader.Close()
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownLinkThrowsNotFound()
        ' This test saves no links, so key 99 finds no row.
        Assert.Throws(Of aContactUserLnkDataAdapter.aContactUserLnkNotFoundException)(Sub() Call New aContactUserLnkDataAdapter().Fill(New aContactUserLnkDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SavingLinkOfUnknownUserThrowsForeignKeyNotFound()
        Assert.Throws(Of aContactUserLnkDataAdapter.xUsersForeignKeyNotFoundException)(Sub() ContactsSeed.Links((1L, 99L)))
    End Sub

    <Fact>
    Public Sub UpdateOfLinkChangedSinceReadThrowsDataChanged()
        ' Both sets read the same single link before either one saves.
        ContactsSeed.Links((1L, 1L))
        Dim mine As New aContactUserLnkDataSet(), theirs As New aContactUserLnkDataSet()
        Call New aContactUserLnkDataAdapter().Fill(mine)
        Call New aContactUserLnkDataAdapter().Fill(theirs)
        theirs.aContactUserLnk(0).UserID = 2L
        ' theirs moves the link to user 2 and saves first.
        Call New aContactUserLnkDataAdapter().Update(theirs)

        mine.aContactUserLnk(0).ContactID = 2L
        ' mine still holds user 1 as its original value, so its update no longer matches the
        ' stored row and must throw DataChanged instead of overwriting theirs.
        Assert.Throws(Of aContactUserLnkDataAdapter.aContactUserLnkDataChangedException)(Sub() Call New aContactUserLnkDataAdapter().Update(mine))
    End Sub

End Class

Public Class ContactQueryTests

    Public Sub New()
        TestDatabase.Create()
        ContactsSeed.People()
    End Sub

    <Fact>
    Public Sub ContactUserQueryFillsPagesCountsAndFiltersOneUser()
        ' User 1 gets contacts 1 and 2 (Lee, Marsh), and user 2 gets contact 3.
        ContactsSeed.Links((1L, 1L), (2L, 1L), (3L, 2L))
        Dim adapter As New avwContactUserDataAdapter()
        ' False orders by last name descending, so user 1's rows come as Marsh, then Lee.
        adapter.Order.Add(New avwContactUserDataAdapter.OrderAttribute(avwContactUserDataAdapter.Attribute.ContactLastName, False))

        Dim mine As New avwContactUserDataSet()
        adapter.Fill(mine, 1L)
        Assert.Equal({"Marsh", "Lee"}, TestDatabase.Column(mine.aContactUserLnk, "ContactLastName"))
        Assert.Equal({"Clerk", "Welder"}, TestDatabase.Column(mine.aContactUserLnk, "ContactPosition"))
        Dim page As New avwContactUserDataSet(), again As New avwContactUserDataSet()
        ' With that order, start 1 and count 1 skip Marsh and keep Lee.
        adapter.FillPage(page, 1L, 1, 1)
        Assert.Equal({"Lee"}, TestDatabase.Column(page.aContactUserLnk, "ContactLastName"))
        ' Two rows, not three: the Fill without a user key is expected to run for user 1, the key
        ' of the earlier calls.
        adapter.Fill(again)
        Assert.Equal(2, again.aContactUserLnk.Count)
        Assert.Equal(2, adapter.GetRecordCount(1L))
        ' The filter names the contacts table by its alias T2 and narrows user 1's two rows to
        ' Ann's.
        adapter.Filter = "T2.[ContactFirstName] = 'Ann'"
        Dim ann As New avwContactUserDataSet()
        adapter.Fill(ann, 1L)
        Assert.Equal({"ann@acme.test"}, TestDatabase.Column(ann.aContactUserLnk, "ContactEmail"))

        Dim reader As New avwContactUserDataReader()
        ' The reader keeps its own order list, so it needs the same descending order to match the
        ' adapter's result.
        reader.Order.Add(New avwContactUserDataReader.OrderAttribute(avwContactUserDataReader.Attribute.ContactLastName, False))
        Assert.Equal(TestDatabase.Column(mine.aContactUserLnk, "ContactLastName"), TestDatabase.ReadColumn(reader.Open(1L), "ContactLastName"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub ContactsQueryFillsByCompanyPagesCountsAndOrders()
        Dim adapter As New vwcContactsDataAdapter()

        Dim acme As New vwcContactsDataSet(), all As New vwcContactsDataSet()
        ' Company 1 gives Ann and Bob. Key 0 is expected to give all three contacts, with no
        ' company filter.
        adapter.Fill(acme, 1L)
        adapter.Fill(all, 0L)
        Assert.Equal({"Ann", "Bob"}, TestDatabase.Column(acme.xContacts, "ContactFirstName"))
        Assert.Equal({"Welding", "Office"}, TestDatabase.Column(acme.xContacts, "DepartmentName"))
        Assert.Equal(3, all.xContacts.Count)
        Dim page As New vwcContactsDataSet(), again As New vwcContactsDataSet()
        ' Start 2 and count 5 over the three contacts leave only Cy.
        adapter.FillPage(page, 0L, 2, 5)
        Assert.Equal({"Cy"}, TestDatabase.Column(page.xContacts, "ContactFirstName"))
        ' Three rows: the parameterless Fill is expected to reuse company 0 from the calls before
        ' it.
        adapter.Fill(again)
        Assert.Equal(3, again.xContacts.Count)
        Assert.Equal(2, adapter.GetRecordCount(1L))
        Assert.Equal(3, adapter.GetRecordCount(0L))
        ' Without a descending flag the order is ascending, so Office (Bob) comes before Welding
        ' (Ann).
        adapter.Order.Add(New vwcContactsDataAdapter.OrderAttribute(vwcContactsDataAdapter.Attribute.DepartmentName))
        Dim ordered As New vwcContactsDataSet()
        adapter.Fill(ordered, 1L)
        Assert.Equal({"Bob", "Ann"}, TestDatabase.Column(ordered.xContacts, "ContactFirstName"))

        Dim reader As New vwcContactsDataReader()
        ' The reader has no order added, so its rows must come in the same order as the adapter's
        ' first unordered fill.
        Assert.Equal(TestDatabase.Column(acme.xContacts, "ContactFirstName"), TestDatabase.ReadColumn(reader.Open(1L), "ContactFirstName"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub CompaniesReaderOpensByKeyAndTypeAndDeletesByType()
        ' The seed has no companies, so this test adds its own: Acme of type 1, and Bolt and Crane
        ' of type 2.
        TestDatabase.Execute("INSERT INTO [xCompanies] ([CompanyID], [CompanyName], [CompanyTypeID]) VALUES (1, 'Acme', 1), (2, 'Bolt', 2), (3, 'Crane', 2)")
        Dim reader As New xCompaniesDataReader()
        Assert.Equal({"Acme", "Bolt", "Crane"}, TestDatabase.ReadColumn(reader.Open(), "CompanyName"))
        reader.Close()
        reader = New xCompaniesDataReader()
        Assert.Equal({"Bolt"}, TestDatabase.ReadColumn(reader.OpenByCompanyID(2L), "CompanyName"))
        reader.Close()
        reader = New xCompaniesDataReader()
        Assert.Equal({"Bolt", "Crane"}, TestDatabase.ReadColumn(reader.OpenByCompanyTypeID(2L), "CompanyName"))
        reader.Close()
        reader = New xCompaniesDataReader()
        ' Deleting type 2 removes Bolt and Crane and reports 2, leaving Acme.
        Assert.Equal(2, reader.DeleteByCompanyTypeID(2L))
        reader.Close()
        reader = New xCompaniesDataReader()
        Assert.Equal({"Acme"}, TestDatabase.ReadColumn(reader.Open(), "CompanyName"))
        reader.Close()
    End Sub

End Class
