Imports RalroLix

Public Class PassesTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    Private Shared Function Save(ParamArray descriptions As String()) As aPassesDataSet
        Dim data As New aPassesDataSet()
        For Each description As String In descriptions
            data.aPasses.AddaPassesRow(description)
        Next
        Call New aPassesDataAdapter().Update(data)
        Return data
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim saved As aPassesDataSet = Save("Root", "Hot", "Cap")
        Dim id As Long = saved.aPasses(1).PassID
        Dim adapter As New aPassesDataAdapter()

        Dim all As New aPassesDataSet()
        adapter.Fill(all)
        Assert.Equal({"Root", "Hot", "Cap"}, TestDatabase.Column(all.aPasses, "PassDescription"))
        Dim one As New aPassesDataSet()
        Assert.True(adapter.FillByPassID(one, id))
        Assert.Equal("Hot", one.aPasses(0).PassDescription)
        Dim page As New aPassesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Hot"}, TestDatabase.Column(page.aPasses, "PassDescription"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aPassesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aPasses(0).PassID)

        all.aPasses(0).PassDescription = "Fill"
        all.aPasses(2).Delete()
        Call New aPassesDataAdapter().Update(all)
        Dim after As New aPassesDataSet()
        Call New aPassesDataAdapter().Fill(after)
        Assert.Equal({"Fill", "Hot"}, TestDatabase.Column(after.aPasses, "PassDescription"))
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aPassesDataAdapter.aPassesNotFoundException)(Sub() Call New aPassesDataAdapter().Fill(New aPassesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfRowChangedSinceReadThrowsDataChanged()
        Save("Root")
        Dim mine As New aPassesDataSet(), theirs As New aPassesDataSet()
        Call New aPassesDataAdapter().Fill(mine)
        Call New aPassesDataAdapter().Fill(theirs)
        theirs.aPasses(0).PassDescription = "Hot"
        Call New aPassesDataAdapter().Update(theirs)

        mine.aPasses(0).PassDescription = "Cap"
        Assert.Throws(Of aPassesDataAdapter.aPassesDataChangedException)(Sub() Call New aPassesDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save("Root run", "Hot pass", "Root second", "Cap", "Root third")
        Dim adapter As New avwPassesDataAdapter()
        adapter.Order.Add(New avwPassesDataAdapter.OrderAttribute(avwPassesDataAdapter.Attribute.PassDescription, False))

        Dim found As New avwPassesDataSet()
        adapter.Fill(found, "root")
        Assert.Equal({"Root third", "Root second", "Root run"}, TestDatabase.Column(found.aPasses, "PassDescription"))
        Dim page As New avwPassesDataSet()
        adapter.FillPage(page, "root", 1, 5)
        Assert.Equal({"Root second", "Root run"}, TestDatabase.Column(page.aPasses, "PassDescription"))
        Assert.Equal(3, adapter.GetRecordCount("root"))
        Dim again As New avwPassesDataSet()
        adapter.Fill(again)
        Assert.Equal(3, again.aPasses.Count)
        Dim everything As New avwPassesDataSet()
        adapter.Fill(everything, "")
        Assert.Equal(5, everything.aPasses.Count)

        Dim reader As New avwPassesDataReader()
        Assert.Equal({"Root run", "Root second", "Root third"}, TestDatabase.ReadColumn(reader.Open("root"), "PassDescription"))
        reader.Close()
    End Sub

End Class

Public Class ProceduresTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    Friend Shared Function Save(ParamArray descriptions As String()) As aProceduresDataSet
        Dim data As New aProceduresDataSet()
        For Each description As String In descriptions
            Dim row As aProceduresDataSet.aProceduresRow = data.aProcedures.NewaProceduresRow()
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
        Assert.Equal("WPS-02", CStr(one.aProcedures(0)("ProcedureDescription")))
        Dim page As New aProceduresDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"WPS-02"}, TestDatabase.Column(page.aProcedures, "ProcedureDescription"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aProceduresDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aProcedures(0).ProcedureID)

        all.aProcedures(0)("ProcedureDescription") = "WPS-01A"
        all.aProcedures(0)("ProcedureIsActive") = False
        all.aProcedures(2).Delete()
        Call New aProceduresDataAdapter().Update(all)
        Dim reader As New aProceduresDataReader()
        Assert.Equal({"WPS-01A", "WPS-02"}, TestDatabase.ReadColumn(reader.Open(), "ProcedureDescription"))
        reader.Close()
        reader = New aProceduresDataReader()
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
        theirs.aProcedures(0)("ProcedureIsActive") = False
        Call New aProceduresDataAdapter().Update(theirs)

        mine.aProcedures(0)("ProcedureDescription") = "WPS-09"
        Assert.Throws(Of aProceduresDataAdapter.aProceduresDataChangedException)(Sub() Call New aProceduresDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfProcedureHeldByEmployeeThrowsInvalidDelete()
        Dim procedures As aProceduresDataSet = Save("WPS-01")
        EmployeeProceduresTests.Save(EmployeeProceduresTests.AddContact("Ann", "Lee", 1), procedures.aProcedures(0).ProcedureID, #2030-01-31#)

        procedures.aProcedures(0).Delete()
        Assert.Throws(Of aProceduresDataAdapter.aEmployeeProceduresInvalidDeleteException)(Sub() Call New aProceduresDataAdapter().Update(procedures))
        Assert.Equal(1, New aProceduresDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub QueryFiltersPagesCountsAndOrders()
        Save("WPS pipe", "PQR plate", "WPS plate", "WPS tube")
        Dim adapter As New avwProceduresDataAdapter()
        adapter.Order.Add(New avwProceduresDataAdapter.OrderAttribute(avwProceduresDataAdapter.Attribute.ProcedureDescription, False))

        Dim found As New avwProceduresDataSet()
        adapter.Fill(found, "wps")
        Assert.Equal({"WPS tube", "WPS plate", "WPS pipe"}, TestDatabase.Column(found.aProcedures, "ProcedureDescription"))
        Dim page As New avwProceduresDataSet()
        adapter.FillPage(page, "wps", 1, 5)
        Assert.Equal({"WPS plate", "WPS pipe"}, TestDatabase.Column(page.aProcedures, "ProcedureDescription"))
        Assert.Equal(3, adapter.GetRecordCount("wps"))
        Dim again As New avwProceduresDataSet()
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

Public Class EmployeeProceduresTests

    Public Sub New()
        TestDatabase.Create()
    End Sub

    Friend Shared Function AddContact(firstName As String, lastName As String, companyID As Long) As Long
        Return CLng(TestDatabase.Execute("INSERT INTO [xContacts] ([ContactFirstName], [ContactLastName], [CompanyID]) VALUES ('" & firstName & "', '" & lastName & "', " & companyID & "); SELECT last_insert_rowid()"))
    End Function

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

    Private Shared Function Ids(table As DataTable) As List(Of String)
        Return TestDatabase.Column(table, "EmployeeProcedureID")
    End Function

    <Fact>
    Public Sub AdapterSavesLoadsPagesCountsChangesAndDeletes()
        Dim procedures As aProceduresDataSet = ProceduresTests.Save("WPS-01", "WPS-02")
        Dim wps1 As Long = procedures.aProcedures(0).ProcedureID, wps2 As Long = procedures.aProcedures(1).ProcedureID
        Dim ann As Long = AddContact("Ann", "Lee", 1), bob As Long = AddContact("Bob", "Ray", 1)
        Dim annRows As aEmployeeProceduresDataSet = Save(ann, wps1, #2030-01-31#, #2031-02-28#)
        Dim bobRows As aEmployeeProceduresDataSet = Save(bob, wps1, #2032-03-31#)
        Save(bob, wps2, #2033-04-30#)
        Dim id As Long = annRows.aEmployeeProcedures(1).EmployeeProcedureID
        Dim adapter As New aEmployeeProceduresDataAdapter()

        Dim all As New aEmployeeProceduresDataSet()
        adapter.Fill(all)
        Assert.Equal(4, all.aEmployeeProcedures.Count)
        Dim one As New aEmployeeProceduresDataSet()
        Assert.True(adapter.FillByEmployeeProcedureID(one, id))
        Assert.Equal(#2031-02-28#, CDate(one.aEmployeeProcedures(0)("EmployeeProcedureExpireDate")))
        Dim byContact As New aEmployeeProceduresDataSet()
        adapter.FillByContactID(byContact, bob)
        Assert.Equal(2, byContact.aEmployeeProcedures.Count)
        Dim byProcedure As New aEmployeeProceduresDataSet()
        adapter.FillByProcedureID(byProcedure, wps1)
        Assert.Equal(3, byProcedure.aEmployeeProcedures.Count)
        Dim page As New aEmployeeProceduresDataSet()
        adapter.FillPage(page, 1, 2)
        Assert.Equal(Ids(all.aEmployeeProcedures).Skip(1).Take(2), Ids(page.aEmployeeProcedures))
        Dim contactPage As New aEmployeeProceduresDataSet()
        adapter.FillPageByContactID(contactPage, ann, 1, 5)
        Assert.Equal({id.ToString()}, Ids(contactPage.aEmployeeProcedures))
        Dim procedurePage As New aEmployeeProceduresDataSet()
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
        all.aEmployeeProcedures(0).ProcedureID = wps2
        all.aEmployeeProcedures(3).Delete()
        Call New aEmployeeProceduresDataAdapter().Update(all)
        Dim reader As New aEmployeeProceduresDataReader()
        Assert.Equal(Ids(all.aEmployeeProcedures), TestDatabase.ReadColumn(reader.Open(), "EmployeeProcedureID"))
        reader.Close()
        reader = New aEmployeeProceduresDataReader()
        Assert.Equal({"1"}, TestDatabase.ReadColumn(reader.OpenByEmployeeProcedureID(all.aEmployeeProcedures(0).EmployeeProcedureID), "EmployeeProcedureIsExpired"))
        reader.Close()
        reader = New aEmployeeProceduresDataReader()
        Assert.Equal({id.ToString(), bobRows.aEmployeeProcedures(0).EmployeeProcedureID.ToString()}, TestDatabase.ReadColumn(reader.OpenByProcedureID(wps1), "EmployeeProcedureID"))
        reader.Close()
        reader = New aEmployeeProceduresDataReader()
        Assert.Equal({bobRows.aEmployeeProcedures(0).EmployeeProcedureID.ToString()}, TestDatabase.ReadColumn(reader.OpenByContactID(bob), "EmployeeProcedureID"))
        reader.Close()

        reader = New aEmployeeProceduresDataReader()
        Assert.Equal(1, reader.DeleteByContactID(bob))
        reader.Close()
        reader = New aEmployeeProceduresDataReader()
        Assert.Equal(1, reader.DeleteByProcedureID(wps1))
        reader.Close()
        Assert.Equal(1, New aEmployeeProceduresDataAdapter().GetRecordCountByProcedureID(wps2))
        Assert.Equal(1, New aEmployeeProceduresDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aEmployeeProceduresDataAdapter.aEmployeeProceduresNotFoundException)(Sub() Call New aEmployeeProceduresDataAdapter().Fill(New aEmployeeProceduresDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub SaveWithUnknownProcedureThrowsForeignKeyNotFound()
        Dim ann As Long = AddContact("Ann", "Lee", 1)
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
        theirs.aEmployeeProcedures(0)("EmployeeProcedureExpireDate") = #2035-12-31#
        Call New aEmployeeProceduresDataAdapter().Update(theirs)

        mine.aEmployeeProcedures(0)("EmployeeProcedureIsExpired") = True
        Assert.Throws(Of aEmployeeProceduresDataAdapter.aEmployeeProceduresDataChangedException)(Sub() Call New aEmployeeProceduresDataAdapter().Update(mine))
    End Sub

End Class
