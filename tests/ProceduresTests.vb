Imports RalroLix

''' <summary>
''' Each fact builds its own instance, so this constructor runs once per test. The exact counts
''' asserted below, such as three rows after three saves, hold only if the tables start with no rows
''' of their own.
''' </summary>
Public Class PassesTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Adds one row per description to a single dataset and writes them all with one Update. It
    ''' returns that same dataset so callers can read the generated PassID values from it, as the
    ''' first test does with the second row.
    ''' </summary>
    Private Shared Function Save(ParamArray descriptions As String()) As aPassesDataSet
        Dim data As New aPassesDataSet()
        For Each description As String In descriptions
            data.aPasses.AddaPassesRow(description)
        Next
        ' Call is needed because a Visual Basic statement cannot begin with New. The adapter is
        ' created, used for this one Update and then dropped.
        Call New aPassesDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aPassesDataSet = Save("Root", "Hot", "Cap")
        ' Keeps the key of the second saved row, "Hot", which the keyed fill, the parameter fill
        ' and later checks look up.
        Dim id As Long = saved.aPasses(1).PassID
        Dim adapter As New aPassesDataAdapter()

        Dim all As New aPassesDataSet()
        adapter.Fill(all)
        ' A Fill with no key and no parameter set returns every row in the order they were saved.
        Assert.Equal({"Root", "Hot", "Cap"}, TestDatabase.Column(all.aPasses, "PassDescription"))
        Dim one As New aPassesDataSet()
        ' FillByPassID reports success with a Boolean. The Fill overload that takes a key throws
        ' instead when nothing matches, as FillByUnknownKeyThrowsNotFound shows.
        Assert.True(adapter.FillByPassID(one, id))
        Assert.Equal("Hot", one.aPasses(0).PassDescription)
        Dim page As New aPassesDataSet()
        ' The arguments are a zero-based start row and a row count. Skipping 1 of Root, Hot, Cap
        ' and taking 1 leaves only Hot.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Hot"}, TestDatabase.Column(page.aPasses, "PassDescription"))
        ' The count covers the whole table and ignores any paging done before it.
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        ' Putting the key into the first fill parameter turns the plain Fill below into a keyed
        ' fill. Without it the same call returned all three rows above.
        parameters(0).Value = id
        Dim byParameter As New aPassesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aPasses(0).PassID)

        all.aPasses(0).PassDescription = "Fill"
        all.aPasses(2).Delete()
        ' A fresh adapter is used here and for the re-read, because this adapter still holds id in
        ' its first fill parameter and its Fill would return only that row. One Update both writes
        ' the changed description and removes the deleted row: Root becomes Fill and Cap goes
        ' away.
        Call New aPassesDataAdapter().Update(all)
        Dim after As New aPassesDataSet()
        Call New aPassesDataAdapter().Fill(after)
        Assert.Equal({"Fill", "Hot"}, TestDatabase.Column(after.aPasses, "PassDescription"))
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        ' The key 99 is never produced by these saves because the table starts empty. The keyed
        ' Fill overload signals the miss with the nested not-found exception rather than leaving
        ' the dataset empty.
        Assert.Throws(Of aPassesDataAdapter.aPassesNotFoundException)(Sub() Call New aPassesDataAdapter().Fill(New aPassesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Root")
        ' Both datasets read the same version of the single row, which sets up a lost-update
        ' conflict.
        Dim mine As New aPassesDataSet(), theirs As New aPassesDataSet()
        Call New aPassesDataAdapter().Fill(mine)
        Call New aPassesDataAdapter().Fill(theirs)
        theirs.aPasses(0).PassDescription = "Hot"
        ' The first writer wins. After this, the stored row no longer matches what mine read.
        Call New aPassesDataAdapter().Update(theirs)

        mine.aPasses(0).PassDescription = "Cap"
        ' Updating from the stale copy must throw the data-changed exception rather than overwrite
        ' the other writer's change.
        Assert.Throws(Of aPassesDataAdapter.aPassesDataChangedException)(Sub() Call New aPassesDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save("Root run", "Hot pass", "Root second", "Cap", "Root third")
        Dim adapter As New avwPassesDataAdapter()
        ' Passing False to OrderAttribute makes the view adapter sort by description in descending
        ' order. The reader below has its own Order list and does not share this one.
        adapter.Order.Add(New avwPassesDataAdapter.OrderAttribute(avwPassesDataAdapter.Attribute.PassDescription, False))

        Dim found As New avwPassesDataSet()
        ' The lowercase filter matches the three descriptions that begin with Root, so matching
        ' ignores case. Descending order gives third, second, run.
        adapter.Fill(found, "root")
        Assert.Equal({"Root third", "Root second", "Root run"}, TestDatabase.Column(found.aPasses, "PassDescription"))
        Dim page As New avwPassesDataSet()
        ' The filter is applied before paging. Skipping 1 of the 3 matches and taking up to 5
        ' leaves the last two.
        adapter.FillPage(page, "root", 1, 5)
        Assert.Equal({"Root second", "Root run"}, TestDatabase.Column(page.aPasses, "PassDescription"))
        ' The count applies the filter but ignores paging, so it returns 3 and not 2.
        Assert.Equal(3, adapter.GetRecordCount("root"))
        Dim again As New avwPassesDataSet()
        ' A Fill with no filter argument still returns only 3 of the 5 rows, the last filter given
        ' to this adapter having been "root".
        adapter.Fill(again)
        Assert.Equal(3, again.aPasses.Count)
        Dim everything As New avwPassesDataSet()
        ' An empty filter string matches every row, all 5.
        adapter.Fill(everything, "")
        Assert.Equal(5, everything.aPasses.Count)

        Dim reader As New avwPassesDataReader()
        ' The reader is opened with the same filter and an empty Order list. It is closed before
        ' the method ends.
        Assert.Equal({"Root run", "Root second", "Root third"}, TestDatabase.ReadColumn(reader.Open("root"), "PassDescription"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Covers the same adapter, concurrency and view paths as PassesTests for procedures. It adds the
''' case where a delete is blocked because an employee holding still references the procedure.
''' </summary>
Public Class ProceduresTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Friend Shared so that the employee-procedure tests can create parent procedures through it.
    ''' Each row gets a description and is marked active, and all rows are written in one Update.
    ''' </summary>
    Friend Shared Function Save(ParamArray descriptions As String()) As aProceduresDataSet
        Dim data As New aProceduresDataSet()
        For Each description As String In descriptions
            Dim row As aProceduresDataSet.aProceduresRow = data.aProcedures.NewaProceduresRow()
            ' Values are set by column name here, while keys elsewhere are read through typed
            ' properties such as ProcedureID.
            row("ProcedureDescription") = description
            row("ProcedureIsActive") = True
            data.aProcedures.AddaProceduresRow(row)
        Next
        Call New aProceduresDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aProceduresDataSet = Save("WPS-01", "WPS-02", "WPS-03")
        Dim id As Long = saved.aProcedures(1).ProcedureID
        Dim adapter As New aProceduresDataAdapter()

        Dim all As New aProceduresDataSet()
        adapter.Fill(all)
        Assert.Equal({"WPS-01", "WPS-02", "WPS-03"}, TestDatabase.Column(all.aProcedures, "ProcedureDescription"))
        Dim one As New aProceduresDataSet()
        Assert.True(adapter.FillByProcedureID(one, id))
        ' The description is read by column name and converted with CStr, not through a typed
        ' property.
        Assert.Equal("WPS-02", CStr(one.aProcedures(0)("ProcedureDescription")))
        Dim page As New aProceduresDataSet()
        ' Zero-based start 1, count 1: the second of WPS-01, WPS-02, WPS-03.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"WPS-02"}, TestDatabase.Column(page.aProcedures, "ProcedureDescription"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aProceduresDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aProcedures(0).ProcedureID)

        all.aProcedures(0)("ProcedureDescription") = "WPS-01A"
        ' Clearing the active flag is checked below through the reader, which renders False as
        ' "0".
        all.aProcedures(0)("ProcedureIsActive") = False
        all.aProcedures(2).Delete()
        Call New aProceduresDataAdapter().Update(all)
        ' The changes are read back through a separate data reader rather than an adapter. Each
        ' reader is closed before a new one is created for the next query.
        Dim reader As New aProceduresDataReader()
        Assert.Equal({"WPS-01A", "WPS-02"}, TestDatabase.ReadColumn(reader.Open(), "ProcedureDescription"))
        reader.Close()
        reader = New aProceduresDataReader()
        ' The reader exposes the boolean column as text, so the inactive flag written above is
        ' expected to come back as "0".
        Assert.Equal({"0"}, TestDatabase.ReadColumn(reader.OpenByProcedureID(all.aProcedures(0).ProcedureID), "ProcedureIsActive"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aProceduresDataAdapter.aProceduresNotFoundException)(Sub() Call New aProceduresDataAdapter().Fill(New aProceduresDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("WPS-01")
        Dim mine As New aProceduresDataSet(), theirs As New aProceduresDataSet()
        Call New aProceduresDataAdapter().Fill(mine)
        Call New aProceduresDataAdapter().Fill(theirs)
        ' Here the other writer changes a different column, the active flag, than the one mine
        ' edits below. The conflict is still raised, so the check covers the whole row and not
        ' only the edited column.
        theirs.aProcedures(0)("ProcedureIsActive") = False
        Call New aProceduresDataAdapter().Update(theirs)

        mine.aProcedures(0)("ProcedureDescription") = "WPS-09"
        Assert.Throws(Of aProceduresDataAdapter.aProceduresDataChangedException)(Sub() Call New aProceduresDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfProcedureHeldByEmployeeThrowsInvalidDelete()
        Dim procedures As aProceduresDataSet = Save("WPS-01")
        ' Creates a contact in company 1 and one holding of this procedure. That holding is what
        ' blocks the delete below.
        EmployeeProceduresTests.Save(EmployeeProceduresTests.AddContact("Ann", "Lee", 1), procedures.aProcedures(0).ProcedureID, #2030-01-31#)

        procedures.aProcedures(0).Delete()
        ' The adapter refuses to delete a procedure that a holding still references and raises the
        ' exception named after the child table.
        Assert.Throws(Of aProceduresDataAdapter.aEmployeeProceduresInvalidDeleteException)(Sub() Call New aProceduresDataAdapter().Update(procedures))
        ' One row is still counted, so the rejected delete left the stored procedure in place.
        Assert.Equal(1, New aProceduresDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save("WPS pipe", "PQR plate", "WPS plate", "WPS tube")
        Dim adapter As New avwProceduresDataAdapter()
        adapter.Order.Add(New avwProceduresDataAdapter.OrderAttribute(avwProceduresDataAdapter.Attribute.ProcedureDescription, False))

        Dim found As New avwProceduresDataSet()
        ' The filter "wps" matches 3 of the 4 descriptions. Descending order puts tube before
        ' plate before pipe.
        adapter.Fill(found, "wps")
        Assert.Equal({"WPS tube", "WPS plate", "WPS pipe"}, TestDatabase.Column(found.aProcedures, "ProcedureDescription"))
        Dim page As New avwProceduresDataSet()
        ' Skips the first of the three filtered, descending rows: plate then pipe.
        adapter.FillPage(page, "wps", 1, 5)
        Assert.Equal({"WPS plate", "WPS pipe"}, TestDatabase.Column(page.aProcedures, "ProcedureDescription"))
        Assert.Equal(3, adapter.GetRecordCount("wps"))
        Dim again As New avwProceduresDataSet()
        ' As with passes, a Fill with no filter returns the 3 rows that match the last filter
        ' given, not all 4.
        adapter.Fill(again)
        Assert.Equal(3, again.aProcedures.Count)
        Dim everything As New avwProceduresDataSet()
        adapter.Fill(everything, "")
        Assert.Equal(4, everything.aProcedures.Count)

        Dim reader As New avwProceduresDataReader()
        Assert.Equal({"WPS pipe", "WPS plate", "WPS tube"}, TestDatabase.ReadColumn(reader.Open("wps"), "ProcedureDescription"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Covers holdings that link a contact to a procedure with an expiry date. It tests keyed,
''' per-contact and per-procedure fills and pages, cascading deletes through the reader, and the
''' joined query views.
''' </summary>
Public Class EmployeeProceduresTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Inserts a contact directly with SQL and reads last_insert_rowid in the same command. The
    ''' result of Execute becomes the new contact's key, which holdings need as their ContactID.
    ''' </summary>
    Friend Shared Function AddContact(firstName As String, lastName As String, companyID As Long) As Long
        Return CLng(TestDatabase.Execute("INSERT INTO [xContacts] ([ContactFirstName], [ContactLastName], [CompanyID]) VALUES ('" & firstName & "', '" & lastName & "', " & companyID & "); SELECT last_insert_rowid()"))
    End Function

    ''' <summary>
    ''' Saves one holding per expiry date, all for the same contact and procedure and all marked not
    ''' expired. The contact and procedure must already exist, or the foreign-key exception tested
    ''' below is raised.
    ''' </summary>
    Friend Shared Function Save(contactID As Long, procedureID As Long, ParamArray expireDates As Date()) As aEmployeeProceduresDataSet
        Dim data As New aEmployeeProceduresDataSet()
        For Each expireDate As Date In expireDates
            Dim row As aEmployeeProceduresDataSet.aEmployeeProceduresRow = data.aEmployeeProcedures.NewaEmployeeProceduresRow()
            row("EmployeeProcedureExpireDate") = expireDate
            row("EmployeeProcedureIsExpired") = False
            row.ContactID = contactID
            row.ProcedureID = procedureID
            data.aEmployeeProcedures.AddaEmployeeProceduresRow(row)
        Next
        Call New aEmployeeProceduresDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Compares holdings by their key column as strings. Paging results can then be checked against
    ''' Skip and Take over a full fill.
    ''' </summary>
    Private Shared Function Ids(table As DataTable) As List(Of String)
        Return TestDatabase.Column(table, "EmployeeProcedureID")
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim procedures As aProceduresDataSet = ProceduresTests.Save("WPS-01", "WPS-02")
        Dim wps1 As Long = procedures.aProcedures(0).ProcedureID, wps2 As Long = procedures.aProcedures(1).ProcedureID
        Dim ann As Long = AddContact("Ann", "Lee", 1), bob As Long = AddContact("Bob", "Ray", 1)
        ' Four holdings result from these three calls. The first contact has two on WPS-01, and
        ' the second contact has one on WPS-01 and one on WPS-02.
        Dim annRows As aEmployeeProceduresDataSet = Save(ann, wps1, #2030-01-31#, #2031-02-28#)
        Dim bobRows As aEmployeeProceduresDataSet = Save(bob, wps1, #2032-03-31#)
        Save(bob, wps2, #2033-04-30#)
        ' id is the first contact's second holding, the one with the later of its two expiry
        ' dates.
        Dim id As Long = annRows.aEmployeeProcedures(1).EmployeeProcedureID
        Dim adapter As New aEmployeeProceduresDataAdapter()

        Dim all As New aEmployeeProceduresDataSet()
        adapter.Fill(all)
        Assert.Equal(4, all.aEmployeeProcedures.Count)
        Dim one As New aEmployeeProceduresDataSet()
        Assert.True(adapter.FillByEmployeeProcedureID(one, id))
        Assert.Equal(#2031-02-28#, CDate(one.aEmployeeProcedures(0)("EmployeeProcedureExpireDate")))
        Dim byContact As New aEmployeeProceduresDataSet()
        ' The second contact holds one WPS-01 row and one WPS-02 row, hence 2.
        adapter.FillByContactID(byContact, bob)
        Assert.Equal(2, byContact.aEmployeeProcedures.Count)
        Dim byProcedure As New aEmployeeProceduresDataSet()
        ' WPS-01 is held twice by the first contact and once by the second, hence 3.
        adapter.FillByProcedureID(byProcedure, wps1)
        Assert.Equal(3, byProcedure.aEmployeeProcedures.Count)
        Dim page As New aEmployeeProceduresDataSet()
        ' Start 1, count 2 over the full table must equal rows 2 and 3 of the plain fill, which
        ' pins down the start-and-count meaning.
        adapter.FillPage(page, 1, 2)
        Assert.Equal(Ids(all.aEmployeeProcedures).Skip(1).Take(2), Ids(page.aEmployeeProcedures))
        Dim contactPage As New aEmployeeProceduresDataSet()
        ' Skipping the first of the first contact's two holdings leaves only id.
        adapter.FillPageByContactID(contactPage, ann, 1, 5)
        Assert.Equal({id.ToString()}, Ids(contactPage.aEmployeeProcedures))
        Dim procedurePage As New aEmployeeProceduresDataSet()
        ' Start 0, count 1 among the three WPS-01 holdings returns the first one saved, the first
        ' contact's earlier holding.
        adapter.FillPageByProcedureID(procedurePage, wps1, 0, 1)
        Assert.Equal({annRows.aEmployeeProcedures(0).EmployeeProcedureID.ToString()}, Ids(procedurePage.aEmployeeProcedures))
        Assert.Equal(4, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByContactID(ann))
        Assert.Equal(1, adapter.GetRecordCountByProcedureID(wps2))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aEmployeeProceduresDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aEmployeeProcedures(0).EmployeeProcedureID)

        all.aEmployeeProcedures(0)("EmployeeProcedureIsExpired") = True
        ' Marks the first holding expired and moves it to WPS-02. It no longer counts for WPS-01
        ' in the reads below.
        all.aEmployeeProcedures(0).ProcedureID = wps2
        ' Deletes the second contact's WPS-02 holding. After the update, three holdings remain.
        all.aEmployeeProcedures(3).Delete()
        Call New aEmployeeProceduresDataAdapter().Update(all)
        Dim reader As New aEmployeeProceduresDataReader()
        ' The reader's keys must match the keys left in all after the update, in the same order.
        Assert.Equal(Ids(all.aEmployeeProcedures), TestDatabase.ReadColumn(reader.Open(), "EmployeeProcedureID"))
        reader.Close()
        reader = New aEmployeeProceduresDataReader()
        ' True is rendered by the reader as "1", the counterpart of the "0" seen for procedures.
        Assert.Equal({"1"}, TestDatabase.ReadColumn(reader.OpenByEmployeeProcedureID(all.aEmployeeProcedures(0).EmployeeProcedureID), "EmployeeProcedureIsExpired"))
        reader.Close()
        reader = New aEmployeeProceduresDataReader()
        ' After the move, WPS-01 is held only by id and by the second contact's first holding.
        Assert.Equal({id.ToString(), bobRows.aEmployeeProcedures(0).EmployeeProcedureID.ToString()}, TestDatabase.ReadColumn(reader.OpenByProcedureID(wps1), "EmployeeProcedureID"))
        reader.Close()
        reader = New aEmployeeProceduresDataReader()
        ' The second contact's WPS-02 holding was deleted, so only its WPS-01 holding is returned.
        Assert.Equal({bobRows.aEmployeeProcedures(0).EmployeeProcedureID.ToString()}, TestDatabase.ReadColumn(reader.OpenByContactID(bob), "EmployeeProcedureID"))
        reader.Close()

        reader = New aEmployeeProceduresDataReader()
        ' The delete returns the number of rows removed: the second contact's last holding.
        Assert.Equal(1, reader.DeleteByContactID(bob))
        reader.Close()
        reader = New aEmployeeProceduresDataReader()
        ' With that row gone, only id still references WPS-01, so one row is removed.
        Assert.Equal(1, reader.DeleteByProcedureID(wps1))
        reader.Close()
        Assert.Equal(1, New aEmployeeProceduresDataAdapter().GetRecordCountByProcedureID(wps2))
        ' Only the moved holding on WPS-02 survives both deletes.
        Assert.Equal(1, New aEmployeeProceduresDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aEmployeeProceduresDataAdapter.aEmployeeProceduresNotFoundException)(Sub() Call New aEmployeeProceduresDataAdapter().Fill(New aEmployeeProceduresDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithUnknownProcedureThrowsForeignKeyNotFound()
        Dim ann As Long = AddContact("Ann", "Lee", 1)
        ' Saving with procedure key 99, which no procedure has, raises the foreign-key exception.
        ' The count of 0 below shows that nothing was stored.
        Assert.Throws(Of aEmployeeProceduresDataAdapter.aProceduresForeignKeyNotFoundException)(Sub() Save(ann, 99L, #2030-01-31#))
        Assert.Equal(0, New aEmployeeProceduresDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Dim wps1 As Long = ProceduresTests.Save("WPS-01").aProcedures(0).ProcedureID
        Save(AddContact("Ann", "Lee", 1), wps1, #2030-01-31#)
        Dim mine As New aEmployeeProceduresDataSet(), theirs As New aEmployeeProceduresDataSet()
        Call New aEmployeeProceduresDataAdapter().Fill(mine)
        Call New aEmployeeProceduresDataAdapter().Fill(theirs)
        ' The other writer changes the expiry date, while mine changes the expired flag. The
        ' conflict is still detected.
        theirs.aEmployeeProcedures(0)("EmployeeProcedureExpireDate") = #2035-12-31#
        Call New aEmployeeProceduresDataAdapter().Update(theirs)

        mine.aEmployeeProcedures(0)("EmployeeProcedureIsExpired") = True
        Assert.Throws(Of aEmployeeProceduresDataAdapter.aEmployeeProceduresDataChangedException)(Sub() Call New aEmployeeProceduresDataAdapter().Update(mine))
    End Sub

    ' Ann (company 1) holds WPS-01 and PQR-02, Bob (company 2) holds WPS-03; returns their keys.
    Private Shared Function SaveHoldings() As (Ann As Long, Bob As Long, Wps1 As Long, Pqr2 As Long)
        Dim procedures As aProceduresDataSet = ProceduresTests.Save("WPS-01", "PQR-02", "WPS-03")
        Dim ann As Long = AddContact("Ann", "Lee", 1), bob As Long = AddContact("Bob", "Ray", 2)
        Save(ann, procedures.aProcedures(0).ProcedureID, #2030-01-31#)
        Save(ann, procedures.aProcedures(1).ProcedureID, #2031-02-28#)
        Save(bob, procedures.aProcedures(2).ProcedureID, #2032-03-31#)
        Return (ann, bob, procedures.aProcedures(0).ProcedureID, procedures.aProcedures(1).ProcedureID)
    End Function

    <Fact>
    Public Sub EmployeeQueryFiltersByContactPagesCountsAndOrders()
        ' The tuple gives the contact and procedure keys. The views below take them as Integer,
        ' hence the CInt conversions.
        Dim keys = SaveHoldings()
        Dim adapter As New avwEmployeeProceduresDataAdapter()
        ' Descending by procedure description. For the first contact this puts WPS-01 before
        ' PQR-02.
        adapter.Order.Add(New avwEmployeeProceduresDataAdapter.OrderAttribute(avwEmployeeProceduresDataAdapter.Attribute.ProcedureDescription, False))

        Dim found As New avwEmployeeProceduresDataSet()
        adapter.Fill(found, CInt(keys.Ann))
        Assert.Equal({"WPS-01", "PQR-02"}, TestDatabase.Column(found.aEmployeeProcedures, "ProcedureDescription"))
        ' The view carries the contact's company. Both holdings belong to the contact in company
        ' 1.
        Assert.Equal({"1", "1"}, TestDatabase.Column(found.aEmployeeProcedures, "CompanyID"))
        Dim page As New avwEmployeeProceduresDataSet()
        ' A contact filter of 0 selects all three holdings: WPS-03, WPS-01, PQR-02 in descending
        ' order. Skipping 1 leaves WPS-01 and PQR-02.
        adapter.FillPage(page, 0, 1, 5)
        Assert.Equal({"WPS-01", "PQR-02"}, TestDatabase.Column(page.aEmployeeProcedures, "ProcedureDescription"))
        Dim first As New avwEmployeeProceduresDataSet()
        ' Start 0, count 1 with no contact filter returns the top row of the descending list,
        ' WPS-03.
        adapter.FillPage(first, 0, 0, 1)
        Assert.Equal({"WPS-03"}, TestDatabase.Column(first.aEmployeeProcedures, "ProcedureDescription"))
        Assert.Equal(2, adapter.GetRecordCount(CInt(keys.Ann)))
        ' A filter value of 0 acts as no filter, so all 3 holdings are counted.
        Assert.Equal(3, adapter.GetRecordCount(0))
        Dim again As New avwEmployeeProceduresDataSet()
        ' The cast selects the Fill overload that takes a plain DataSet. With no filter argument
        ' it returns all three holdings here.
        adapter.Fill(CType(again, DataSet))
        Assert.Equal(3, again.aEmployeeProcedures.Count)
        Dim everything As New avwEmployeeProceduresDataSet()
        adapter.Fill(everything, 0)
        Assert.Equal(3, everything.aEmployeeProcedures.Count)

        Dim reader As New avwEmployeeProceduresDataReader()
        ' OrderAttribute without the second argument sorts in ascending order, so PQR-02 comes
        ' before WPS-01 for the first contact.
        reader.Order.Add(New avwEmployeeProceduresDataReader.OrderAttribute(avwEmployeeProceduresDataReader.Attribute.ProcedureDescription))
        Assert.Equal({"PQR-02", "WPS-01"}, TestDatabase.ReadColumn(reader.Open(CInt(keys.Ann)), "ProcedureDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub ContactProcedureQueryFiltersPagesCountsAndOrders()
        Dim keys = SaveHoldings()
        Dim adapter As New avwcEmployeeProceduresDataAdapter()
        ' Descending by expiry date. Among the first contact's holdings, PQR-02 has the later date
        ' and comes first.
        adapter.Order.Add(New avwcEmployeeProceduresDataAdapter.OrderAttribute(avwcEmployeeProceduresDataAdapter.Attribute.EmployeeProcedureExpireDate, False))

        Dim found As New avwcEmployeeProceduresDataSet()
        ' This view filters by contact and procedure, and 0 for either means any. Here it means
        ' all of the first contact's holdings.
        adapter.Fill(found, CInt(keys.Ann), 0)
        Assert.Equal({"PQR-02", "WPS-01"}, TestDatabase.Column(found.aEmployeeProcedures, "ProcedureDescription"))
        Dim one As New avwcEmployeeProceduresDataSet()
        ' Giving both keys narrows the result to the one WPS-01 holding of the first contact.
        adapter.Fill(one, CInt(keys.Ann), CInt(keys.Wps1))
        Assert.Equal({"WPS-01"}, TestDatabase.Column(one.aEmployeeProcedures, "ProcedureDescription"))
        Dim page As New avwcEmployeeProceduresDataSet()
        ' With both filters 0, the three holdings sort by date as WPS-03, PQR-02, WPS-01. Skipping
        ' 1 leaves PQR-02 and WPS-01.
        adapter.FillPage(page, 0, 0, 1, 5)
        Assert.Equal({"PQR-02", "WPS-01"}, TestDatabase.Column(page.aEmployeeProcedures, "ProcedureDescription"))
        Dim first As New avwcEmployeeProceduresDataSet()
        ' Start 0, count 1 within the first contact's holdings returns the later-dated PQR-02.
        adapter.FillPage(first, CInt(keys.Ann), 0, 0, 1)
        Assert.Equal({"PQR-02"}, TestDatabase.Column(first.aEmployeeProcedures, "ProcedureDescription"))
        Assert.Equal(2, adapter.GetRecordCount(CInt(keys.Ann), 0))
        Assert.Equal(1, adapter.GetRecordCount(0, CInt(keys.Pqr2)))
        Assert.Equal(3, adapter.GetRecordCount(0, 0))
        Dim again As New avwcEmployeeProceduresDataSet()
        ' The overload without filter arguments pages over all three holdings here: start 0, up to
        ' 5 rows.
        adapter.FillPage(again, 0, 5)
        Assert.Equal(3, again.aEmployeeProcedures.Count)
        Dim everything As New avwcEmployeeProceduresDataSet()
        adapter.Fill(everything, 0, 0)
        Assert.Equal(3, everything.aEmployeeProcedures.Count)

        Dim reader As New avwcEmployeeProceduresDataReader()
        reader.Order.Add(New avwcEmployeeProceduresDataReader.OrderAttribute(avwcEmployeeProceduresDataReader.Attribute.EmployeeProcedureExpireDate, False))
        Assert.Equal({"PQR-02", "WPS-01"}, TestDatabase.ReadColumn(reader.Open(CInt(keys.Ann), 0), "ProcedureDescription"))
        reader.Close()
        reader = New avwcEmployeeProceduresDataReader()
        ' Filtering by procedure alone finds the single PQR-02 holding, whichever contact holds
        ' it.
        Assert.Equal({"PQR-02"}, TestDatabase.ReadColumn(reader.Open(0, CInt(keys.Pqr2)), "ProcedureDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub HolderQueryFiltersByKeyPagesAndCounts()
        SaveHoldings()
        Dim all As New aEmployeeProceduresDataSet()
        Call New aEmployeeProceduresDataAdapter().Fill(all)
        ' The third row of the full fill is the second contact's only holding, saved last by
        ' SaveHoldings.
        Dim bobs As Long = all.aEmployeeProcedures(2).EmployeeProcedureID
        Dim adapter As New avwc1EmployeeProceduresDataAdapter()

        Dim found As New avwc1EmployeeProceduresDataSet()
        ' This view is keyed by holding and exposes the holder's contact names.
        adapter.Fill(found, bobs)
        Assert.Equal({"Ray"}, TestDatabase.Column(found.aEmployeeProcedures, "ContactLastName"))
        Dim page As New avwc1EmployeeProceduresDataSet()
        adapter.FillPage(page, bobs, 0, 1)
        Assert.Equal({"Bob"}, TestDatabase.Column(page.aEmployeeProcedures, "ContactFirstName"))
        Dim beyond As New avwc1EmployeeProceduresDataSet()
        ' Start 1 is past the single matching row, so the page is empty.
        adapter.FillPage(beyond, bobs, 1, 1)
        Assert.Equal(0, beyond.aEmployeeProcedures.Count)
        Assert.Equal(1, adapter.GetRecordCount(bobs))
        Assert.Equal(0, adapter.GetRecordCount(99L))
        Dim again As New avwc1EmployeeProceduresDataSet()
        ' This Fill with no key returns no rows. The last key this adapter was given was 99, which
        ' matches nothing.
        adapter.Fill(again)
        Assert.Equal(New String() {}, TestDatabase.Column(again.aEmployeeProcedures, "EmployeeProcedureID"))

        Dim reader As New avwc1EmployeeProceduresDataReader()
        Assert.Equal({"Bob"}, TestDatabase.ReadColumn(reader.Open(bobs), "ContactFirstName"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Covers test types, including a delete that is blocked while a test still refers to the type.
''' </summary>
Public Class TestTypesTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Friend Shared so that TestsTests can create the parent type each test needs. Only the
    ''' description is set before the single Update.
    ''' </summary>
    Friend Shared Function Save(ParamArray descriptions As String()) As aTestTypesDataSet
        Dim data As New aTestTypesDataSet()
        For Each description As String In descriptions
            Dim row As aTestTypesDataSet.aTestTypesRow = data.aTestTypes.NewaTestTypesRow()
            row("TestTypeDescription") = description
            data.aTestTypes.AddaTestTypesRow(row)
        Next
        Call New aTestTypesDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aTestTypesDataSet = Save("Radiography", "Ultrasonic", "Magnetic particle")
        Dim id As Long = saved.aTestTypes(1).TestTypeID
        Dim adapter As New aTestTypesDataAdapter()

        Dim all As New aTestTypesDataSet()
        adapter.Fill(all)
        Assert.Equal({"Radiography", "Ultrasonic", "Magnetic particle"}, TestDatabase.Column(all.aTestTypes, "TestTypeDescription"))
        Dim one As New aTestTypesDataSet()
        Assert.True(adapter.FillByTestTypeID(one, id))
        Assert.Equal("Ultrasonic", CStr(one.aTestTypes(0)("TestTypeDescription")))
        Dim page As New aTestTypesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Ultrasonic"}, TestDatabase.Column(page.aTestTypes, "TestTypeDescription"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aTestTypesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aTestTypes(0).TestTypeID)

        ' The renamed row and the deleted third row are written in one Update, then read back
        ' through a reader.
        all.aTestTypes(0)("TestTypeDescription") = "X-ray"
        all.aTestTypes(2).Delete()
        Call New aTestTypesDataAdapter().Update(all)
        Dim reader As New aTestTypesDataReader()
        Assert.Equal({"X-ray", "Ultrasonic"}, TestDatabase.ReadColumn(reader.Open(), "TestTypeDescription"))
        reader.Close()
        reader = New aTestTypesDataReader()
        Assert.Equal({"Ultrasonic"}, TestDatabase.ReadColumn(reader.OpenByTestTypeID(id), "TestTypeDescription"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aTestTypesDataAdapter.aTestTypesNotFoundException)(Sub() Call New aTestTypesDataAdapter().Fill(New aTestTypesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Radiography")
        Dim mine As New aTestTypesDataSet(), theirs As New aTestTypesDataSet()
        Call New aTestTypesDataAdapter().Fill(mine)
        Call New aTestTypesDataAdapter().Fill(theirs)
        theirs.aTestTypes(0)("TestTypeDescription") = "X-ray"
        Call New aTestTypesDataAdapter().Update(theirs)

        mine.aTestTypes(0)("TestTypeDescription") = "Gamma"
        Assert.Throws(Of aTestTypesDataAdapter.aTestTypesDataChangedException)(Sub() Call New aTestTypesDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfTypeUsedByTestThrowsInvalidDelete()
        Dim types As aTestTypesDataSet = Save("Radiography")
        ' Creates a test that references the type. That reference is what makes the delete below
        ' fail.
        TestsTests.Save(types.aTestTypes(0).TestTypeID, "RT 10%")

        types.aTestTypes(0).Delete()
        ' The delete is rejected with the exception named after the referencing table, and the
        ' type is still counted afterward.
        Assert.Throws(Of aTestTypesDataAdapter.aTestsInvalidDeleteException)(Sub() Call New aTestTypesDataAdapter().Update(types))
        Assert.Equal(1, New aTestTypesDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save("Radiography", "Ultrasonic", "Phased array ultrasonic", "Ultrasonic thickness")
        Dim adapter As New avwTestTypesDataAdapter()
        adapter.Order.Add(New avwTestTypesDataAdapter.OrderAttribute(avwTestTypesDataAdapter.Attribute.TestTypeDescription, False))

        Dim found As New avwTestTypesDataSet()
        ' "ultrasonic" also matches "Phased array ultrasonic", so the filter matches anywhere in
        ' the description and ignores case. Descending order gives thickness, plain, then phased
        ' array.
        adapter.Fill(found, "ultrasonic")
        Assert.Equal({"Ultrasonic thickness", "Ultrasonic", "Phased array ultrasonic"}, TestDatabase.Column(found.aTestTypes, "TestTypeDescription"))
        Dim page As New avwTestTypesDataSet()
        ' Skips the first of the three descending matches.
        adapter.FillPage(page, "ultrasonic", 1, 5)
        Assert.Equal({"Ultrasonic", "Phased array ultrasonic"}, TestDatabase.Column(page.aTestTypes, "TestTypeDescription"))
        Assert.Equal(3, adapter.GetRecordCount("ultrasonic"))
        Dim again As New avwTestTypesDataSet()
        ' Again a Fill with no filter returns the 3 rows matching the last filter, not all 4.
        adapter.Fill(again)
        Assert.Equal(3, again.aTestTypes.Count)
        Dim everything As New avwTestTypesDataSet()
        adapter.Fill(everything, "")
        Assert.Equal(4, everything.aTestTypes.Count)

        Dim reader As New avwTestTypesDataReader()
        ' An ascending order on the reader gives the opposite order to the adapter's descending
        ' list above.
        reader.Order.Add(New avwTestTypesDataReader.OrderAttribute(avwTestTypesDataReader.Attribute.TestTypeDescription))
        Assert.Equal({"Phased array ultrasonic", "Ultrasonic", "Ultrasonic thickness"}, TestDatabase.ReadColumn(reader.Open("ultrasonic"), "TestTypeDescription"))
        reader.Close()
    End Sub

End Class

''' <summary>
''' Covers tests, which belong to a test type. It checks keyed and per-type access, foreign-key and
''' delete checks, and the view filtered by test and type descriptions.
''' </summary>
Public Class TestsTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Every saved test gets the weld type "Butt" and the given type key. The type must already
    ''' exist, or the foreign-key exception is raised.
    ''' </summary>
    Friend Shared Function Save(testTypeID As Long, ParamArray descriptions As String()) As aTestsDataSet
        Dim data As New aTestsDataSet()
        For Each description As String In descriptions
            Dim row As aTestsDataSet.aTestsRow = data.aTests.NewaTestsRow()
            row("TestDescription") = description
            row("TestWeldType") = "Butt"
            row.TestTypeID = testTypeID
            data.aTests.AddaTestsRow(row)
        Next
        Call New aTestsDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim types As aTestTypesDataSet = TestTypesTests.Save("Radiography", "Ultrasonic")
        Dim rt As Long = types.aTestTypes(0).TestTypeID, ut As Long = types.aTestTypes(1).TestTypeID
        Save(rt, "RT 10%", "RT 100%")
        Save(ut, "UT 10%")
        Dim adapter As New aTestsDataAdapter()

        Dim all As New aTestsDataSet()
        adapter.Fill(all)
        Assert.Equal({"RT 10%", "RT 100%", "UT 10%"}, TestDatabase.Column(all.aTests, "TestDescription"))
        ' The key is taken from the full fill, because the two Save calls each return only their
        ' own rows.
        Dim id As Long = all.aTests(1).TestID
        Dim one As New aTestsDataSet()
        Assert.True(adapter.FillByTestID(one, id))
        Assert.Equal("RT 100%", CStr(one.aTests(0)("TestDescription")))
        Dim byType As New aTestsDataSet()
        adapter.FillByTestTypeID(byType, rt)
        Assert.Equal({"RT 10%", "RT 100%"}, TestDatabase.Column(byType.aTests, "TestDescription"))
        Dim page As New aTestsDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"RT 100%"}, TestDatabase.Column(page.aTests, "TestDescription"))
        Dim typePage As New aTestsDataSet()
        ' Start 1 within the two Radiography tests leaves RT 100%.
        adapter.FillPageByTestTypeID(typePage, rt, 1, 5)
        Assert.Equal({"RT 100%"}, TestDatabase.Column(typePage.aTests, "TestDescription"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByTestTypeID(rt))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aTestsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aTests(0).TestID)

        all.aTests(0)("TestDescription") = "RT 20%"
        ' RT 100% moves to the Ultrasonic type. The third row, UT 10%, is deleted in the same
        ' Update.
        all.aTests(1).TestTypeID = ut
        all.aTests(2).Delete()
        Call New aTestsDataAdapter().Update(all)
        Dim reader As New aTestsDataReader()
        Assert.Equal({"RT 20%", "RT 100%"}, TestDatabase.ReadColumn(reader.Open(), "TestDescription"))
        reader.Close()
        reader = New aTestsDataReader()
        Assert.Equal({"RT 100%"}, TestDatabase.ReadColumn(reader.OpenByTestID(id), "TestDescription"))
        reader.Close()
        reader = New aTestsDataReader()
        ' After the move and the delete, RT 100% is the only test on the Ultrasonic type.
        Assert.Equal({"RT 100%"}, TestDatabase.ReadColumn(reader.OpenByTestTypeID(ut), "TestDescription"))
        reader.Close()
        reader = New aTestsDataReader()
        ' Only RT 20% is still on the Radiography type, so one row is removed and one test remains
        ' in total.
        Assert.Equal(1, reader.DeleteByTestTypeID(rt))
        reader.Close()
        Assert.Equal(1, New aTestsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aTestsDataAdapter.aTestsNotFoundException)(Sub() Call New aTestsDataAdapter().Fill(New aTestsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithUnknownTestTypeThrowsForeignKeyNotFound()
        ' No type has key 99, so the save throws the foreign-key exception and stores nothing.
        Assert.Throws(Of aTestsDataAdapter.aTestTypesForeignKeyNotFoundException)(Sub() Save(99L, "RT 10%"))
        Assert.Equal(0, New aTestsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save(TestTypesTests.Save("Radiography").aTestTypes(0).TestTypeID, "RT 10%")
        Dim mine As New aTestsDataSet(), theirs As New aTestsDataSet()
        Call New aTestsDataAdapter().Fill(mine)
        Call New aTestsDataAdapter().Fill(theirs)
        ' The other writer changes only the weld type. Mine's change to the description is still
        ' rejected as stale.
        theirs.aTests(0)("TestWeldType") = "Fillet"
        Call New aTestsDataAdapter().Update(theirs)

        mine.aTests(0)("TestDescription") = "RT 20%"
        Assert.Throws(Of aTestsDataAdapter.aTestsDataChangedException)(Sub() Call New aTestsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfTestUsedByJobThrowsInvalidDelete()
        Dim tests As aTestsDataSet = Save(TestTypesTests.Save("Radiography").aTestTypes(0).TestTypeID, "RT 10%")
        ' Links the test to a new job through a job-test row. last_insert_rowid in the same batch
        ' supplies the key of the job just inserted.
        TestDatabase.Execute("INSERT INTO [aJobs] ([JobNumber]) VALUES ('J-1'); INSERT INTO [aJobTests] ([JobTestPercentage], [TestID], [JobID]) VALUES (10, " & tests.aTests(0).TestID & ", last_insert_rowid())")

        tests.aTests(0).Delete()
        ' A test referenced by a job test cannot be deleted. The exception is named after that
        ' child table, and the test is still counted afterward.
        Assert.Throws(Of aTestsDataAdapter.aJobTestsInvalidDeleteException)(Sub() Call New aTestsDataAdapter().Update(tests))
        Assert.Equal(1, New aTestsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Dim types As aTestTypesDataSet = TestTypesTests.Save("Radiography", "Ultrasonic")
        Dim rt As Long = types.aTestTypes(0).TestTypeID, ut As Long = types.aTestTypes(1).TestTypeID
        ' Five tests are saved: three on Radiography and two on Ultrasonic. Spot 10% and Full 100%
        ' appear under both types.
        Save(rt, "Spot 10%", "Full 100%", "Spot 5%")
        Save(ut, "Spot 10%", "Full 100%")
        Dim adapter As New avwTestsDataAdapter()
        adapter.Order.Add(New avwTestsDataAdapter.OrderAttribute(avwTestsDataAdapter.Attribute.TestDescription, False))

        Dim found As New avwTestsDataSet()
        ' Both filters must match: "spot" on the test description and "radio" on the type
        ' description. Descending text order puts "Spot 5%" before "Spot 10%", because the
        ' character 5 sorts after 1.
        adapter.Fill(found, "spot", "radio")
        Assert.Equal({"Spot 5%", "Spot 10%"}, TestDatabase.Column(found.aTests, "TestDescription"))
        Assert.Equal({"Radiography", "Radiography"}, TestDatabase.Column(found.aTests, "TestTypeDescription"))
        Dim page As New avwTestsDataSet()
        ' An empty type filter matches every type, so three spot tests qualify. Skipping the
        ' first, Spot 5%, leaves the two Spot 10% rows.
        adapter.FillPage(page, "spot", "", 1, 5)
        Assert.Equal({"Spot 10%", "Spot 10%"}, TestDatabase.Column(page.aTests, "TestDescription"))
        Assert.Equal(3, adapter.GetRecordCount("spot", ""))
        Assert.Equal(2, adapter.GetRecordCount("", "ultra"))
        Dim again As New avwTestsDataSet()
        ' No filter arguments here gives the two Ultrasonic tests in descending order, the last
        ' filters given having been empty and "ultra".
        adapter.Fill(again)
        Assert.Equal({"Spot 10%", "Full 100%"}, TestDatabase.Column(again.aTests, "TestDescription"))
        Dim everything As New avwTestsDataSet()
        adapter.Fill(everything, "", "")
        Assert.Equal(5, everything.aTests.Count)

        Dim reader As New avwTestsDataReader()
        ' The reader has no order set. Here the rows are expected in the order they were saved,
        ' which is not alphabetical.
        Assert.Equal({"Spot 10%", "Full 100%"}, TestDatabase.ReadColumn(reader.Open("", "ultra"), "TestDescription"))
        reader.Close()
    End Sub

End Class
