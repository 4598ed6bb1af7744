Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Valtatia.NexusMobilityAddon

''' <summary>
''' Sales order picking through the data classes its screens call: search, lock, lines, picked
''' quantities and finish.
''' </summary>
Public Class SalesOrderPickingTests
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' One fixture serves all three tests, so each uses its own order number and stock codes to
    ''' keep searches and lookups separate.
    ''' </summary>
    Private ReadOnly m_db As StandIn

    Public Sub New(ByVal db As StandIn)
        m_db = db
    End Sub

    <Fact>
    Public Sub PickingAnOrderSavesEachLineAndFinishingDropsItFromTheSearch()
        ' StockMasters supplies each item's barcode; StockMasterDetails supplies its location and
        ' available quantity per warehouse.
        m_db.Execute("INSERT INTO StockMasters (StockCode, StockEANBarcode, StockTUN, StockDescription, IsActive) VALUES ('BOLT8', '9300000000017', '', 'Hex Bolt M8', 1), ('NUT8', '9300000000024', '', 'Hex Nut M8', 1)")
        m_db.Execute("INSERT INTO StockMasterDetails (StockCode, Warehouse, Location, QtyOnHand, QtyAvailable, IsActive) VALUES ('BOLT8', '11', 'A-01', 10, 8, 1), ('NUT8', '11', 'A-02', 50, 50, 1)")
        Dim lngID As Long = m_db.Execute("INSERT INTO SalesOrders (OrderNo, DebtorCode, DebtorName, DeliveryDate, IsPicked, IsActive) VALUES ('SO1001', 'SMI01', 'Smith Hardware', @p0, 0, 1); SELECT @@Identity", New DateTime(2026, 12, 20))
        ' The '/C' line carries text, not stock. The asserts below show GetSalesOrderDetails
        ' leaves it out of the lines and returns its description as the first row's Notes.
        m_db.Execute("INSERT INTO SalesOrderDetails (SalesOrderID, SalesOrderLineNo, Warehouse, StockCode, StockDescription, OrderedQty, PickQty, BackOrderedQty, PickedQty) VALUES " &
                     "(@p0, 1, '11', 'BOLT8', 'Hex Bolt M8', 2, 2, 0, 0), (@p0, 2, '11', '/C', 'Leave at gate', 0, 0, 0, 0), (@p0, 3, '11', 'NUT8', 'Hex Nut M8', 1, 1, 0, 0)", lngID)

        Assert.Equal(1, clsDBSalesOrders.GetSalesOrders("SO1001", "", False).Rows.Count)
        Dim drOrder As DataRow = clsDBSalesOrders.GetSalesOrders("", "smith", False).Rows(0)
        ' The lowercase fragment still finds the order, so the debtor name match here does not
        ' depend on case.
        Assert.Equal(lngID, drOrder("ID"))

        ' With no lock set, GetLockedBy returns an empty string rather than Nothing.
        Assert.Equal("", clsDBSalesOrders.GetLockedBy(lngID))
        clsDBSalesOrders.Update(lngID, New SqlParameter("@LockedBy", "Device 1"))
        Assert.Equal("Device 1", clsDBSalesOrders.GetLockedBy(lngID))

        Dim dtLines As DataTable = clsDBSalesOrderDetails.GetSalesOrderDetails(CInt(lngID))
        ' Only the two stock lines come back, in line order, with the '/C' line dropped.
        Assert.Equal({"BOLT8", "NUT8"}, dtLines.AsEnumerable().Select(Function(r) r("StockCode").ToString()).ToArray())
        Assert.Equal("9300000000017", dtLines.Rows(0)("StockEANBarcode"))
        Assert.Equal("Leave at gate", dtLines.Rows(0)("Notes"))
        ' QtyAllocated is checked as text; for the bolts it is 2.
        Assert.Equal("2", dtLines.Rows(0)("QtyAllocated").ToString())

        For Each drLine As DataRow In dtLines.Rows
            ' Every line is saved as fully picked, so PickedQty becomes PickQty: 2 and 1.
            clsDBSalesOrderDetails.Update(CLng(drLine("ID")), New SqlParameter("@PickedQty", CDec(drLine("PickQty"))))
        Next
        Assert.Equal({2D, 1D}, clsDBSalesOrderDetails.GetSalesOrderDetails(CInt(lngID)).AsEnumerable().Select(Function(r) DirectCast(r("PickedQty"), Decimal)).ToArray())

        clsDBSalesOrders.Update(lngID, New SqlParameter("@IsPicked", True))
        ' The lock is cleared with DBNull. The assert after it shows GetLockedBy then returns ""
        ' again, the same as for an order never locked.
        clsDBSalesOrders.Update(lngID, New SqlParameter("@LockedBy", DBNull.Value))
        ' With IsPicked set, a search with False no longer returns the order.
        Assert.Equal(0, clsDBSalesOrders.GetSalesOrders("SO1001", "", False).Rows.Count)
        Assert.True(CBool(clsDBSalesOrders.GetSalesOrders("SO1001", "", True).Rows(0)("IsPicked")))
        Assert.Equal("", clsDBSalesOrders.GetLockedBy(lngID))
    End Sub

    <Fact>
    Public Sub RescanningALineCountsOnFromTheQuantityTyped()
        m_db.Execute("INSERT INTO StockMasters (StockCode, StockEANBarcode, StockTUN, StockDescription, IsActive) VALUES ('WASH6', '9300000000048', '', 'Washer M6', 1)")
        m_db.Execute("INSERT INTO StockMasterDetails (StockCode, Warehouse, Location, QtyOnHand, QtyAvailable, IsActive) VALUES ('WASH6', '11', 'A-03', 100, 100, 1)")
        Dim lngID As Long = m_db.Execute("INSERT INTO SalesOrders (OrderNo, DebtorCode, DebtorName, IsPicked, IsActive) VALUES ('SO4001', 'SMI01', 'Smith Hardware', 0, 1); SELECT @@Identity")
        m_db.Execute("INSERT INTO SalesOrderDetails (SalesOrderID, SalesOrderLineNo, Warehouse, StockCode, StockDescription, OrderedQty, PickQty, BackOrderedQty, PickedQty) VALUES (@p0, 1, '11', 'WASH6', 'Washer M6', 10, 10, 0, 0)", lngID)

        ' The ScanFeed is created before the form, so the reader's input is already in place when
        ' the item screen opens on row 0 of this order's lines.
        Using feed As New ScanFeed, frm As New frmSOPickingItem(clsDBSalesOrderDetails.GetSalesOrderDetails(CInt(lngID)), 0, True)
            frm.Show()
            ' The item screen starts the picked quantity at one, shown with two decimals.
            Assert.Equal("1.00", frm.txtPickedQty.Text)
            frm.txtPickedQty.Text = "5"
            ' The condition waits until the screen changes the typed value, so the test goes on
            ' only once the scan has been handled.
            feed.Scan("9300000000048", Function() frm.txtPickedQty.Text <> "5")
            ' The scan counts on from the typed 5, giving 5 + 1 = 6, not a reset to 1.
            Assert.Equal("6.00", frm.txtPickedQty.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AnOrderIsHeldByTheDeviceThatHasItOpenAndNotOpenedByAnother()
        Dim lngID As Long = m_db.Execute("INSERT INTO SalesOrders (OrderNo, DebtorCode, DebtorName, IsPicked, IsActive) VALUES ('SO3001', 'JON01', 'Jones Ltd', 0, 1); SELECT @@Identity")
        ' Select locks the order under g_strDeviceName, so the lock's expected value is set here.
        g_strDeviceName = "Device 1"
        Using frmSearch As New frmSOSearch
            frmSearch.Show()
            frmSearch.txtSONo.Text = "SO3001"
            frmSearch.btnSearch.PerformClick()

            Dim strHeldWhileOpen As String = Nothing
            ' whenOpen runs while frmSOPicking is still open, so it reads the lock held during
            ' picking. Closing the screen clears the lock again, as the next assert checks.
            Assert.Equal("frmSOPicking", ClickAndClose(frmSearch.btnSelect, Sub() strHeldWhileOpen = clsDBSalesOrders.GetLockedBy(lngID)).GetType().Name)
            Assert.Equal("Device 1", strHeldWhileOpen)
            Assert.Equal("", clsDBSalesOrders.GetLockedBy(lngID))

            ' Another device now holds the order.
            clsDBSalesOrders.Update(lngID, New SqlParameter("@LockedBy", "Device 2"))
            ' Select shows a message box instead of opening the picking screen, and the other
            ' device's lock is left as it was.
            Assert.Equal("MessageBoxForm", ClickAndClose(frmSearch.btnSelect).GetType().Name)
            Assert.Equal("Device 2", clsDBSalesOrders.GetLockedBy(lngID))
        End Using
    End Sub

End Class
