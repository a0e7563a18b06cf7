Imports RalroLix

' Rows that the purchasing tests save through the adapters (and, for jobs and companies, straight
' into the database), each returning what the tests need of them. Orders alternate between
' suppliers 7 and 8, are dated a day apart backwards from 10 March 2024, and only the second is
' complete. The test classes inherit them, so other test files' helpers of the same names don't
' clash with them.
Public MustInherit Class PurchasingTestBase

    ''' <summary>
    ''' Builds every row before a single Update, so the keys the tests read from the returned rows
    ''' come from that one call. From an eleventh number on, the day falls to zero or below and the
    ''' Date constructor throws, so at most ten numbers fit.
    ''' </summary>
    Protected Shared Function SaveOrders(ParamArray numbers As String()) As aOrdersDataSet
        Dim data As New aOrdersDataSet()
        For i As Integer = 0 To numbers.Length - 1
            Dim row As aOrdersDataSet.aOrdersRow = data.aOrders.NewaOrdersRow()
            row("OrderNumber") = numbers(i)
            row("OrderDescription") = "Order " & numbers(i)
            row("OrderDate") = New Date(2024, 3, 10 - i)
            ' Mod binds tighter than +, so this is 7 plus (i Mod 2): indices 0, 1, 2 and 3 give
            ' suppliers 7, 8, 7 and 8.
            row("OrderSupplierID") = 7L + i Mod 2
            row("OrderComplete") = (i = 1)
            data.aOrders.AddaOrdersRow(row)
        Next
        Call New aOrdersDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' One category per description, all written in one Update. The tests take PartCategoryID from
    ''' the returned rows by index, so the order of the descriptions fixes which key sits where.
    ''' </summary>
    Protected Shared Function SaveCategories(ParamArray descriptions As String()) As aPartCategoriesDataSet
        Dim data As New aPartCategoriesDataSet()
        For Each description As String In descriptions
            Dim row As aPartCategoriesDataSet.aPartCategoriesRow = data.aPartCategories.NewaPartCategoriesRow()
            row("PartCategoryDescription") = description
            data.aPartCategories.AddaPartCategoriesRow(row)
        Next
        Call New aPartCategoriesDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Each call saves a new unit row. Parts from separate SaveParts calls therefore never share a
    ''' unit, which is why the by-unit tests build their parts through one call or one unit key. The
    ''' key comes from the row after Update has written it.
    ''' </summary>
    Protected Shared Function SaveMeasureUnit() As Long
        Dim data As New aMeasureUnitsDataSet()
        Dim row As aMeasureUnitsDataSet.aMeasureUnitsRow = data.aMeasureUnits.NewaMeasureUnitsRow()
        row("MeasureUnitDescription") = "metre"
        data.aMeasureUnits.AddaMeasureUnitsRow(row)
        Call New aMeasureUnitsDataAdapter().Update(data)
        Return row.MeasureUnitID
    End Function

    ''' <summary>
    ''' Same pattern for a single location: the returned key is the one the adapter put back into
    ''' the row during Update.
    ''' </summary>
    Protected Shared Function SaveLocation(description As String) As Long
        Dim data As New aLocationsDataSet()
        Dim row As aLocationsDataSet.aLocationsRow = data.aLocations.AddaLocationsRow(description)
        Call New aLocationsDataAdapter().Update(data)
        Return row.LocationID
    End Function

    ' Parts in the given category (a new one when 0), each with the same unit of measure.
    Protected Shared Function SaveParts(categoryID As Long, ParamArray numbers As String()) As aPartsDataSet
        ' Zero asks for a fresh "Pipe" category. Two calls with zero therefore put their parts in
        ' two different categories, each with its own unit as well.
        If categoryID = 0 Then categoryID = SaveCategories("Pipe").aPartCategories(0).PartCategoryID
        Dim unitID As Long = SaveMeasureUnit()
        Dim data As New aPartsDataSet()
        For Each number As String In numbers
            ' NewPart only builds the row; adding it here is what puts it in the table that the
            ' following Update writes.
            data.aParts.AddaPartsRow(NewPart(data, number, categoryID, unitID))
        Next
        Call New aPartsDataAdapter().Update(data)
        Return data
    End Function

    ''' <summary>
    ''' Gives every column fixed values, so only number, category and unit differ between parts:
    ''' "P1" yields name "Name P1", description "Part P1" and sub-category "Sub P1". The row is not
    ''' yet in the table, and the caller must add it to data.aParts before an Update will save it.
    ''' </summary>
    Protected Shared Function NewPart(data As aPartsDataSet, number As String, categoryID As Long, unitID As Long) As aPartsDataSet.aPartsRow
        Dim row As aPartsDataSet.aPartsRow = data.aParts.NewaPartsRow()
        row("PartNumber") = number
        row("PartName") = "Name " & number
        row("PartDescription") = "Part " & number
        row("PartIsActive") = True
        row("PartLastPurchasePrice") = 12D
        row("PartLastPurchaseDate") = New Date(2024, 2, 1)
        row("PartQuantityOnHand") = 4D
        row("PartSubCategory1") = "Sub " & number
        row("PartBatchNumberRequired") = False
        row("PartHeatCertRequired") = True
        row("PartSupplierCardRecordID") = 3
        row("PartCategoryID") = categoryID
        row("MeasureUnitID") = unitID
        Return row
    End Function

    ' A job of a new company, written straight into the database (its adapter needs status,
    ' construction code and material rows too).
    Protected Shared Function SaveJob(number As String) As Long
        ' last_insert_rowid() is SQLite's key of the most recent insert on the same connection.
        ' The insert and the select must therefore run in one Execute call, and the company key it
        ' returns then links the job.
        Dim companyID As Long = CLng(TestDatabase.Execute("INSERT INTO [xCompanies] ([CompanyName]) VALUES ('Company " & number & "'); SELECT last_insert_rowid()"))
        ' Same two-statement pattern, returning the new job's key. The company name "Company "
        ' plus the job number is what the order-jobs view test later reads back beside the job.
        Return CLng(TestDatabase.Execute("INSERT INTO [aJobs] ([JobNumber], [JobDescription], [JobDate], [CompanyID]) VALUES ('" & number & "', 'Job " & number & "', '2024-01-05', " & companyID & "); SELECT last_insert_rowid()"))
    End Function

    ' The values of one column from a component reader's Open..., closing the component after.
    Protected Shared Function Read(Of T As IDisposable)(component As T, open As Func(Of T, IDataReader), name As String) As List(Of String)
        ' ReadColumn must consume the reader returned by open before the Finally disposes the
        ' component. The component is disposed whether open and ReadColumn succeed or throw.
        Try
            Return TestDatabase.ReadColumn(open(component), name)
        Finally
            component.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds and adds an order-part row with fixed committed, receive and back-order values, so
    ''' quantity is the only value the tests tell these rows apart by. The row sits in the table
    ''' unsaved until an adapter's Update.
    ''' </summary>
    Protected Shared Function AddOrderPart(data As aOrderPartsDataSet, orderID As Long, partID As Long, quantity As Decimal) As aOrderPartsDataSet.aOrderPartsRow
        Dim row As aOrderPartsDataSet.aOrderPartsRow = data.aOrderParts.NewaOrderPartsRow()
        row("OrderPartIsCommitted") = False
        row("OrderPartQuantity") = quantity
        row("OrderPartReceiveQuantity") = 0D
        row("OrderPartBackOrderQuantity") = 1D
        row.PartID = partID
        row.OrderID = orderID
        data.aOrderParts.AddaOrderPartsRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Besides the two keys the note is the only value, and it is what the assertions compare to
    ''' tell the links apart.
    ''' </summary>
    Protected Shared Function AddOrderJob(data As aOrderJobsDataSet, orderID As Long, jobID As Long, note As String) As aOrderJobsDataSet.aOrderJobsRow
        Dim row As aOrderJobsDataSet.aOrderJobsRow = data.aOrderJobs.NewaOrderJobsRow()
        row("OrderJobsNote") = note
        row.OrderID = orderID
        row.JobID = jobID
        data.aOrderJobs.AddaOrderJobsRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Every row is marked primary and not emailed, with one fixed emailed date; only the supplier
    ''' key and the note vary. The updates in these tests accept supplier keys 11 and 12 without any
    ''' supplier row being saved.
    ''' </summary>
    Protected Shared Function AddOrderSupplier(data As aOrderSuppliersDataSet, orderID As Long, supplierID As Long, note As String) As aOrderSuppliersDataSet.aOrderSuppliersRow
        Dim row As aOrderSuppliersDataSet.aOrderSuppliersRow = data.aOrderSuppliers.NewaOrderSuppliersRow()
        row("OrderSuppliersSupplierID") = supplierID
        row("OrderSuppliersPrimary") = True
        row("OrderSuppliersNote") = note
        row("OrderSuppliersIsEmailed") = False
        row("OrderSuppliersEmailedDate") = New Date(2024, 4, 1)
        row("OrderSuppliersIsFollowup") = False
        row.OrderID = orderID
        data.aOrderSuppliers.AddaOrderSuppliersRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Quantity is the only varying value. The fixed receive date is what the load test reads back
    ''' to check that the date column round-trips.
    ''' </summary>
    Protected Shared Function AddReceivedOrder(data As aReceivedOrderDataSet, orderID As Long, quantity As Decimal) As aReceivedOrderDataSet.aReceivedOrderRow
        Dim row As aReceivedOrderDataSet.aReceivedOrderRow = data.aReceivedOrder.NewaReceivedOrderRow()
        row("ReceivedOrderQuantity") = quantity
        row("ReceiveOrderDate") = New Date(2024, 5, 2)
        row("ReceivedOrderBackOrder") = 0D
        row.OrderID = orderID
        data.aReceivedOrder.AddaReceivedOrderRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Stock levels are fixed. The heat number is what the tests compare, and the batch number is
    ''' derived from it, so "H1" gives "B-H1".
    ''' </summary>
    Protected Shared Function AddInventory(data As aInventoryDataSet, partID As Long, locationID As Long, heatNo As String) As aInventoryDataSet.aInventoryRow
        Dim row As aInventoryDataSet.aInventoryRow = data.aInventory.NewaInventoryRow()
        row("InventoryQuantityOnHand") = 10D
        row("InventoryOnOrder") = 0D
        row("InventoryAssigned") = False
        row("InventoryMinimumLevel") = 2D
        row("InventoryMaximumLevel") = 20D
        row("InventoryHeatNo") = heatNo
        row("InventoryBatchNo") = "B-" & heatNo
        row.PartID = partID
        row.LocationID = locationID
        data.aInventory.AddaInventoryRow(row)
        Return row
    End Function

End Class

Public Class OrdersTests
    Inherits PurchasingTestBase

    ''' <summary>
    ''' Runs before each test in the class, since xUnit makes a fresh instance per test, so every
    ''' test starts from its own TestDatabase.Create call.
    ''' </summary>
    Public Sub New()
        TestDatabase.Create()
    End Sub

    ''' <summary>
    ''' Three orders, PO1 to PO3, saved through the helper, so PO2 is the incomplete-or-not,
    ''' supplier-8 middle row whose key drives the keyed fill and reader.
    ''' </summary>
    <Fact>
    Public Sub OrdersSaveLoadPageCountChangeDeleteAndRead()
        Dim saved As aOrdersDataSet = SaveOrders("PO1", "PO2", "PO3")
        Dim id As Long = saved.aOrders(1).OrderID
        Dim adapter As New aOrdersDataAdapter()

        Dim all As New aOrdersDataSet()
        adapter.Fill(all)
        Assert.Equal({"PO1", "PO2", "PO3"}, TestDatabase.Column(all.aOrders, "OrderNumber"))
        Dim one As New aOrdersDataSet()
        adapter.Fill(one, id)
        Assert.Equal("Order PO2", CStr(one.aOrders(0)("OrderDescription")))
        ' PO2 is index 1, so its date is one day before PO1's. This check shows the date column
        ' round-trips through the adapter.
        Assert.Equal(New Date(2024, 3, 9), CDate(one.aOrders(0)("OrderDate")))
        Dim page As New aOrdersDataSet()
        ' Skipping one row and taking at most two leaves PO2 and PO3. This shows that the first
        ' number counts rows to skip, not pages; as a page number with size 2 it would have left
        ' PO3 alone.
        adapter.FillPage(page, 1, 2)
        Assert.Equal({"PO2", "PO3"}, TestDatabase.Column(page.aOrders, "OrderNumber"))
        Assert.Equal(3, adapter.GetRecordCount())

        ' As in the other adapters, the first fill parameter is the key, and once it is set the
        ' parameterless Fill returns that row first.
        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aOrdersDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aOrders(0).OrderID)

        all.aOrders(0)("OrderNumber") = "PO9"
        ' PO1 is renamed PO9 and PO3 deleted in one Update, leaving PO9 and PO2 in key order for
        ' the plain reader.
        all.aOrders(2).Delete()
        Call New aOrdersDataAdapter().Update(all)
        Assert.Equal({"PO9", "PO2"}, Read(New aOrdersDataReader(), Function(r) r.Open(), "OrderNumber"))
        Assert.Equal({"PO2"}, Read(New aOrdersDataReader(), Function(r) r.OpenByOrderID(id), "OrderNumber"))
    End Sub

    <Fact>
    Public Sub OrdersFillByUnknownKeyThrowsNotFound()
        ' Key 99 is never saved here, and the keyed Fill throws rather than leaving the set empty.
        Assert.Throws(Of aOrdersDataAdapter.aOrdersNotFoundException)(Sub() Call New aOrdersDataAdapter().Fill(New aOrdersDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub OrdersUpdateOfRowChangedSinceReadThrowsDataChanged()
        SaveOrders("PO1")
        Dim mine As New aOrdersDataSet(), theirs As New aOrdersDataSet()
        ' Both sets load the same row. Theirs is written first, so mine's original values no
        ' longer match the database and its later update must be refused.
        Call New aOrdersDataAdapter().Fill(mine)
        Call New aOrdersDataAdapter().Fill(theirs)
        theirs.aOrders(0)("OrderDescription") = "Theirs"
        Call New aOrdersDataAdapter().Update(theirs)

        mine.aOrders(0)("OrderDescription") = "Mine"
        Assert.Throws(Of aOrdersDataAdapter.aOrdersDataChangedException)(Sub() Call New aOrdersDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub OrdersDeleteOfOrderWithPartsThrowsInvalidDelete()
        Dim orders As aOrdersDataSet = SaveOrders("PO1")
        Dim parts As New aOrderPartsDataSet()
        ' The order-part row now refers to the order. Deleting the order must therefore be refused
        ' by the orders adapter with the order-parts invalid-delete exception.
        AddOrderPart(parts, orders.aOrders(0).OrderID, SaveParts(0, "P1").aParts(0).PartID, 5D)
        Call New aOrderPartsDataAdapter().Update(parts)

        orders.aOrders(0).Delete()
        Assert.Throws(Of aOrdersDataAdapter.aOrderPartsInvalidDeleteException)(Sub() Call New aOrdersDataAdapter().Update(orders))
    End Sub

    <Fact>
    Public Sub OrderPartsSaveLoadPageCountChangeDeleteAndRead()
        Dim orders As aOrdersDataSet = SaveOrders("PO1", "PO2")
        Dim order1 As Long = orders.aOrders(0).OrderID, order2 As Long = orders.aOrders(1).OrderID
        Dim parts As aPartsDataSet = SaveParts(0, "P1", "P2")
        Dim part1 As Long = parts.aParts(0).PartID, part2 As Long = parts.aParts(1).PartID
        ' Three links: order1 with part1 (quantity 5) and part2 (6), and order2 with part1 (7).
        ' The quantities are how every assertion below tells them apart.
        Dim data As New aOrderPartsDataSet()
        AddOrderPart(data, order1, part1, 5D)
        AddOrderPart(data, order1, part2, 6D)
        AddOrderPart(data, order2, part1, 7D)
        Call New aOrderPartsDataAdapter().Update(data)
        ' Index 1 is the quantity-6 row, the one the keyed Fill must return.
        Dim id As Long = data.aOrderParts(1).OrderPartID
        Dim adapter As New aOrderPartsDataAdapter()

        Dim one As New aOrderPartsDataSet()
        adapter.Fill(one, id)
        Assert.Equal(6D, CDec(one.aOrderParts(0)("OrderPartQuantity")))
        Dim byOrder As New aOrderPartsDataSet()
        adapter.FillByOrderID(byOrder, order1)
        ' Column returns strings, so the 5D quantity reads as "5". Order1 owns 5 and 6, and part1
        ' owns 5 and 7.
        Assert.Equal({"5", "6"}, TestDatabase.Column(byOrder.aOrderParts, "OrderPartQuantity"))
        Dim byPart As New aOrderPartsDataSet()
        adapter.FillByPartID(byPart, part1)
        Assert.Equal({"5", "7"}, TestDatabase.Column(byPart.aOrderParts, "OrderPartQuantity"))
        Dim page As New aOrderPartsDataSet()
        ' Skipping one of all three rows in key order leaves 6. Skipping the first of order1's
        ' rows (5, 6) also leaves 6, and skipping the first of part1's rows (5, 7) leaves 7.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"6"}, TestDatabase.Column(page.aOrderParts, "OrderPartQuantity"))
        Dim pageByOrder As New aOrderPartsDataSet()
        adapter.FillPageByOrderID(pageByOrder, order1, 1, 5)
        Assert.Equal({"6"}, TestDatabase.Column(pageByOrder.aOrderParts, "OrderPartQuantity"))
        Dim pageByPart As New aOrderPartsDataSet()
        adapter.FillPageByPartID(pageByPart, part1, 1, 5)
        Assert.Equal({"7"}, TestDatabase.Column(pageByPart.aOrderParts, "OrderPartQuantity"))
        ' Counts follow the same links: three in all, two for order1, and only the 6 row for
        ' part2.
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByOrderID(order1))
        Assert.Equal(1, adapter.GetRecordCountByPartID(part2))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aOrderPartsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aOrderParts(0).OrderPartID)

        Dim all As New aOrderPartsDataSet()
        Call New aOrderPartsDataAdapter().Fill(all)
        all.aOrderParts(0)("OrderPartQuantity") = 8D
        ' The 5 row becomes 8 and the 6 row is deleted, leaving 8 for order1 and part1, and 7 for
        ' order2 and part1.
        all.aOrderParts(1).Delete()
        Call New aOrderPartsDataAdapter().Update(all)
        Assert.Equal({"8", "7"}, Read(New aOrderPartsDataReader(), Function(r) r.Open(), "OrderPartQuantity"))
        ' After the Update the deleted row is gone from the table, so index 1 is now the row with
        ' quantity 7.
        Assert.Equal({"7"}, Read(New aOrderPartsDataReader(), Function(r) r.OpenByOrderPartID(all.aOrderParts(1).OrderPartID), "OrderPartQuantity"))
        Assert.Equal({"8"}, Read(New aOrderPartsDataReader(), Function(r) r.OpenByOrderID(order1), "OrderPartQuantity"))
        Assert.Equal({"8", "7"}, Read(New aOrderPartsDataReader(), Function(r) r.OpenByPartID(part1), "OrderPartQuantity"))
        ' Each delete returns how many rows it removed: order2's 7 row, then part1's remaining 8
        ' row. The final count of 0 proves nothing else was left.
        Assert.Equal(1, New aOrderPartsDataReader().DeleteByOrderID(order2))
        Assert.Equal(1, New aOrderPartsDataReader().DeleteByPartID(part1))
        Assert.Equal(0, New aOrderPartsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub OrderPartsFillByUnknownKeyThrowsNotFound()
        Assert.Throws(Of aOrderPartsDataAdapter.aOrderPartsNotFoundException)(Sub() Call New aOrderPartsDataAdapter().Fill(New aOrderPartsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub OrderPartsSaveWithMissingOrderThrowsForeignKeyNotFound()
        Dim data As New aOrderPartsDataSet()
        ' Order key 99 is never saved here, while the part is. The update must therefore fail on
        ' the order link with the foreign-key exception.
        AddOrderPart(data, 99L, SaveParts(0, "P1").aParts(0).PartID, 5D)
        Assert.Throws(Of aOrderPartsDataAdapter.aOrdersForeignKeyNotFoundException)(Sub() Call New aOrderPartsDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub OrderPartsUpdateOfRowChangedSinceReadThrowsDataChanged()
        Dim data As New aOrderPartsDataSet()
        AddOrderPart(data, SaveOrders("PO1").aOrders(0).OrderID, SaveParts(0, "P1").aParts(0).PartID, 5D)
        ' The link is saved first so that both sets below load the same row. The later of the two
        ' conflicting updates must then be refused.
        Call New aOrderPartsDataAdapter().Update(data)
        Dim mine As New aOrderPartsDataSet(), theirs As New aOrderPartsDataSet()
        Call New aOrderPartsDataAdapter().Fill(mine)
        Call New aOrderPartsDataAdapter().Fill(theirs)
        theirs.aOrderParts(0)("OrderPartQuantity") = 6D
        Call New aOrderPartsDataAdapter().Update(theirs)

        mine.aOrderParts(0)("OrderPartQuantity") = 7D
        Assert.Throws(Of aOrderPartsDataAdapter.aOrderPartsDataChangedException)(Sub() Call New aOrderPartsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub OrderJobsSaveLoadPageCountChangeDeleteAndRead()
        Dim orders As aOrdersDataSet = SaveOrders("PO1", "PO2")
        Dim order1 As Long = orders.aOrders(0).OrderID, order2 As Long = orders.aOrders(1).OrderID
        ' Jobs go straight into the database through SaveJob, each with its own company.
        Dim job1 As Long = SaveJob("J1"), job2 As Long = SaveJob("J2")
        Dim data As New aOrderJobsDataSet()
        AddOrderJob(data, order1, job1, "a")
        AddOrderJob(data, order1, job2, "b")
        AddOrderJob(data, order2, job1, "c")
        Call New aOrderJobsDataAdapter().Update(data)
        ' Index 1 is note "b", the link of order1 with job2.
        Dim id As Long = data.aOrderJobs(1).OrderJobsID
        Dim adapter As New aOrderJobsDataAdapter()

        Dim one As New aOrderJobsDataSet()
        adapter.Fill(one, id)
        Assert.Equal("b", CStr(one.aOrderJobs(0)("OrderJobsNote")))
        Dim byOrder As New aOrderJobsDataSet()
        adapter.FillByOrderID(byOrder, order1)
        Assert.Equal({"a", "b"}, TestDatabase.Column(byOrder.aOrderJobs, "OrderJobsNote"))
        Dim byJob As New aOrderJobsDataSet()
        adapter.FillByJobID(byJob, job1)
        ' Order1 owns "a" and "b", and job1 owns "a" and "c".
        Assert.Equal({"a", "c"}, TestDatabase.Column(byJob.aOrderJobs, "OrderJobsNote"))
        Dim page As New aOrderJobsDataSet()
        ' Paging skips the first match as in the order-parts test. Over all rows that leaves "b",
        ' over order1's rows it leaves "b", and over job1's rows ("a", "c") it leaves "c".
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"b"}, TestDatabase.Column(page.aOrderJobs, "OrderJobsNote"))
        Dim pageByOrder As New aOrderJobsDataSet()
        adapter.FillPageByOrderID(pageByOrder, order1, 1, 5)
        Assert.Equal({"b"}, TestDatabase.Column(pageByOrder.aOrderJobs, "OrderJobsNote"))
        Dim pageByJob As New aOrderJobsDataSet()
        adapter.FillPageByJobID(pageByJob, job1, 1, 5)
        Assert.Equal({"c"}, TestDatabase.Column(pageByJob.aOrderJobs, "OrderJobsNote"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByOrderID(order1))
        ' Job2 has only the "b" link.
        Assert.Equal(1, adapter.GetRecordCountByJobID(job2))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aOrderJobsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aOrderJobs(0).OrderJobsID)

        Dim all As New aOrderJobsDataSet()
        Call New aOrderJobsDataAdapter().Fill(all)
        all.aOrderJobs(0)("OrderJobsNote") = "z"
        ' Note "a" becomes "z" and "b" is deleted, leaving "z" (order1, job1) and "c" (order2,
        ' job1). After the Update, index 1 is "c".
        all.aOrderJobs(1).Delete()
        Call New aOrderJobsDataAdapter().Update(all)
        Assert.Equal({"z", "c"}, Read(New aOrderJobsDataReader(), Function(r) r.Open(), "OrderJobsNote"))
        Assert.Equal({"c"}, Read(New aOrderJobsDataReader(), Function(r) r.OpenByOrderJobsID(all.aOrderJobs(1).OrderJobsID), "OrderJobsNote"))
        Assert.Equal({"z"}, Read(New aOrderJobsDataReader(), Function(r) r.OpenByOrderID(order1), "OrderJobsNote"))
        Assert.Equal({"z", "c"}, Read(New aOrderJobsDataReader(), Function(r) r.OpenByJobID(job1), "OrderJobsNote"))
        ' Order2 owns only "c", and job1 then still owns "z", so each delete removes one row and
        ' none remain.
        Assert.Equal(1, New aOrderJobsDataReader().DeleteByOrderID(order2))
        Assert.Equal(1, New aOrderJobsDataReader().DeleteByJobID(job1))
        Assert.Equal(0, New aOrderJobsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub OrderJobsFillByUnknownKeyThrowsNotFound()
        ' Key 99 is never saved, so the keyed Fill must throw the not-found exception.
        Assert.Throws(Of aOrderJobsDataAdapter.aOrderJobsNotFoundException)(Sub() Call New aOrderJobsDataAdapter().Fill(New aOrderJobsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub OrderJobsSaveWithMissingJobThrowsForeignKeyNotFound()
        Dim data As New aOrderJobsDataSet()
        ' The order is saved and job key 99 is not, so the update must fail on the job link.
        AddOrderJob(data, SaveOrders("PO1").aOrders(0).OrderID, 99L, "a")
        Assert.Throws(Of aOrderJobsDataAdapter.aJobsForeignKeyNotFoundException)(Sub() Call New aOrderJobsDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub OrderJobsUpdateOfRowChangedSinceReadThrowsDataChanged()
        Dim data As New aOrderJobsDataSet()
        ' The job and order are saved first so that the link row itself can be written and then
        ' loaded twice.
        AddOrderJob(data, SaveOrders("PO1").aOrders(0).OrderID, SaveJob("J1"), "a")
        Call New aOrderJobsDataAdapter().Update(data)
        Dim mine As New aOrderJobsDataSet(), theirs As New aOrderJobsDataSet()
        Call New aOrderJobsDataAdapter().Fill(mine)
        Call New aOrderJobsDataAdapter().Fill(theirs)
        theirs.aOrderJobs(0)("OrderJobsNote") = "theirs"
        Call New aOrderJobsDataAdapter().Update(theirs)

        mine.aOrderJobs(0)("OrderJobsNote") = "mine"
        Assert.Throws(Of aOrderJobsDataAdapter.aOrderJobsDataChangedException)(Sub() Call New aOrderJobsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub OrderSuppliersSaveLoadPageCountChangeDeleteAndRead()
        Dim orders As aOrdersDataSet = SaveOrders("PO1", "PO2")
        Dim order1 As Long = orders.aOrders(0).OrderID, order2 As Long = orders.aOrders(1).OrderID
        Dim data As New aOrderSuppliersDataSet()
        ' Order1 links to suppliers 11 and 12, and order2 to 11; the notes "a", "b" and "c" tell
        ' the rows apart.
        AddOrderSupplier(data, order1, 11L, "a")
        AddOrderSupplier(data, order1, 12L, "b")
        AddOrderSupplier(data, order2, 11L, "c")
        Call New aOrderSuppliersDataAdapter().Update(data)
        Dim id As Long = data.aOrderSuppliers(1).OrderSuppliersID
        Dim adapter As New aOrderSuppliersDataAdapter()

        Dim one As New aOrderSuppliersDataSet()
        adapter.Fill(one, id)
        Assert.Equal("b", CStr(one.aOrderSuppliers(0)("OrderSuppliersNote")))
        ' The fixed emailed date from AddOrderSupplier must come back unchanged through the keyed
        ' Fill.
        Assert.Equal(New Date(2024, 4, 1), CDate(one.aOrderSuppliers(0)("OrderSuppliersEmailedDate")))
        Dim byOrder As New aOrderSuppliersDataSet()
        adapter.FillByOrderID(byOrder, order1)
        Assert.Equal({"a", "b"}, TestDatabase.Column(byOrder.aOrderSuppliers, "OrderSuppliersNote"))
        Dim page As New aOrderSuppliersDataSet()
        ' Skipping one of all rows leaves "b", and skipping the first of order1's two rows leaves
        ' "b" too.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"b"}, TestDatabase.Column(page.aOrderSuppliers, "OrderSuppliersNote"))
        Dim pageByOrder As New aOrderSuppliersDataSet()
        adapter.FillPageByOrderID(pageByOrder, order1, 1, 5)
        Assert.Equal({"b"}, TestDatabase.Column(pageByOrder.aOrderSuppliers, "OrderSuppliersNote"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByOrderID(order1))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aOrderSuppliersDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aOrderSuppliers(0).OrderSuppliersID)

        Dim all As New aOrderSuppliersDataSet()
        Call New aOrderSuppliersDataAdapter().Fill(all)
        all.aOrderSuppliers(0)("OrderSuppliersNote") = "z"
        ' Note "a" becomes "z" and "b" is deleted. After the Update, index 1 is "c", the only row
        ' left for order2.
        all.aOrderSuppliers(1).Delete()
        Call New aOrderSuppliersDataAdapter().Update(all)
        Assert.Equal({"z", "c"}, Read(New aOrderSuppliersDataReader(), Function(r) r.Open(), "OrderSuppliersNote"))
        Assert.Equal({"c"}, Read(New aOrderSuppliersDataReader(), Function(r) r.OpenByOrderSuppliersID(all.aOrderSuppliers(1).OrderSuppliersID), "OrderSuppliersNote"))
        Assert.Equal({"z"}, Read(New aOrderSuppliersDataReader(), Function(r) r.OpenByOrderID(order1), "OrderSuppliersNote"))
        ' Removing order2's single link leaves only "z", hence the count of 1.
        Assert.Equal(1, New aOrderSuppliersDataReader().DeleteByOrderID(order2))
        Assert.Equal(1, New aOrderSuppliersDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub OrderSuppliersFillByUnknownKeyThrowsNotFound()
        ' Key 99 is never saved here, so the keyed Fill must throw.
        Assert.Throws(Of aOrderSuppliersDataAdapter.aOrderSuppliersNotFoundException)(Sub() Call New aOrderSuppliersDataAdapter().Fill(New aOrderSuppliersDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub OrderSuppliersSaveWithMissingOrderThrowsForeignKeyNotFound()
        Dim data As New aOrderSuppliersDataSet()
        ' Order 99 is never saved. Supplier 11 needs no row of its own, so only the order link can
        ' fail.
        AddOrderSupplier(data, 99L, 11L, "a")
        Assert.Throws(Of aOrderSuppliersDataAdapter.aOrdersForeignKeyNotFoundException)(Sub() Call New aOrderSuppliersDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub OrderSuppliersUpdateOfRowChangedSinceReadThrowsDataChanged()
        Dim data As New aOrderSuppliersDataSet()
        ' One saved link, loaded into two sets; the second update of the same row must be refused.
        AddOrderSupplier(data, SaveOrders("PO1").aOrders(0).OrderID, 11L, "a")
        Call New aOrderSuppliersDataAdapter().Update(data)
        Dim mine As New aOrderSuppliersDataSet(), theirs As New aOrderSuppliersDataSet()
        Call New aOrderSuppliersDataAdapter().Fill(mine)
        Call New aOrderSuppliersDataAdapter().Fill(theirs)
        theirs.aOrderSuppliers(0)("OrderSuppliersNote") = "theirs"
        Call New aOrderSuppliersDataAdapter().Update(theirs)

        mine.aOrderSuppliers(0)("OrderSuppliersNote") = "mine"
        Assert.Throws(Of aOrderSuppliersDataAdapter.aOrderSuppliersDataChangedException)(Sub() Call New aOrderSuppliersDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub ReceivedOrdersSaveLoadPageCountChangeDeleteAndRead()
        Dim orders As aOrdersDataSet = SaveOrders("PO1", "PO2")
        Dim order1 As Long = orders.aOrders(0).OrderID, order2 As Long = orders.aOrders(1).OrderID
        Dim data As New aReceivedOrderDataSet()
        ' Order1 receives 1 and 2, and order2 receives 3. The quantities identify the rows below.
        AddReceivedOrder(data, order1, 1D)
        AddReceivedOrder(data, order1, 2D)
        AddReceivedOrder(data, order2, 3D)
        Call New aReceivedOrderDataAdapter().Update(data)
        Dim id As Long = data.aReceivedOrder(1).ReceivedOrderID
        Dim adapter As New aReceivedOrderDataAdapter()

        Dim one As New aReceivedOrderDataSet()
        adapter.Fill(one, id)
        Assert.Equal(2D, CDec(one.aReceivedOrder(0)("ReceivedOrderQuantity")))
        ' The fixed receive date must round-trip, along with the quantity of the keyed row.
        Assert.Equal(New Date(2024, 5, 2), CDate(one.aReceivedOrder(0)("ReceiveOrderDate")))
        Dim byOrder As New aReceivedOrderDataSet()
        adapter.FillByOrderID(byOrder, order1)
        Assert.Equal({"1", "2"}, TestDatabase.Column(byOrder.aReceivedOrder, "ReceivedOrderQuantity"))
        Dim page As New aReceivedOrderDataSet()
        ' Skipping one of all three rows leaves 2, and skipping the first of order1's rows (1, 2)
        ' leaves 2 as well.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"2"}, TestDatabase.Column(page.aReceivedOrder, "ReceivedOrderQuantity"))
        Dim pageByOrder As New aReceivedOrderDataSet()
        adapter.FillPageByOrderID(pageByOrder, order1, 1, 5)
        Assert.Equal({"2"}, TestDatabase.Column(pageByOrder.aReceivedOrder, "ReceivedOrderQuantity"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByOrderID(order1))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aReceivedOrderDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aReceivedOrder(0).ReceivedOrderID)

        Dim all As New aReceivedOrderDataSet()
        Call New aReceivedOrderDataAdapter().Fill(all)
        all.aReceivedOrder(0)("ReceivedOrderQuantity") = 9D
        ' Quantity 1 becomes 9 and the 2 row is deleted, leaving 9 for order1 and 3 for order2;
        ' index 1 is then the 3 row.
        all.aReceivedOrder(1).Delete()
        Call New aReceivedOrderDataAdapter().Update(all)
        Assert.Equal({"9", "3"}, Read(New aReceivedOrderDataReader(), Function(r) r.Open(), "ReceivedOrderQuantity"))
        Assert.Equal({"3"}, Read(New aReceivedOrderDataReader(), Function(r) r.OpenByReceivedOrderID(all.aReceivedOrder(1).ReceivedOrderID), "ReceivedOrderQuantity"))
        Assert.Equal({"9"}, Read(New aReceivedOrderDataReader(), Function(r) r.OpenByOrderID(order1), "ReceivedOrderQuantity"))
        ' Removing order2's single row leaves only the 9 row.
        Assert.Equal(1, New aReceivedOrderDataReader().DeleteByOrderID(order2))
        Assert.Equal(1, New aReceivedOrderDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub ReceivedOrdersFillByUnknownKeyThrowsNotFound()
        ' Key 99 is never saved, so the keyed Fill must throw.
        Assert.Throws(Of aReceivedOrderDataAdapter.aReceivedOrderNotFoundException)(Sub() Call New aReceivedOrderDataAdapter().Fill(New aReceivedOrderDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub ReceivedOrdersSaveWithMissingOrderThrowsForeignKeyNotFound()
        Dim data As New aReceivedOrderDataSet()
        AddReceivedOrder(data, 99L, 1D)
        ' Order 99 is never saved, so the update must fail on the order link.
        Assert.Throws(Of aReceivedOrderDataAdapter.aOrdersForeignKeyNotFoundException)(Sub() Call New aReceivedOrderDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub ReceivedOrdersUpdateOfRowChangedSinceReadThrowsDataChanged()
        Dim data As New aReceivedOrderDataSet()
        ' The receipt is saved against a real order, and then both sets load it.
        AddReceivedOrder(data, SaveOrders("PO1").aOrders(0).OrderID, 1D)
        Call New aReceivedOrderDataAdapter().Update(data)
        Dim mine As New aReceivedOrderDataSet(), theirs As New aReceivedOrderDataSet()
        Call New aReceivedOrderDataAdapter().Fill(mine)
        Call New aReceivedOrderDataAdapter().Fill(theirs)
        theirs.aReceivedOrder(0)("ReceivedOrderQuantity") = 2D
        Call New aReceivedOrderDataAdapter().Update(theirs)

        mine.aReceivedOrder(0)("ReceivedOrderQuantity") = 3D
        Assert.Throws(Of aReceivedOrderDataAdapter.aReceivedOrderDataChangedException)(Sub() Call New aReceivedOrderDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub InvoicesSaveLoadPageCountChangeDeleteAndRead()
        Dim data As New aInvoicesDataSet()
        ' AddaInvoicesRow takes the description directly, so no helper is needed. "Paint" at index
        ' 1 is the keyed row.
        data.aInvoices.AddaInvoicesRow("Steel")
        data.aInvoices.AddaInvoicesRow("Paint")
        data.aInvoices.AddaInvoicesRow("Bolts")
        Call New aInvoicesDataAdapter().Update(data)
        Dim id As Long = data.aInvoices(1).InvoiceID
        Dim adapter As New aInvoicesDataAdapter()

        Dim one As New aInvoicesDataSet()
        adapter.Fill(one, id)
        Assert.Equal("Paint", CStr(one.aInvoices(0)("InvoiceDescription")))
        Dim page As New aInvoicesDataSet()
        ' Skipping one of three leaves "Paint".
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Paint"}, TestDatabase.Column(page.aInvoices, "InvoiceDescription"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aInvoicesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aInvoices(0).InvoiceID)

        Dim all As New aInvoicesDataSet()
        Call New aInvoicesDataAdapter().Fill(all)
        all.aInvoices(0)("InvoiceDescription") = "Plate"
        ' Steel becomes Plate and Bolts is deleted, leaving Plate then Paint. The keyed reader
        ' still finds Paint by its unchanged key.
        all.aInvoices(2).Delete()
        Call New aInvoicesDataAdapter().Update(all)
        Assert.Equal({"Plate", "Paint"}, Read(New aInvoicesDataReader(), Function(r) r.Open(), "InvoiceDescription"))
        Assert.Equal({"Paint"}, Read(New aInvoicesDataReader(), Function(r) r.OpenByInvoiceID(id), "InvoiceDescription"))
    End Sub

    <Fact>
    Public Sub InvoicesFillByUnknownKeyThrowsNotFound()
        ' Key 99 is never saved, so the keyed Fill must throw.
        Assert.Throws(Of aInvoicesDataAdapter.aInvoicesNotFoundException)(Sub() Call New aInvoicesDataAdapter().Fill(New aInvoicesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub InvoicesUpdateOfRowChangedSinceReadThrowsDataChanged()
        Dim data As New aInvoicesDataSet()
        data.aInvoices.AddaInvoicesRow("Steel")
        Call New aInvoicesDataAdapter().Update(data)
        Dim mine As New aInvoicesDataSet(), theirs As New aInvoicesDataSet()
        Call New aInvoicesDataAdapter().Fill(mine)
        Call New aInvoicesDataAdapter().Fill(theirs)
        theirs.aInvoices(0)("InvoiceDescription") = "Theirs"
        ' Theirs writes first, so mine's later update of the same row must be refused.
        Call New aInvoicesDataAdapter().Update(theirs)

        mine.aInvoices(0)("InvoiceDescription") = "Mine"
        Assert.Throws(Of aInvoicesDataAdapter.aInvoicesDataChangedException)(Sub() Call New aInvoicesDataAdapter().Update(mine))
    End Sub

End Class

Public Class PartsTests
    Inherits PurchasingTestBase

    Public Sub New()
        ' Each test in this class gets its own TestDatabase.Create call through a fresh instance.
        TestDatabase.Create()
    End Sub

    <Fact>
    Public Sub PartCategoriesSaveLoadPageCountChangeDeleteAndRead()
        ' Index 1, "Plate", is the key used by the single-row Fill and by the keyed reader after
        ' the update.
        Dim saved As aPartCategoriesDataSet = SaveCategories("Pipe", "Plate", "Flange")
        Dim id As Long = saved.aPartCategories(1).PartCategoryID
        Dim adapter As New aPartCategoriesDataAdapter()

        Dim all As New aPartCategoriesDataSet()
        adapter.Fill(all)
        Assert.Equal(3, all.aPartCategories.Count)
        Dim one As New aPartCategoriesDataSet()
        adapter.Fill(one, id)
        Assert.Equal("Plate", CStr(one.aPartCategories(0)("PartCategoryDescription")))
        Dim page As New aPartCategoriesDataSet()
        ' Skipping one of the three categories in key order leaves "Plate".
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"Plate"}, TestDatabase.Column(page.aPartCategories, "PartCategoryDescription"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aPartCategoriesDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aPartCategories(0).PartCategoryID)

        all.aPartCategories(0)("PartCategoryDescription") = "Tube"
        ' Pipe becomes Tube and Flange is deleted, leaving Tube then Plate.
        all.aPartCategories(2).Delete()
        Call New aPartCategoriesDataAdapter().Update(all)
        Assert.Equal({"Tube", "Plate"}, Read(New aPartCategoriesDataReader(), Function(r) r.Open(), "PartCategoryDescription"))
        Assert.Equal({"Plate"}, Read(New aPartCategoriesDataReader(), Function(r) r.OpenByPartCategoryID(id), "PartCategoryDescription"))
    End Sub

    <Fact>
    Public Sub PartCategoriesFillByUnknownKeyThrowsNotFound()
        ' Key 99 is never saved, so the keyed Fill must throw.
        Assert.Throws(Of aPartCategoriesDataAdapter.aPartCategoriesNotFoundException)(Sub() Call New aPartCategoriesDataAdapter().Fill(New aPartCategoriesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub PartCategoriesUpdateOfRowChangedSinceReadThrowsDataChanged()
        SaveCategories("Pipe")
        Dim mine As New aPartCategoriesDataSet(), theirs As New aPartCategoriesDataSet()
        Call New aPartCategoriesDataAdapter().Fill(mine)
        Call New aPartCategoriesDataAdapter().Fill(theirs)
        theirs.aPartCategories(0)("PartCategoryDescription") = "Theirs"
        ' Theirs is written first, so mine's update of the same row must fail.
        Call New aPartCategoriesDataAdapter().Update(theirs)

        mine.aPartCategories(0)("PartCategoryDescription") = "Mine"
        Assert.Throws(Of aPartCategoriesDataAdapter.aPartCategoriesDataChangedException)(Sub() Call New aPartCategoriesDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub PartCategoriesDeleteOfCategoryWithPartsThrowsInvalidDelete()
        Dim categories As aPartCategoriesDataSet = SaveCategories("Pipe")
        ' The saved part refers to the category, so deleting the category must fail with the parts
        ' invalid-delete exception.
        SaveParts(categories.aPartCategories(0).PartCategoryID, "P1")
        categories.aPartCategories(0).Delete()
        Assert.Throws(Of aPartCategoriesDataAdapter.aPartsInvalidDeleteException)(Sub() Call New aPartCategoriesDataAdapter().Update(categories))
    End Sub

    <Fact>
    Public Sub PartsSaveLoadPageCountChangeDeleteAndRead()
        Dim categories As aPartCategoriesDataSet = SaveCategories("Pipe", "Plate")
        Dim pipe As Long = categories.aPartCategories(0).PartCategoryID, plate As Long = categories.aPartCategories(1).PartCategoryID
        ' One unit for all three parts: the by-unit fill and count cover every part, while the
        ' categories split them two for pipe and one for plate.
        Dim unit As Long = SaveMeasureUnit()
        Dim data As New aPartsDataSet()
        data.aParts.AddaPartsRow(NewPart(data, "P1", pipe, unit))
        data.aParts.AddaPartsRow(NewPart(data, "P2", pipe, unit))
        data.aParts.AddaPartsRow(NewPart(data, "P3", plate, unit))
        Call New aPartsDataAdapter().Update(data)
        ' Index 1 is P2, whose description and last purchase date are read back by key.
        Dim id As Long = data.aParts(1).PartID
        Dim adapter As New aPartsDataAdapter()

        Dim one As New aPartsDataSet()
        adapter.Fill(one, id)
        Assert.Equal("Part P2", CStr(one.aParts(0)("PartDescription")))
        Assert.Equal(New Date(2024, 2, 1), CDate(one.aParts(0)("PartLastPurchaseDate")))
        Dim byCategory As New aPartsDataSet()
        adapter.FillByPartCategoryID(byCategory, pipe)
        Assert.Equal({"P1", "P2"}, TestDatabase.Column(byCategory.aParts, "PartNumber"))
        Dim byUnit As New aPartsDataSet()
        adapter.FillByMeasureUnitID(byUnit, unit)
        Assert.Equal(3, byUnit.aParts.Count)
        Dim page As New aPartsDataSet()
        ' Skipping one of all rows leaves P2. Skipping the first of pipe's P1 and P2 also leaves
        ' P2, and skipping two of the unit's three rows leaves P3.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"P2"}, TestDatabase.Column(page.aParts, "PartNumber"))
        Dim pageByCategory As New aPartsDataSet()
        adapter.FillPageByPartCategoryID(pageByCategory, pipe, 1, 5)
        Assert.Equal({"P2"}, TestDatabase.Column(pageByCategory.aParts, "PartNumber"))
        Dim pageByUnit As New aPartsDataSet()
        adapter.FillPageByMeasureUnitID(pageByUnit, unit, 2, 5)
        Assert.Equal({"P3"}, TestDatabase.Column(pageByUnit.aParts, "PartNumber"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(1, adapter.GetRecordCountByPartCategoryID(plate))
        Assert.Equal(3, adapter.GetRecordCountByMeasureUnitID(unit))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aPartsDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aParts(0).PartID)

        Dim all As New aPartsDataSet()
        Call New aPartsDataAdapter().Fill(all)
        all.aParts(0)("PartNumber") = "P9"
        ' P1 becomes P9 and P2 is deleted, leaving P9 in pipe and P3 in plate; index 1 is then P3.
        all.aParts(1).Delete()
        Call New aPartsDataAdapter().Update(all)
        Assert.Equal({"P9", "P3"}, Read(New aPartsDataReader(), Function(r) r.Open(), "PartNumber"))
        Assert.Equal({"P3"}, Read(New aPartsDataReader(), Function(r) r.OpenByPartID(all.aParts(1).PartID), "PartNumber"))
        Assert.Equal({"P9"}, Read(New aPartsDataReader(), Function(r) r.OpenByPartCategoryID(pipe), "PartNumber"))
        Assert.Equal({"P9", "P3"}, Read(New aPartsDataReader(), Function(r) r.OpenByMeasureUnitID(unit), "PartNumber"))
        ' Plate holds only P3, and the unit then holds only P9, so each delete removes one row and
        ' the count ends at 0.
        Assert.Equal(1, New aPartsDataReader().DeleteByPartCategoryID(plate))
        Assert.Equal(1, New aPartsDataReader().DeleteByMeasureUnitID(unit))
        Assert.Equal(0, New aPartsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub PartsFillByUnknownKeyThrowsNotFound()
        ' Key 99 is never saved, so the keyed Fill must throw.
        Assert.Throws(Of aPartsDataAdapter.aPartsNotFoundException)(Sub() Call New aPartsDataAdapter().Fill(New aPartsDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub PartsSaveWithMissingCategoryThrowsForeignKeyNotFound()
        Dim data As New aPartsDataSet()
        ' The unit is saved and category 99 is not, so the update must fail on the category link.
        data.aParts.AddaPartsRow(NewPart(data, "P1", 99L, SaveMeasureUnit()))
        Assert.Throws(Of aPartsDataAdapter.aPartCategoriesForeignKeyNotFoundException)(Sub() Call New aPartsDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub PartsUpdateOfRowChangedSinceReadThrowsDataChanged()
        SaveParts(0, "P1")
        Dim mine As New aPartsDataSet(), theirs As New aPartsDataSet()
        Call New aPartsDataAdapter().Fill(mine)
        Call New aPartsDataAdapter().Fill(theirs)
        theirs.aParts(0)("PartName") = "Theirs"
        ' The part is changed by theirs first, so mine's update of the same row must be refused.
        Call New aPartsDataAdapter().Update(theirs)

        mine.aParts(0)("PartName") = "Mine"
        Assert.Throws(Of aPartsDataAdapter.aPartsDataChangedException)(Sub() Call New aPartsDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub PartsDeleteOfPartInInventoryThrowsInvalidDelete()
        Dim parts As aPartsDataSet = SaveParts(0, "P1")
        Dim inventory As New aInventoryDataSet()
        ' Stocking the part at a saved location makes an inventory row refer to it. The part's
        ' later delete must then be refused with the inventory invalid-delete exception.
        AddInventory(inventory, parts.aParts(0).PartID, SaveLocation("Yard"), "H1")
        Call New aInventoryDataAdapter().Update(inventory)

        parts.aParts(0).Delete()
        Assert.Throws(Of aPartsDataAdapter.aInventoryInvalidDeleteException)(Sub() Call New aPartsDataAdapter().Update(parts))
    End Sub

    <Fact>
    Public Sub InventorySaveLoadPageCountChangeDeleteAndRead()
        Dim parts As aPartsDataSet = SaveParts(0, "P1", "P2")
        Dim part1 As Long = parts.aParts(0).PartID, part2 As Long = parts.aParts(1).PartID
        Dim yard As Long = SaveLocation("Yard"), shed As Long = SaveLocation("Shed")
        Dim data As New aInventoryDataSet()
        ' Part1 is stocked at yard (H1) and at shed (H3), and part2 at yard (H2). The heat numbers
        ' identify the rows.
        AddInventory(data, part1, yard, "H1")
        AddInventory(data, part2, yard, "H2")
        AddInventory(data, part1, shed, "H3")
        Call New aInventoryDataAdapter().Update(data)
        Dim id As Long = data.aInventory(1).InventoryID
        Dim adapter As New aInventoryDataAdapter()

        Dim one As New aInventoryDataSet()
        adapter.Fill(one, id)
        Assert.Equal("H2", CStr(one.aInventory(0)("InventoryHeatNo")))
        Dim byPart As New aInventoryDataSet()
        adapter.FillByPartID(byPart, part1)
        ' Part1 owns H1 and H3, and yard holds H1 and H2.
        Assert.Equal({"H1", "H3"}, TestDatabase.Column(byPart.aInventory, "InventoryHeatNo"))
        Dim byLocation As New aInventoryDataSet()
        adapter.FillByLocationID(byLocation, yard)
        Assert.Equal({"H1", "H2"}, TestDatabase.Column(byLocation.aInventory, "InventoryHeatNo"))
        Dim page As New aInventoryDataSet()
        ' Skipping one of all rows leaves H2. Skipping the first of part1's rows (H1, H3) leaves
        ' H3, and skipping the first of yard's rows (H1, H2) leaves H2.
        adapter.FillPage(page, 1, 1)
        Assert.Equal({"H2"}, TestDatabase.Column(page.aInventory, "InventoryHeatNo"))
        Dim pageByPart As New aInventoryDataSet()
        adapter.FillPageByPartID(pageByPart, part1, 1, 5)
        Assert.Equal({"H3"}, TestDatabase.Column(pageByPart.aInventory, "InventoryHeatNo"))
        Dim pageByLocation As New aInventoryDataSet()
        adapter.FillPageByLocationID(pageByLocation, yard, 1, 5)
        Assert.Equal({"H2"}, TestDatabase.Column(pageByLocation.aInventory, "InventoryHeatNo"))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByPartID(part1))
        Assert.Equal(1, adapter.GetRecordCountByLocationID(shed))

        Dim parameters As IDataParameter() = adapter.GetFillParameters()
        parameters(0).Value = id
        Dim byParameter As New aInventoryDataSet()
        adapter.Fill(byParameter)
        Assert.Equal(id, byParameter.aInventory(0).InventoryID)

        Dim all As New aInventoryDataSet()
        Call New aInventoryDataAdapter().Fill(all)
        all.aInventory(0)("InventoryHeatNo") = "H9"
        ' H1 becomes H9 and H2 is deleted, leaving H9 (part1, yard) and H3 (part1, shed); index 1
        ' is then H3.
        all.aInventory(1).Delete()
        Call New aInventoryDataAdapter().Update(all)
        Assert.Equal({"H9", "H3"}, Read(New aInventoryDataReader(), Function(r) r.Open(), "InventoryHeatNo"))
        Assert.Equal({"H3"}, Read(New aInventoryDataReader(), Function(r) r.OpenByInventoryID(all.aInventory(1).InventoryID), "InventoryHeatNo"))
        Assert.Equal({"H9", "H3"}, Read(New aInventoryDataReader(), Function(r) r.OpenByPartID(part1), "InventoryHeatNo"))
        Assert.Equal({"H9"}, Read(New aInventoryDataReader(), Function(r) r.OpenByLocationID(yard), "InventoryHeatNo"))
        ' Shed holds only H3, then part1 holds only H9, so each delete removes one row.
        Assert.Equal(1, New aInventoryDataReader().DeleteByLocationID(shed))
        Assert.Equal(1, New aInventoryDataReader().DeleteByPartID(part1))
        Assert.Equal(0, New aInventoryDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub InventoryFillByUnknownKeyThrowsNotFound()
        ' Key 99 is never saved, so the keyed Fill must throw.
        Assert.Throws(Of aInventoryDataAdapter.aInventoryNotFoundException)(Sub() Call New aInventoryDataAdapter().Fill(New aInventoryDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub InventorySaveWithMissingLocationThrowsForeignKeyNotFound()
        Dim data As New aInventoryDataSet()
        ' The part is saved and location 99 is not, so the update must fail on the location link.
        AddInventory(data, SaveParts(0, "P1").aParts(0).PartID, 99L, "H1")
        Assert.Throws(Of aInventoryDataAdapter.aLocationsForeignKeyNotFoundException)(Sub() Call New aInventoryDataAdapter().Update(data))
    End Sub

    <Fact>
    Public Sub InventoryUpdateOfRowChangedSinceReadThrowsDataChanged()
        Dim data As New aInventoryDataSet()
        ' The part and location are saved first so that the inventory row itself can be written
        ' and loaded twice.
        AddInventory(data, SaveParts(0, "P1").aParts(0).PartID, SaveLocation("Yard"), "H1")
        Call New aInventoryDataAdapter().Update(data)
        Dim mine As New aInventoryDataSet(), theirs As New aInventoryDataSet()
        Call New aInventoryDataAdapter().Fill(mine)
        Call New aInventoryDataAdapter().Fill(theirs)
        theirs.aInventory(0)("InventoryHeatNo") = "Theirs"
        Call New aInventoryDataAdapter().Update(theirs)

        mine.aInventory(0)("InventoryHeatNo") = "Mine"
        Assert.Throws(Of aInventoryDataAdapter.aInventoryDataChangedException)(Sub() Call New aInventoryDataAdapter().Update(mine))
    End Sub

End Class

Public Class OrderQueriesTests
    Inherits PurchasingTestBase

    ''' <summary>
    ''' Keys of PO1 to PO4, set by the constructor before each test and used both as filters and as
    ''' expected values.
    ''' </summary>
    Private ReadOnly order1, order2, order3, order4 As Long

    Public Sub New()
        TestDatabase.Create()
        ' The base helper leaves PO1, PO3 and PO4 incomplete, with PO4 dated earliest, which fixes
        ' the expected results of the tests below.
        Dim orders As aOrdersDataSet = SaveOrders("PO1", "PO2", "PO3", "PO4")
        order1 = orders.aOrders(0).OrderID : order2 = orders.aOrders(1).OrderID
        order3 = orders.aOrders(2).OrderID : order4 = orders.aOrders(3).OrderID
    End Sub

    <Fact>
    Public Sub OrdersFilterPageCountInDateOrderAndRead()
        Dim adapter As New avwOrdersDataAdapter()
        Dim open As New avwOrdersDataSet()
        ' "PO" matches all four orders, and False keeps the three incomplete ones. They come
        ' earliest date first: PO4, PO3, PO1.
        adapter.Fill(open, "PO", "", False)
        Assert.Equal({"PO4", "PO3", "PO1"}, TestDatabase.Column(open.aOrders, "OrderNumber"))
        Dim one As New avwOrdersDataSet()
        ' With an empty first filter and "PO2" as the second, True selects the one complete order.
        adapter.Fill(one, "", "PO2", True)
        Assert.Equal({order2.ToString()}, TestDatabase.Column(one.aOrders, "OrderID"))
        Dim page As New avwOrdersDataSet()
        ' Skipping one of the three open orders drops PO4. "Order" as the second filter narrows
        ' nothing here.
        adapter.FillPage(page, "PO", "Order", False, 1, 5)
        Assert.Equal({"PO3", "PO1"}, TestDatabase.Column(page.aOrders, "OrderNumber"))
        Assert.Equal(3, adapter.GetRecordCount("PO", "", False))
        ' Of the open orders, only PO3 matches "3".
        Assert.Equal(1, adapter.GetRecordCount("3", "", False))

        Dim byParameters As New avwOrdersDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        ' The parameters hold the same three filters in the same order. With True they find only
        ' PO2, and the paged form with no skip and size 1 uses them too.
        parameters(0).Value = "PO" : parameters(1).Value = "" : parameters(2).Value = True
        Dim all As New avwOrdersDataSet()
        byParameters.Fill(all)
        Assert.Equal({"PO2"}, TestDatabase.Column(all.aOrders, "OrderNumber"))
        Dim first As New avwOrdersDataSet()
        byParameters.FillPage(first, 0, 1)
        Assert.Equal({"PO2"}, TestDatabase.Column(first.aOrders, "OrderNumber"))

        Assert.Equal({"PO4", "PO3", "PO1"}, Read(New avwOrdersDataReader(), Function(r) r.Open("PO", "", False), "OrderNumber"))
    End Sub

    <Fact>
    Public Sub OrdersBySupplierFilterPageCountAndRead()
        Dim adapter As New avwOrdersBySupplierDataAdapter()
        Dim supplier7 As New avwOrdersBySupplierDataSet()
        ' Supplier 7 holds PO1 and PO3, both incomplete.
        adapter.Fill(supplier7, 7L, False)
        Assert.Equal({"PO1", "PO3"}, TestDatabase.Column(supplier7.aOrders, "OrderNumber"))
        Dim open As New avwOrdersBySupplierDataSet()
        ' Supplier 0 filters nothing, so all three open orders are found; skipping one of them
        ' leaves two.
        adapter.Fill(open, 0L, False)
        Assert.Equal(3, open.aOrders.Count)
        Dim page As New avwOrdersBySupplierDataSet()
        adapter.FillPage(page, 0L, False, 1, 5)
        Assert.Equal(2, page.aOrders.Count)
        ' Supplier 8's only complete order is PO2, and its only open one is PO4, as the parameter
        ' fill shows.
        Assert.Equal(1, adapter.GetRecordCount(8L, True))
        Assert.Equal(3, adapter.GetRecordCount(0L, False))

        Dim byParameters As New avwOrdersBySupplierDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        parameters(0).Value = 8L : parameters(1).Value = False
        Dim all As New avwOrdersBySupplierDataSet()
        byParameters.Fill(all)
        Assert.Equal({"PO4"}, TestDatabase.Column(all.aOrders, "OrderNumber"))

        Assert.Equal({"PO1", "PO3"}, Read(New avwOrdersBySupplierDataReader(), Function(r) r.Open(7L, False), "OrderNumber"))
    End Sub

    <Fact>
    Public Sub OrderGetIDFilterPageCountAndRead()
        Dim adapter As New avwOrderGetIDDataAdapter()
        Dim one As New avwOrderGetIDDataSet()
        ' This view has no completeness filter: "PO3" finds order3 alone, and "PO" with "Order"
        ' finds all four.
        adapter.Fill(one, "PO3", "")
        Assert.Equal({order3.ToString()}, TestDatabase.Column(one.aOrders, "OrderID"))
        Dim all As New avwOrderGetIDDataSet()
        adapter.Fill(all, "PO", "Order")
        Assert.Equal(4, all.aOrders.Count)
        Dim page As New avwOrderGetIDDataSet()
        ' All four in key order, skipping one and taking two, give order2 and order3. "X" matches
        ' none.
        adapter.FillPage(page, "PO", "", 1, 2)
        Assert.Equal({order2.ToString(), order3.ToString()}, TestDatabase.Column(page.aOrders, "OrderID"))
        Assert.Equal(4, adapter.GetRecordCount("PO", ""))
        Assert.Equal(0, adapter.GetRecordCount("X", ""))

        Dim byParameters As New avwOrderGetIDDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        ' The two parameters are the same two filters; "PO1" picks out order1.
        parameters(0).Value = "PO1" : parameters(1).Value = ""
        Dim first As New avwOrderGetIDDataSet()
        byParameters.Fill(first)
        Assert.Equal({order1.ToString()}, TestDatabase.Column(first.aOrders, "OrderID"))

        Assert.Equal({order4.ToString()}, Read(New avwOrderGetIDDataReader(), Function(r) r.Open("PO4", ""), "OrderID"))
    End Sub

    <Fact>
    Public Sub OrderPartsFilterPageCountInQuantityOrderAndRead()
        ' Order1 gets part1 (5) and part2 (6), and order2 gets part1 (7), matched to the four
        ' orders the constructor saved.
        Dim parts As aPartsDataSet = SaveParts(0, "P1", "P2")
        Dim part1 As Long = parts.aParts(0).PartID, part2 As Long = parts.aParts(1).PartID
        Dim data As New aOrderPartsDataSet()
        AddOrderPart(data, order1, part1, 5D)
        AddOrderPart(data, order1, part2, 6D)
        AddOrderPart(data, order2, part1, 7D)
        Call New aOrderPartsDataAdapter().Update(data)
        Dim adapter As New avwOrderPartsDataAdapter()
        ' False sorts the quantity descending for this adapter's fills and pages.
        adapter.Order.Add(New avwOrderPartsDataAdapter.OrderAttribute(avwOrderPartsDataAdapter.Attribute.OrderPartQuantity, False))

        Dim byOrder As New avwOrderPartsDataSet()
        ' A key of zero means no filter on it. Order1 alone gives P2 (6) before P1 (5), part1
        ' alone gives 7 before 5, and both together give the single 5 row.
        adapter.Fill(byOrder, order1, 0L)
        Assert.Equal({"P2", "P1"}, TestDatabase.Column(byOrder.aOrderParts, "PartNumber"))
        Dim byPart As New avwOrderPartsDataSet()
        adapter.Fill(byPart, 0L, part1)
        Assert.Equal({"7", "5"}, TestDatabase.Column(byPart.aOrderParts, "OrderPartQuantity"))
        Dim both As New avwOrderPartsDataSet()
        adapter.Fill(both, order1, part1)
        Assert.Equal({"5"}, TestDatabase.Column(both.aOrderParts, "OrderPartQuantity"))
        Dim page As New avwOrderPartsDataSet()
        ' With no filters the sorted quantities are 7, 6, 5, so skipping one leaves 6 and 5.
        adapter.FillPage(page, 0L, 0L, 1, 5)
        Assert.Equal({"6", "5"}, TestDatabase.Column(page.aOrderParts, "OrderPartQuantity"))
        Assert.Equal(2, adapter.GetRecordCount(order1, 0L))
        Assert.Equal(3, adapter.GetRecordCount(0L, 0L))

        Dim byParameters As New avwOrderPartsDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        ' Order2 with no part filter gives its one row, 7.
        parameters(0).Value = order2 : parameters(1).Value = 0L
        Dim second As New avwOrderPartsDataSet()
        byParameters.Fill(second)
        Assert.Equal({"7"}, TestDatabase.Column(second.aOrderParts, "OrderPartQuantity"))

        ' The reader has no order list and returns order1's rows in save order, P1 before P2. The
        ' view also carries part columns such as the description.
        Assert.Equal({"Part P1", "Part P2"}, Read(New avwOrderPartsDataReader(), Function(r) r.Open(order1, 0L), "PartDescription"))
    End Sub

    <Fact>
    Public Sub OrderJobsFilterPageCountAndRead()
        ' Each job gets its own company, named after the job number, which the view returns beside
        ' the job.
        Dim job1 As Long = SaveJob("J1"), job2 As Long = SaveJob("J2")
        Dim data As New aOrderJobsDataSet()
        AddOrderJob(data, order1, job1, "a")
        AddOrderJob(data, order1, job2, "b")
        AddOrderJob(data, order2, job1, "c")
        Call New aOrderJobsDataAdapter().Update(data)
        Dim adapter As New avwOrderJobsDataAdapter()

        Dim byOrder As New avwOrderJobsDataSet()
        adapter.Fill(byOrder, order1, 0L)
        Assert.Equal({"J1", "J2"}, TestDatabase.Column(byOrder.aOrderJobs, "JobNumber"))
        Assert.Equal("Company J2", CStr(byOrder.aOrderJobs(1)("CompanyName")))
        Dim both As New avwOrderJobsDataSet()
        ' Order2 links only to job1. The pair of order2 and job2 therefore matches nothing, hence
        ' the count of 0 below.
        adapter.Fill(both, order2, job1)
        Assert.Equal({"J1"}, TestDatabase.Column(both.aOrderJobs, "JobNumber"))
        Dim page As New avwOrderJobsDataSet()
        ' Skipping the first of order1's jobs, J1 and J2, leaves J2.
        adapter.FillPage(page, order1, 0L, 1, 5)
        Assert.Equal({"J2"}, TestDatabase.Column(page.aOrderJobs, "JobNumber"))
        Assert.Equal(2, adapter.GetRecordCount(order1, 0L))
        Assert.Equal(0, adapter.GetRecordCount(order2, job2))

        Dim byParameters As New avwOrderJobsDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        ' Order1 with job2 picks the "b" link, whose job is J2.
        parameters(0).Value = order1 : parameters(1).Value = job2
        Dim second As New avwOrderJobsDataSet()
        byParameters.Fill(second)
        Assert.Equal({"J2"}, TestDatabase.Column(second.aOrderJobs, "JobNumber"))

        Assert.Equal({"Job J1", "Job J2"}, Read(New avwOrderJobsDataReader(), Function(r) r.Open(order1, 0L), "JobDescription"))
    End Sub

    <Fact>
    Public Sub OrderSuppliersFilterPageCountAndRead()
        Dim data As New aOrderSuppliersDataSet()
        AddOrderSupplier(data, order1, 11L, "a")
        AddOrderSupplier(data, order1, 12L, "b")
        AddOrderSupplier(data, order2, 11L, "c")
        ' A second link of order1 to supplier 11, so that pair matches two rows, indices 0 and 3.
        AddOrderSupplier(data, order1, 11L, "d")
        Call New aOrderSuppliersDataAdapter().Update(data)
        Dim adapter As New avwOrderSuppliersDataAdapter()

        Dim found As New avwOrderSuppliersDataSet()
        adapter.Fill(found, order1, 11L)
        Assert.Equal({data.aOrderSuppliers(0).OrderSuppliersID.ToString(), data.aOrderSuppliers(3).OrderSuppliersID.ToString()}, TestDatabase.Column(found.aOrderSuppliers, "OrderSuppliersID"))
        Dim page As New avwOrderSuppliersDataSet()
        ' Skipping one of those two leaves the index-3 row.
        adapter.FillPage(page, order1, 11L, 1, 5)
        Assert.Equal({data.aOrderSuppliers(3).OrderSuppliersID.ToString()}, TestDatabase.Column(page.aOrderSuppliers, "OrderSuppliersID"))
        Assert.Equal(2, adapter.GetRecordCount(order1, 11L))
        ' Order2 has one link to supplier 11.
        Assert.Equal(1, adapter.GetRecordCount(order2, 11L))

        Dim byParameters As New avwOrderSuppliersDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        parameters(0).Value = order1 : parameters(1).Value = 12L
        Dim second As New avwOrderSuppliersDataSet()
        byParameters.Fill(second)
        Assert.Equal({data.aOrderSuppliers(1).OrderSuppliersID.ToString()}, TestDatabase.Column(second.aOrderSuppliers, "OrderSuppliersID"))

        ' The supplier key column comes back as the string "12" for order1's link to supplier 12.
        Assert.Equal({"12"}, Read(New avwOrderSuppliersDataReader(), Function(r) r.Open(order1, 12L), "OrderSuppliersSupplierID"))
    End Sub

End Class

Public Class PartQueriesTests
    Inherits PurchasingTestBase

    ''' <summary>
    ''' Keys of the Plate and Pipe categories and of parts PL-10, PI-20 and PI-30, set by the
    ''' constructor before each test.
    ''' </summary>
    Private ReadOnly pipe, plate, part1, part2, part3 As Long

    Public Sub New()
        TestDatabase.Create()
        ' Plate is index 0 and Pipe index 1. Flange gets no parts but counts in the category
        ' views.
        Dim categories As aPartCategoriesDataSet = SaveCategories("Plate", "Pipe", "Flange")
        plate = categories.aPartCategories(0).PartCategoryID : pipe = categories.aPartCategories(1).PartCategoryID
        Dim unit As Long = SaveMeasureUnit()
        Dim data As New aPartsDataSet()
        data.aParts.AddaPartsRow(NewPart(data, "PL-10", plate, unit))
        data.aParts.AddaPartsRow(NewPart(data, "PI-20", pipe, unit))
        data.aParts.AddaPartsRow(NewPart(data, "PI-30", pipe, unit))
        Call New aPartsDataAdapter().Update(data)
        part1 = data.aParts(0).PartID : part2 = data.aParts(1).PartID : part3 = data.aParts(2).PartID
    End Sub

    <Fact>
    Public Sub PartsFilterPageCountInCategoryOrderAndRead()
        Dim adapter As New avwPartsDataAdapter()
        Dim found As New avwPartsDataSet()
        ' Every part number contains "0" and category 0 filters nothing, so all three come back
        ' ordered by category description: Pipe's two parts before Plate's one.
        adapter.Fill(found, "0", 0L)
        Assert.Equal({"PI-20", "PI-30", "PL-10"}, TestDatabase.Column(found.aParts, "PartNumber"))
        Assert.Equal({"Pipe", "Pipe", "Plate"}, TestDatabase.Column(found.aParts, "PartCategoryDescription"))
        Dim inPipe As New avwPartsDataSet()
        adapter.Fill(inPipe, "", pipe)
        Assert.Equal(2, inPipe.aParts.Count)
        Dim page As New avwPartsDataSet()
        ' In that order, skipping two leaves only PL-10.
        adapter.FillPage(page, "P", 0L, 2, 5)
        Assert.Equal({"PL-10"}, TestDatabase.Column(page.aParts, "PartNumber"))
        ' "L-" appears only in PL-10, and pipe holds two parts.
        Assert.Equal(1, adapter.GetRecordCount("L-", 0L))
        Assert.Equal(2, adapter.GetRecordCount("", pipe))

        Dim byParameters As New avwPartsDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        ' "3" within pipe finds only PI-30.
        parameters(0).Value = "3" : parameters(1).Value = pipe
        Dim third As New avwPartsDataSet()
        byParameters.Fill(third)
        Assert.Equal({"PI-30"}, TestDatabase.Column(third.aParts, "PartNumber"))

        Assert.Equal({"PI-20", "PI-30"}, Read(New avwPartsDataReader(), Function(r) r.Open("PI", 0L), "PartNumber"))
    End Sub

    <Fact>
    Public Sub PartCheckNumberFilterPageCountAndRead()
        Dim adapter As New avwPartCheckNumberDataAdapter()
        Dim found As New avwPartCheckNumberDataSet()
        ' This check matches from the start of the number. "PI" finds part2 and part3, while "20"
        ' finds nothing although PI-20 contains it.
        adapter.Fill(found, "PI")
        Assert.Equal({part2.ToString(), part3.ToString()}, TestDatabase.Column(found.aParts, "PartID"))
        Dim page As New avwPartCheckNumberDataSet()
        ' All three start with "P" and come in save order (PL-10, PI-20, PI-30), so skipping one
        ' and taking one gives part2.
        adapter.FillPage(page, "P", 1, 1)
        Assert.Equal({part2.ToString()}, TestDatabase.Column(page.aParts, "PartID"))
        Assert.Equal(3, adapter.GetRecordCount("P"))
        Assert.Equal(0, adapter.GetRecordCount("20"))

        Dim byParameters As New avwPartCheckNumberDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        parameters(0).Value = "PL-10"
        Dim one As New avwPartCheckNumberDataSet()
        byParameters.Fill(one)
        Assert.Equal({part1.ToString()}, TestDatabase.Column(one.aParts, "PartID"))

        ' Only PI-30 starts with "PI-3".
        Assert.Equal({"PI-30"}, Read(New avwPartCheckNumberDataReader(), Function(r) r.Open("PI-3"), "PartNumber"))
    End Sub

    <Fact>
    Public Sub PartCategoriesFilterPageCountAndRead()
        Dim adapter As New avwPartCategoriesDataAdapter()
        Dim found As New avwPartCategoriesDataSet()
        ' This filter matches anywhere in the description. "P" finds Plate and Pipe in save order,
        ' "ang" finds Flange, and "pe" finds Pipe.
        adapter.Fill(found, "P")
        Assert.Equal({"Plate", "Pipe"}, TestDatabase.Column(found.aPartCategories, "PartCategoryDescription"))
        Dim page As New avwPartCategoriesDataSet()
        ' An empty filter matches all three; skipping one leaves Pipe and Flange.
        adapter.FillPage(page, "", 1, 5)
        Assert.Equal({"Pipe", "Flange"}, TestDatabase.Column(page.aPartCategories, "PartCategoryDescription"))
        Assert.Equal(1, adapter.GetRecordCount("ang"))
        Assert.Equal(3, adapter.GetRecordCount(""))

        Dim byParameters As New avwPartCategoriesDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        parameters(0).Value = "pe"
        Dim one As New avwPartCategoriesDataSet()
        byParameters.Fill(one)
        Assert.Equal({"Pipe"}, TestDatabase.Column(one.aPartCategories, "PartCategoryDescription"))

        Assert.Equal({"Plate"}, Read(New avwPartCategoriesDataReader(), Function(r) r.Open("late"), "PartCategoryDescription"))
    End Sub

    <Fact>
    Public Sub PartCategoryCheckFilterPageCountAndRead()
        Dim adapter As New avwPartCategoryCheckDataAdapter()
        Dim found As New avwPartCategoryCheckDataSet()
        ' Unlike the previous view this one matches from the start: "P" finds Plate and Pipe, and
        ' "late" finds nothing.
        adapter.Fill(found, "Pipe")
        Assert.Equal({pipe.ToString()}, TestDatabase.Column(found.aPartCategories, "PartCategoryID"))
        Dim page As New avwPartCategoryCheckDataSet()
        ' Of Plate and Pipe, skipping one leaves Pipe.
        adapter.FillPage(page, "P", 1, 5)
        Assert.Equal({pipe.ToString()}, TestDatabase.Column(page.aPartCategories, "PartCategoryID"))
        Assert.Equal(2, adapter.GetRecordCount("P"))
        Assert.Equal(0, adapter.GetRecordCount("late"))

        Dim byParameters As New avwPartCategoryCheckDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        parameters(0).Value = "Plate"
        Dim one As New avwPartCategoryCheckDataSet()
        byParameters.Fill(one)
        Assert.Equal({plate.ToString()}, TestDatabase.Column(one.aPartCategories, "PartCategoryID"))

        ' Only Flange starts with "F".
        Assert.Equal({"Flange"}, Read(New avwPartCategoryCheckDataReader(), Function(r) r.Open("F"), "PartCategoryDescription"))
    End Sub

    <Fact>
    Public Sub InventoryFilterPageCountAndRead()
        Dim yard As Long = SaveLocation("Yard")
        Dim data As New aInventoryDataSet()
        ' Part2 is stocked twice (H2, H4), and part2 and part3 are the pipe parts, so pipe covers
        ' three of the four rows.
        AddInventory(data, part1, yard, "H1")
        AddInventory(data, part2, yard, "H2")
        AddInventory(data, part3, yard, "H3")
        AddInventory(data, part2, yard, "H4")
        Call New aInventoryDataAdapter().Update(data)
        Dim adapter As New avwInventoryDataAdapter()
        ' True sorts the heat number ascending for this adapter's fills.
        adapter.Order.Add(New avwInventoryDataAdapter.OrderAttribute(avwInventoryDataAdapter.Attribute.InventoryHeatNo, True))

        Dim byPart As New avwInventoryDataSet()
        ' Zero keys and an empty number filter nothing, so part2 alone gives H2 then H4, and pipe
        ' alone gives three rows.
        adapter.Fill(byPart, part2, 0L, "")
        Assert.Equal({"H2", "H4"}, TestDatabase.Column(byPart.aInventory, "InventoryHeatNo"))
        Dim byCategory As New avwInventoryDataSet()
        adapter.Fill(byCategory, 0L, pipe, "")
        Assert.Equal(3, byCategory.aInventory.Count)
        Dim byNumber As New avwInventoryDataSet()
        ' "-30" matches inside the part number, finding only PI-30's row.
        adapter.Fill(byNumber, 0L, 0L, "-30")
        Assert.Equal({"PI-30"}, TestDatabase.Column(byNumber.aInventory, "PartNumber"))
        Dim page As New avwInventoryDataSet()
        adapter.FillPage(page, 0L, 0L, "", 1, 2)
        Assert.Equal({"H2", "H4"}, TestDatabase.Column(page.aInventory, "InventoryHeatNo"))
        Assert.Equal(4, adapter.GetRecordCount(0L, 0L, ""))
        ' Part2 is a pipe part, so filtering by both still gives its two rows.
        Assert.Equal(2, adapter.GetRecordCount(part2, pipe, ""))

        Dim byParameters As New avwInventoryDataAdapter()
        Dim parameters As IDataParameter() = byParameters.GetFillParameters()
        ' Plate with "PL" selects the one PL-10 row, H1.
        parameters(0).Value = 0L : parameters(1).Value = plate : parameters(2).Value = "PL"
        Dim one As New avwInventoryDataSet()
        byParameters.Fill(one)
        Assert.Equal({"H1"}, TestDatabase.Column(one.aInventory, "InventoryHeatNo"))

        ' All three filters together select the single H3 row of PI-30.
        Assert.Equal({"H3"}, Read(New avwInventoryDataReader(), Function(r) r.Open(part3, pipe, "PI"), "InventoryHeatNo"))
    End Sub

End Class
