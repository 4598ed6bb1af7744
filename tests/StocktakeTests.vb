Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Valtatia.NexusMobilityAddon

''' <summary>
''' Stocktake through the data classes its screens call: create, find, rename, count, finish and
''' delete.
''' </summary>
Public Class StocktakeTests
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' One fixture serves both tests. They use different references (WH-170, WH-180, WH-300), and
    ''' searches by reference fragment pick out only the intended stocktake.
    ''' </summary>
    Private ReadOnly m_db As StandIn

    Public Sub New(ByVal db As StandIn)
        m_db = db
    End Sub

    <Fact>
    Public Sub CountingAStocktakeThroughToFinish()
        ' Both stocktakes get the same entered time, so that time's readback can be compared
        ' against dtNow.
        Dim dtNow As DateTime = DateTime.UtcNow
        Dim guidID As Guid = clsDBStocktakes.Insert("11", "", "WH-170", True, False, False, dtNow, Nothing)
        Dim guidOther As Guid = clsDBStocktakes.Insert("11", "", "WH-180", True, False, False, dtNow, Nothing)

        ' The fragment "17" matches WH-170 and not WH-180, so the search matches part of the
        ' reference.
        Dim dtFound As DataTable = clsDBStocktakes.GetAllStocktakes("17")
        Assert.Equal(1, dtFound.Rows.Count)
        Assert.Equal(guidID, dtFound.Rows(0)("ID"))
        ' The comparison is made to whole seconds, so the stored DateEntered may differ from dtNow
        ' only below a second.
        Assert.Equal(dtNow.ToString("yyyy-MM-dd HH:mm:ss"), CDate(dtFound.Rows(0)("DateEntered")).ToString("yyyy-MM-dd HH:mm:ss"))
        clsDBStocktakes.Update(guidID, New SqlParameter("@Reference", "WH-170 Aisle A"))
        Assert.Equal("WH-170 Aisle A", clsDBStocktakes.GetAllStocktakes("17").Rows(0)("Reference"))

        ' The bolts line is added under its barcode and the nuts line under its stock code. Both
        ' start at a quantity of 1.
        Dim guidBolts As Guid = clsDBStocktakeDetails.Insert(guidID, "11", "A-01", "9300000000017", "BOLT8", "Hex Bolt M8", 1D, Date.UtcNow)
        Dim guidNuts As Guid = clsDBStocktakeDetails.Insert(guidID, "11", "A-02", "NUT8", "NUT8", "Hex Nut M8", 1D, Date.UtcNow)
        clsDBStocktakeDetails.Update(guidBolts, New SqlParameter("@Quantity", 2D))
        Assert.True(clsDBStocktakeDetails.CheckStocktakeDetailExist(guidNuts))
        ' Each Update replaces the quantity (2, then 5) rather than adding to it, so the line ends
        ' at 5.
        clsDBStocktakeDetails.Update(guidBolts, New SqlParameter("@Quantity", 5D))
        ' Deleting the nuts line removes it entirely, so CheckStocktakeDetailExist turns False.
        clsDBStocktakeDetails.Delete(guidNuts)

        Dim dtLines As DataTable = clsDBStocktakeDetails.GetStocktakeDetails(guidID)
        Assert.Equal(1, dtLines.Rows.Count)
        Assert.Equal(guidBolts, dtLines.Rows(0)("ID"))
        Assert.Equal(5D, DirectCast(dtLines.Rows(0)("Quantity"), Decimal))
        Assert.False(clsDBStocktakeDetails.CheckStocktakeDetailExist(guidNuts))
        ' The other stocktake has no lines, so details are kept per stocktake ID.
        Assert.Empty(clsDBStocktakeDetails.GetStocktakeDetails(guidOther).Rows)

        clsDBStocktakes.Update(guidID, New SqlParameter("@IsFinished", True), New SqlParameter("@DateFinished", DateTime.UtcNow))
        clsDBStocktakes.Update(guidOther, New SqlParameter("@IsActive", False))
        ' The finished stocktake and the inactive one both drop out of the "WH-1" search.
        Assert.Empty(clsDBStocktakes.GetAllStocktakes("WH-1").Rows)
        ' The inactive stocktake still exists by ID, so setting IsActive to False hides the
        ' stocktake without deleting it.
        Assert.True(clsDBStocktakes.CheckStocktakeExist(guidOther))
    End Sub

    ''' <summary>
    ''' This builds a "CODE=qty" string for each line in row order, joined by spaces. The test takes
    ''' it as a snapshot before each scan and waits until it changes.
    ''' </summary>
    Private Shared Function CountedQuantities(ByVal guidID As Guid) As String
        Return String.Join(" ", clsDBStocktakeDetails.GetStocktakeDetails(guidID).AsEnumerable().Select(Function(r) r("StockCode").ToString() & "=" & CDec(r("Quantity")).ToString("0")))
    End Function

    <Fact>
    Public Sub ScansAddALineForANewItemAndOneMoreForACountedOne()
        m_db.Execute("INSERT INTO StockMasters (StockCode, StockEANBarcode, StockTUN, StockDescription, IsActive) VALUES ('BOLT8', '9300000000017', '', 'Hex Bolt M8', 1), ('NUT8', '9300000000024', '', 'Hex Nut M8', 1)")
        ' NUT8 is stocked in two warehouses. With g_strWarehouseID set to 11, the screen must take
        ' the A-02 location, not N-02.
        m_db.Execute("INSERT INTO StockMasterDetails (StockCode, Warehouse, Location, QtyOnHand, QtyAvailable, IsActive) VALUES ('BOLT8', '11', 'A-01', 10, 8, 1), ('NUT8', '11', 'A-02', 50, 50, 1), ('NUT8', '12', 'N-02', 5, 5, 1)")
        g_strWarehouseID = "11"
        Dim guidID As Guid = clsDBStocktakes.Insert("11", "", "WH-300", True, False, False, DateTime.UtcNow, Nothing)

        Using feed As New ScanFeed, frm As New frmStocktakeDetails(guidID, "WH-300", DateTime.UtcNow)
            frm.Show()
            For Each strScan As String In {"9300000000017", "9300000000017", "NUT8"}
                Dim strBefore As String = CountedQuantities(guidID)
                ' Each scan is waited on until the counted lines change, so the next scan starts
                ' only after the previous one is saved.
                feed.Scan(strScan, Function() CountedQuantities(guidID) <> strBefore)
            Next
            ' The second bolt scan adds one to the existing line (2) instead of adding a new line.
            ' The NUT8 scan creates a line at 1.
            Assert.Equal("BOLT8=2 NUT8=1", CountedQuantities(guidID))
            ' The screen's total counts lines, not units: two lines for three scans.
            Assert.Equal("2", frm.lblTotalRecord.Text)
            Assert.Equal("A-02", clsDBStocktakeDetails.GetStocktakeDetails(guidID).Rows(1)("Location"))
        End Using
    End Sub

End Class
