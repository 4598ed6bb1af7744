Imports System.Windows.Forms
Imports Valtatia.NexusMobilityAddon

''' <summary>
''' Product lookup, its warehouse list and synced time, label printing and stock adjustment, through
''' the data classes the screens call, and scans on the lookup and stock adjustment screens.
''' </summary>
Public Class ProductLookupTests
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' xUnit hands this same fixture object to every test of the class, so each test sees whatever
    ''' earlier tests have written.
    ''' </summary>
    Private ReadOnly m_db As StandIn

    Public Sub New(ByVal db As StandIn)
        m_db = db
        ' xUnit builds a new instance of the class for each test, so this count keeps the seed
        ' rows from being inserted a second time.
        If m_db.Execute("SELECT COUNT(*) FROM StockMasters") = 0 Then
            m_db.Execute("INSERT INTO Warehouses (Warehouse, WarehouseName, IsActive) VALUES ('11', 'Main Store', 1), ('12', 'North', 1), ('13', 'Closed', 0)")
            m_db.Execute("INSERT INTO StockMasters (StockCode, StockEANBarcode, StockTUN, StockDescription, IsActive) VALUES " &
                         "('BOLT8', '9300000000017', '19300000000014', 'Hex Bolt M8', 1), ('NUT8', '9300000000024', '', 'Hex Nut M8', 1), ('OLD', '9300000000031', '', 'Old Bolt', 0)")
            ' BOLT8 has one row in each of warehouses 11 and 12, and NUT8 also sits in WH3, a code
            ' that has no row in Warehouses.
            m_db.Execute("INSERT INTO StockMasterDetails (StockCode, Warehouse, Location, QtyOnHand, QtyAvailable, IsActive) VALUES " &
                         "('BOLT8', '11', 'A-01', 10, 7.5, 1), ('BOLT8', '12', 'N-09', 4, 4, 1), ('NUT8', '11', 'A-02', 50, 50, 1), ('OLD', '11', 'Z-99', 1, 1, 1), ('NUT8', 'WH3', 'Y-01', 5, 5, 1)")
        End If
    End Sub

    <Fact>
    Public Sub FindsAnItemByEanCodeAndTunInOneWarehouse()
        ' The EAN barcode, the stock code and the TUN must each find the same single row of
        ' warehouse 11.
        For Each strScan As String In {"9300000000017", "BOLT8", "19300000000014"}
            Dim dt As DataTable = clsDBStockMasters.GetStockMasters("11", strScan)
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal("BOLT8", dt.Rows(0)("StockCode"))
            Assert.Equal("A-01", dt.Rows(0)("Location"))
            ' DirectCast throws unless the quantity arrives as a Decimal, so a Double here fails
            ' the test.
            Assert.Equal(7.5D, DirectCast(dt.Rows(0)("QtyAvailable"), Decimal))
        Next
    End Sub

    <Fact>
    Public Sub AllWarehousesGiveARowPerWarehouseAndInactiveItemsAreLeftOut()
        ' Warehouse 0 asks for every warehouse; BOLT8 has no row in 13, so exactly 11 and 12 are
        ' expected, in that order.
        Dim dt As DataTable = clsDBStockMasters.GetStockMasters("0", "BOLT8", "")
        Assert.Equal({"11", "12"}, dt.AsEnumerable().Select(Function(r) r("Warehouse").ToString()).ToArray())
        Assert.Equal("Details", dt.Rows(0)("ColumnDetails"))
        ' OLD has an active detail row in warehouse 11, so only the item's own flag can leave it
        ' out.
        Assert.Equal(0, clsDBStockMasters.GetStockMasters("11", "OLD").Rows.Count)
    End Sub

    <Fact>
    Public Sub ABlankWarehouseGivesAllAndACodeWithLettersOnlyItsOwn()
        Assert.Equal({"11", "12"}, clsDBStockMasters.GetStockMasters("", "BOLT8").AsEnumerable().Select(Function(r) r("Warehouse").ToString()).ToArray())
        ' Searching for nut in WH3 must skip NUT8's row in warehouse 11, match Hex Nut M8 despite
        ' the lowercase, and work although WH3 has no row in Warehouses.
        Assert.Equal({"Y-01"}, clsDBStockMasters.GetStockMasters("WH3", "", "nut").AsEnumerable().Select(Function(r) r("Location").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub DescriptionMatchesAnywhereInTheText()
        ' The text bolt matches Hex Bolt M8 and Old Bolt, but OLD is inactive, so only BOLT8 is
        ' left; M8 then matches both active items of warehouse 11.
        Dim dt As DataTable = clsDBStockMasters.GetStockMasters("11", "", "bolt")
        Assert.Equal({"BOLT8"}, dt.AsEnumerable().Select(Function(r) r("StockCode").ToString()).ToArray())
        Assert.Equal(2, clsDBStockMasters.GetStockMasters("11", "", "M8").Rows.Count)
    End Sub

    <Fact>
    Public Sub WarehouseListHoldsActiveWarehousesWithFullNames()
        Dim dt As DataTable = clsDBWarehouses.GetAllWarehouses()
        Assert.Equal({"11 - Main Store", "12 - North"}, dt.AsEnumerable().Select(Function(r) r("WarehouseFullname").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub SyncedTimeIsTheNewestProcessedFileOfTheTable()
        Assert.Equal(Date.MinValue, clsDBTransactionFiles.GetFileProcessedTime("NOSUCH"))
        ' Of the SAMASTER files, SAMASTER_3 is the newest but is unprocessed and SORDER_1 belongs
        ' to another table, so the expected time is SAMASTER_2's.
        m_db.Execute("INSERT INTO TransactionFiles (TransactionFileName, IsProcessed, DateProcessed) VALUES " &
                     "('SAMASTER_1', 1, @p0), ('SAMASTER_2', 1, @p1), ('SAMASTER_3', 0, @p2), ('SORDER_1', 1, @p2)",
                     New DateTime(2026, 12, 1, 8, 0, 0), New DateTime(2026, 12, 2, 9, 30, 0), New DateTime(2026, 12, 3))
        Assert.Equal(New DateTime(2026, 12, 2, 9, 30, 0), clsDBTransactionFiles.GetFileProcessedTime("SAMASTER"))
    End Sub

    <Fact>
    Public Sub LabelPrintJobInsertReturnsTheNewRowsID()
        Dim lngFirst As Long = clsDBLabelPrintJobs.Insert("BOLT8", "9300000000017", "A-01", 3, "Product Lookup", Date.UtcNow, False)
        Dim lngSecond As Long = clsDBLabelPrintJobs.Insert("NUT8", "9300000000024", "A-02", 1, "Product Lookup", Date.UtcNow, False)
        ' The IDs are compared with each other rather than with fixed values, because the shared
        ' database already holds rows from other tests.
        Assert.Equal(lngFirst + 1, lngSecond)
        Assert.Equal(3, m_db.Execute("SELECT Quantity FROM LabelPrintJobs WHERE ID=@p0", lngFirst))
    End Sub

    <Fact>
    Public Sub StockAdjustmentKeepsTheSignedQuantity()
        Dim lngID As Long = clsDBStockAdjustments.Insert("11", "NUT8", -4, "", "damaged", DateTime.UtcNow, False)
        Assert.Equal(-4D, DirectCast(m_db.Execute("SELECT Quantity FROM StockAdjustments WHERE ID=@p0 AND StockCode='NUT8'", lngID), Decimal))
    End Sub

    <Fact>
    Public Sub AScanOpensOneDetailsScreenThatTheNextScanChanges()
        g_strWarehouseID = "11"
        ' Each change in the details screens open (their codes, comma-separated) as the timer sees it.
        Dim lstShown As New List(Of String) From {""}
        Dim intTicks As Integer = 0
        Dim intTickOnNut As Integer = 0
        Using feed As New ScanFeed, frmSearch As New frmProductSearch, tmrWatch As New Timer With {.Interval = 100}
            ' The timer scans and closes while the search waits in its own message loop, as it does
            ' when the program runs; after 10 seconds it closes the screens whatever they show.
            AddHandler tmrWatch.Tick, Sub()
                                          Dim afrmDetails() As frmProductDetail = Application.OpenForms.OfType(Of frmProductDetail)().ToArray()
                                          Dim strNow As String = String.Join(",", afrmDetails.Select(Function(f) f.lblStockCode.Text))
                                          If strNow <> lstShown.Last() Then lstShown.Add(strNow)
                                          intTicks += 1
                                          If intTicks = 1 Then feed.Lines.Add("9300000000017")
                                          ' NUT8's EAN is fed while BOLT8 is the only screen seen
                                          ' so far; the expected list needs it to replace that
                                          ' screen, as a second screen would read BOLT8,NUT8.
                                          If strNow = "BOLT8" AndAlso lstShown.Count = 2 Then feed.Lines.Add("9300000000024")
                                          If intTickOnNut = 0 AndAlso strNow.Contains("NUT8") Then intTickOnNut = intTicks
                                          ' Four ticks of 100 ms after NUT8 appears, the details
                                          ' screens close; on a later tick none are left and the
                                          ' search closes, which ends ShowDialog.
                                          If (intTickOnNut > 0 AndAlso intTicks > intTickOnNut + 4) OrElse intTicks > 100 Then
                                              Array.ForEach(afrmDetails, Sub(f) f.Close())
                                              If strNow = "" Then frmSearch.Close()
                                          End If
                                      End Sub
            tmrWatch.Start()
            frmSearch.ShowDialog()
        End Using
        ' Empty, BOLT8, NUT8, then empty again: one details screen at a time, each scan replacing
        ' it, and then all of them closed.
        Assert.Equal({"", "BOLT8", "NUT8", ""}, lstShown.ToArray())
    End Sub

    <Fact>
    Public Sub StockAdjustmentTakesScansAgainAfterALookup()
        g_strWarehouseID = "11"
        Using feed As New ScanFeed, frm As New frmStockAdjustment
            frm.Show()
            Assert.IsType(Of frmProductSearch)(ClickAndClose(frm.btnLookup))
            feed.Scan("9300000000024", Function() frm.lblStockCode.Text = "NUT8")
            Assert.Equal("NUT8", frm.lblStockCode.Text)
            Assert.Equal("-1", frm.txtQty.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ADeductionTypedDigitByDigitKeepsItsMinusInFront()
        Using frm As New frmStockAdjustment
            frm.Show()
            frm.txtQty.SelectAll()
            frm.txtQty.SelectedText = "2"
            Assert.Null(RunAndClose(frm, Sub() frm.txtQty.SelectedText = "5"))
            ' Typing 2 over the whole text and then 5 must give -25, so the screen must put the
            ' minus in front on its own and keep it there as digits are added.
            Assert.Equal("-25", frm.txtQty.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedConnectionIsReportedAsAnApplicationException()
        Dim strConnection As String = g_strSQLConnectionString
        Try
            ' Port 1 on the local machine, with a 3-second timeout, makes the connection fail
            ' quickly; the Finally restores the string so that later tests still reach the
            ' database.
            g_strSQLConnectionString = "Data Source=127.0.0.1,1;Initial Catalog=X;Persist Security Info=True;User ID=sa;Password=x;Connect Timeout=3"
            Dim ex As ApplicationException = Assert.Throws(Of ApplicationException)(Sub() clsDBStockMasters.GetStockMasters("11", "BOLT8"))
            Assert.StartsWith("clsStockMasters.GetStockMasters", ex.Message)
        Finally
            g_strSQLConnectionString = strConnection
        End Try
    End Sub

End Class
