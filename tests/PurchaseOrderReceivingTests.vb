Imports System.Data.SqlClient
Imports Valtatia.NexusMobilityAddon

''' <summary>
''' Purchase order receiving through the data classes its screens call, in two passes.
''' </summary>
Public Class PurchaseOrderReceivingTests
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' xUnit shares this one fixture across both tests in the class, so they write to the same
    ''' database. Each test uses its own order number (PO2001, PO2002), which keeps their rows,
    ''' searches and trigger condition apart.
    ''' </summary>
    Private ReadOnly m_db As StandIn

    Public Sub New(ByVal db As StandIn)
        m_db = db
    End Sub

    ''' <summary>
    ''' What the receiving screen's Finish writes for each line received in this pass.
    ''' </summary>
    Private Sub FinishLine(ByVal drLine As DataRow)
        ' The new received total is the quantity already received plus this pass's quantity. For
        ' bolts in the second pass that is 4 + 6 = 10.
        Dim decReceived As Decimal = CDec(drLine("ReceivedQty")) + CDec(drLine("ReceivingQty"))
        ' Each call writes one receiving record holding only this pass's quantity. So a line
        ' received in two passes gets two records, which is why the first test ends with three.
        clsDBPurchaseOrderReceivings.Insert(CLng(drLine("ID")), CDec(drLine("ReceivingQty")), Date.UtcNow, False)
        ' ReceivingQty is set back to 0 once it has been added into ReceivedQty. A later pass
        ' selects lines by [ReceivingQty]>0, so without this reset the same quantity would be
        ' received again.
        clsDBPurchaseOrderDetails.Update(CLng(drLine("ID")), New SqlParameter("@ReceivedQty", decReceived), New SqlParameter("@ReceivingQty", 0.0))
    End Sub

    ''' <summary>
    ''' The order must stay in the open-order search after the partial first pass. It leaves the
    ''' search only when IsPicked is set after nothing remains.
    ''' </summary>
    <Fact>
    Public Sub ReceivingInTwoPassesMarksTheOrderReceivedOnlyWhenNothingRemains()
        ' The batch ends with SELECT @@Identity, so Execute's scalar is the new order's ID.
        ' IsPicked 0 keeps the order visible to a search with False.
        Dim lngID As Long = m_db.Execute("INSERT INTO PurchaseOrders (OrderNo, SupplierCode, SupplierName, IsPicked, IsActive) VALUES ('PO2001', 'ACM', 'Acme Fasteners', 0, 1); SELECT @@Identity")
        ' Both lines start with nothing received, so RemainingQty equals Quantity (10 and 5).
        m_db.Execute("INSERT INTO PurchaseOrderDetails (PurchaseOrderID, PurchaseOrderLineNo, Warehouse, StockCode, StockDescription, Quantity, ReceivedQty, ReceivingQty, RemainingQty) VALUES " &
                     "(@p0, 1, '11', 'BOLT8', 'Hex Bolt M8', 10, 0, 0, 10), (@p0, 2, '11', 'NUT8', 'Hex Nut M8', 5, 0, 0, 5)", lngID)
        Assert.Equal(1, clsDBPurchaseOrders.GetPurchaseOrders("PO2001", "", False).Rows.Count)
        ' The lowercase fragment still finds the order, so the supplier name match here does not
        ' depend on case.
        Assert.Equal(lngID, clsDBPurchaseOrders.GetPurchaseOrders("", "acme", False).Rows(0)("ID"))

        ' First pass: 4 of the bolts, with two labels.
        Dim dtLines As DataTable = clsDBPurchaseOrderDetails.GetPurchaseOrderDetails(CInt(lngID))
        Dim drBolts As DataRow = dtLines.Rows(0)
        ' This is the scan step's write: 4 are being received and RemainingQty drops from 10 to 6.
        clsDBPurchaseOrderDetails.Update(CLng(drBolts("ID")), New SqlParameter("@ReceivingQty", 4D), New SqlParameter("@RemainingQty", 6D))
        Dim lngLabelJob As Long = clsDBLabelPrintJobs.Insert("BOLT8", "", "", 2, "PO-PO2001", DateTime.UtcNow, False)
        Assert.Equal("PO-PO2001", m_db.Execute("SELECT Reference FROM LabelPrintJobs WHERE ID=@p0", lngLabelJob))

        dtLines = clsDBPurchaseOrderDetails.GetPurchaseOrderDetails(CInt(lngID))
        Assert.Equal(1, dtLines.Select("[ReceivingQty]>0").Length)
        ' Only the bolts are in this pass, but both lines still have stock outstanding (6 and 5),
        ' hence 2.
        Assert.Equal(2, dtLines.Select("[RemainingQty]>0").Length)
        FinishLine(dtLines.Select("[ReceivingQty]>0")(0))
        ' Only IsExported is cleared and IsPicked stays 0, so the next assert still finds the
        ' order open.
        clsDBPurchaseOrders.Update(lngID, New SqlParameter("@IsExported", False))
        Assert.Equal(1, clsDBPurchaseOrders.GetPurchaseOrders("PO2001", "", False).Rows.Count)

        ' Second pass: the rest of both lines.
        dtLines = clsDBPurchaseOrderDetails.GetPurchaseOrderDetails(CInt(lngID))
        Assert.Equal(4D, DirectCast(dtLines.Rows(0)("ReceivedQty"), Decimal))
        Assert.Equal(0D, DirectCast(dtLines.Rows(0)("ReceivingQty"), Decimal))
        ' The second pass takes whatever each line has left: 6 bolts and 5 nuts, with RemainingQty
        ' 0 on both.
        clsDBPurchaseOrderDetails.Update(CLng(dtLines.Rows(0)("ID")), New SqlParameter("@ReceivingQty", 6D), New SqlParameter("@RemainingQty", 0D))
        clsDBPurchaseOrderDetails.Update(CLng(dtLines.Rows(1)("ID")), New SqlParameter("@ReceivingQty", 5D), New SqlParameter("@RemainingQty", 0D))
        dtLines = clsDBPurchaseOrderDetails.GetPurchaseOrderDetails(CInt(lngID))
        ' No line has anything remaining, which is the condition for marking the order picked.
        Assert.Empty(dtLines.Select("[RemainingQty]>0"))
        For Each drLine As DataRow In dtLines.Select("[ReceivingQty]>0")
            FinishLine(drLine)
        Next
        clsDBPurchaseOrders.Update(lngID, New SqlParameter("@IsExported", False), New SqlParameter("@IsPicked", True))

        Assert.Equal({10D, 5D}, clsDBPurchaseOrderDetails.GetPurchaseOrderDetails(CInt(lngID)).AsEnumerable().Select(Function(r) DirectCast(r("ReceivedQty"), Decimal)).ToArray())
        ' Three records: bolts 4 and 6 from the two passes, and nuts 5.
        Assert.Equal(3, CInt(m_db.Execute("SELECT COUNT(*) FROM PurchaseOrderRecevings AS r INNER JOIN PurchaseOrderDetails AS pod ON r.PurchaseOrderDetailID=pod.ID WHERE pod.PurchaseOrderID=@p0", lngID)))
        Assert.Equal(0, clsDBPurchaseOrders.GetPurchaseOrders("PO2001", "", False).Rows.Count)
        ' Passing True includes picked orders, so the order found there shows IsPicked set.
        Assert.True(CBool(clsDBPurchaseOrders.GetPurchaseOrders("PO2001", "", True).Rows(0)("IsPicked")))
    End Sub

    <Fact>
    Public Sub FinishingAgainAfterAFailedWriteReceivesEachLineOnce()
        Dim lngID As Long = m_db.Execute("INSERT INTO PurchaseOrders (OrderNo, SupplierCode, SupplierName, IsPicked, IsActive) VALUES ('PO2002', 'ACM', 'Acme Fasteners', 0, 1); SELECT @@Identity")
        ' Both lines already carry receiving quantities (4 and 2), as if scanned before Finish, so
        ' the screen's Finish has two lines to write.
        m_db.Execute("INSERT INTO PurchaseOrderDetails (PurchaseOrderID, PurchaseOrderLineNo, Warehouse, StockCode, StockDescription, Quantity, ReceivedQty, ReceivingQty, RemainingQty) VALUES " &
                     "(@p0, 1, '11', 'BOLT8', 'Hex Bolt M8', 10, 0, 4, 6), (@p0, 2, '11', 'NUT8', 'Hex Nut M8', 5, 0, 2, 3)", lngID)
        ' The second receiving record of this order fails to write, as on a dropped connection.
        m_db.Execute("CREATE TRIGGER FailSecondReceiving BEFORE INSERT ON PurchaseOrderRecevings WHEN EXISTS " &
                     "(SELECT 1 FROM PurchaseOrderRecevings AS r INNER JOIN PurchaseOrderDetails AS pod ON r.PurchaseOrderDetailID=pod.ID INNER JOIN PurchaseOrders AS po ON pod.PurchaseOrderID=po.ID WHERE po.OrderNo='PO2002') " &
                     "BEGIN SELECT RAISE(ABORT, 'connection lost'); END")

        ' The line IDs are read before the screen runs, so records can be counted per line
        ' afterwards.
        Dim aobjLineIDs() As Object = clsDBPurchaseOrderDetails.GetPurchaseOrderDetails(CInt(lngID)).AsEnumerable().Select(Function(r) r("ID")).ToArray()
        ' The counts are sorted, so the assertions hold whichever line's write was the one that
        ' failed.
        Dim fnReceivingsPerLine As Func(Of Integer()) = Function() aobjLineIDs.Select(Function(id) CInt(m_db.Execute("SELECT COUNT(*) FROM PurchaseOrderRecevings WHERE PurchaseOrderDetailID=@p0", id))).OrderBy(Function(i) i).ToArray()

        Using frm As New frmPOReceive(CInt(lngID), "PO2002", "ACM", "Acme Fasteners", False)
            frm.Show()
            ' The screen loads its lines after Show, so Finish is clicked only once the grid is
            ' bound.
            WaitFor(Function() frm.gridView.DataSource IsNot Nothing)
            ' The first record for this order gets written, and the trigger then aborts the
            ' second. ClickAndClose closes whatever the screen shows about the failure.
            ClickAndClose(frm.btnFinish)
            ' {0, 1} means exactly one line got its receiving record.
            Assert.Equal({0, 1}, fnReceivingsPerLine())

            m_db.Execute("DROP TRIGGER FailSecondReceiving")
            ' With the trigger gone, finishing again must add only the missing record.
            ClickAndClose(frm.btnFinish)
        End Using
        ' {1, 1} means each line was received once, not twice for the line written before the
        ' failure.
        Assert.Equal({1, 1}, fnReceivingsPerLine())
    End Sub

End Class
