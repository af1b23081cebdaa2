Imports Xunit

''' <summary>Save, the refusal, Confirm, Print and Print pivot on the stock grid; the stored balances.</summary>
Public Class SaveTests
    ''' <summary>
    ''' xUnit builds a new SaveTests for every test, so each test gets its own brand and product
    ''' from these initialisers.
    ''' </summary>
    Private ReadOnly brandId As Integer = Brand(Unique("Save"), User("CORP\BRANDMGR", "Brand Manager One", 2))
    Private ReadOnly code As String = Product(brandId, Unique("Saved Shiraz"))

    Public Sub New()
        ' Figures for this product start at Period(-3), the first month of the grid.
        Figures(code, Period(-3))
    End Sub

    ''' <summary>
    ''' Opens the stock grid for this brand, the current period and the product under the given
    ''' login.
    ''' </summary>
    Private Function Load(account As String, password As String) As Browser
        Return Browser.LoggedIn(account, password).Open("ProductPeriod.aspx?B=" & brandId & "&P=" & Period(0) & "&PC=" & code)
    End Function

    ''' <summary>Meanwhile another user loads another product.</summary>
    Private Sub Meanwhile()
        ' A second session loads another product. The tests that call this show that the first
        ' browser still saves and prints its own product.
        Browser.LoggedIn().Open("ProductPeriod.aspx?B=" & brandId & "&P=" & Period(-12) & "&PC=" & Product(brandId, Unique("Other")))
    End Sub

    ''' <summary>
    ''' Grid column n maps to Period(n - 4). Column 1 is Period(-3), column 4 is the current period
    ''' and column 15 is Period(11).
    ''' </summary>
    Private Function Stored(month As Integer) As DataRow
        Return Sql("SELECT * FROM stkProductPeriod WHERE mstProdCode = @p0 AND mstPeriod = @p1", code, Period(month - 4)).Rows(0)
    End Function

    <Fact>
    Public Sub EachGroupSavesWhatItMayAndTheBalancesAreRecalculated()
        ' The last closing is read before any save, so that each later step can be compared with
        ' it.
        Dim closing15 As Double = Stored(15)("dblClosing")
        Dim manager As Browser = Load("CORP\BRANDMGR", "brand")
        Meanwhile()
        ' Column 6 is Period(2). Only the BMA is posted, so the orders keep their 40.
        manager.Post("btnSave", "txtBMA6", "70")
        Assert.Equal({70.0, 40.0, "Brand Manager One"}, {Stored(6)("dblBMA"), Stored(6)("dblOrders"), Stored(6)("strLastUser")})
        ' The 50 that the BMA rose by leaves every later balance, down to the last closing.
        Assert.Equal(closing15 - 50, Stored(15)("dblClosing"))
        ' Each month opens on the closing of the month before.
        Assert.Equal(Stored(6)("dblClosing"), Stored(7)("dblOpening"))

        User("CORP\SHIPPING", "Shipping O'Neill", 3)
        ' This login saves orders for column 7. The manager's BMA and last-user stamp in column 6
        ' remain, and this name goes into strLastUserSM.
        Dim b As Browser = Load("CORP\SHIPPING", "shipping").Post("btnSave", "txtOrders7", "90")
        Assert.Equal({70.0, 90.0, "Shipping O'Neill", "Brand Manager One"}, {Stored(7 - 1)("dblBMA"), Stored(7)("dblOrders"), Stored(7)("strLastUserSM"), Stored(6)("strLastUser")})
        ' Orders rising from 40 to 90 add back the 50 that the BMA took, so the last closing
        ' returns to its start.
        Assert.Equal(closing15, Stored(15)("dblClosing"))
        Assert.Equal("90", b.Text("txtOrders7"))

        ' The administrator may save both fields. A BMA 5 higher and orders 5 higher cancel, which
        ' leaves the last closing unchanged.
        Load("CORP\ADMIN", "admin").Post("btnSave", "txtBMA4", "25", "txtOrders4", "45")
        Assert.Equal({25.0, 45.0}, {Stored(4)("dblBMA"), Stored(4)("dblOrders")})
        Assert.Equal(closing15, Stored(15)("dblClosing"))
    End Sub

    <Fact>
    Public Sub AFigureChangedSinceLoadingRefusesTheSave()
        Dim b As Browser = Load("CORP\ADMIN", "admin")
        ' QF changes in the table after the page was loaded, so the save must be refused.
        Sql("UPDATE stkProductPeriod SET dblQF = 99 WHERE mstProdCode = @p0 AND mstPeriod = @p1", code, Period(2))
        b.Post("btnSave", "txtBMA5", "60")
        Assert.Contains("Some of the values have changed since your last load", b.Html)
        Assert.Matches("window.open\(""ProductPeriod.aspx\?B=" & brandId & "(&|\\u0026)P=" & Period(0) & "(&|\\u0026)PC=" & code & """", b.Html)
        ' The refused value of 60 was not stored, and column 5 keeps its 20.
        Assert.Equal(20.0, Stored(5)("dblBMA"))
    End Sub

    <Fact>
    Public Sub ConfirmRecordsTheNextTwelveMonthsAndShowsTheSkuReport()
        ' Confirm saves first, so column 5 is 33 when twelve months are recorded from the current
        ' period. dbl1 is column 4 (20), dbl2 is column 5 (33) and dbl12 is column 15.
        Load("CORP\BRANDMGR", "brand").Post("btnEmail", "txtBMA5", "33")
        Dim confirmed As DataRow = Sql("SELECT * FROM stkConfirm WHERE mstProdCode = @p0 AND mstPeriod = @p1", code, Period(0)).Rows(0)
        Assert.Equal({20.0, 33.0, 20.0}, {confirmed("dbl1"), confirmed("dbl2"), confirmed("dbl12")})
        Assert.Equal(33.0, Stored(5)("dblBMA"))

        User("CORP\SHIPPING", "Shipping One", 3)
        ' For orders dbl1 is column 4 (40) and dbl12 is column 15, which gets the 41 posted here.
        Dim b As Browser = Load("CORP\SHIPPING", "shipping").Post("btnEmail", "txtOrders15", "41")
        Dim orders As DataRow = Sql("SELECT * FROM stkConfirmSM WHERE mstProdCode = @p0 AND mstPeriod = @p1", code, Period(0)).Rows(0)
        Assert.Equal({40.0, 41.0}, {orders("dbl1"), orders("dbl12")})
        Assert.Contains(Date.Today.ToString("MMM yy"), b.Text("lblReport"))
        Assert.Contains("Saved Shiraz", b.Text("lblReport"))
        Assert.Contains("Brand Manager One - ", b.Text("lblReport"))
    End Sub

    <Fact>
    Public Sub PrintAndPrintPivotSendExcelFiles()
        Dim b As Browser = Load("CORP\ADMIN", "admin")
        Meanwhile()
        ' Printing after Meanwhile still names this product and period in the file name.
        b.Post("btnPrint")
        Assert.Equal("attachment;filename=ProductPeriod_" & code & "_" & Period(0) & ".xls", b.Disposition)
        ' The row for Period(-3) shows the figures that Figures wrote.
        Assert.Contains("<td>" & Period(-3) & "</td><td>500</td><td>10</td><td>20</td>", b.Html)

        b = Load("CORP\ADMIN", "admin").Post("btnPrintPivot")
        Assert.StartsWith("attachment;filename=ProductPeriodPivot_", b.Disposition)
        Assert.Contains("<td>Forecast</td><td>10</td><td>11</td>", b.Html)
        ' Columns B to P are the fifteen grid months, and row 3 is a pivot row summed and averaged
        ' over them.
        Assert.Contains("<td>=ROUND(SUM(B3:P3),2)</td><td>=ROUND(AVERAGE(B3:P3),2)</td>", b.Html)
    End Sub

    <Fact>
    Public Sub StoredBalancesFollowTheRulesOfTheScreen()
        Dim c As String = Product(brandId, Unique("Balance"))
        ' Fields per row follow the INSERT: period, opening, QF, BMA, actual, orders, receipts,
        ' exports, damages, repack and imported opening.
        Dim rows As Object()() = {
            New Object() {Period(-1), 100, 50, 0, 30, 99, 10, 5, 2, 1, 0},
            New Object() {Period(0), 0, 20, 5, 0, 40, 0, 0, 0, 0, 0},
            New Object() {Period(1), 0, 10, 3, 12, 50, 7, 1, 0, 0, 0},
            New Object() {Period(2), 0, 30, 10, 0, 0, 0, 0, 0, 0, 200}}
        For Each r As Object() In rows
            Sql("INSERT INTO stkProductPeriod (mstProdCode, mstPeriod, dblOpening, dblQF, dblBMA, dblActual, dblOrders, dblReceipts, dblExports, dblDamages, dblRepack, dblOpeningImports) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)",
                {CObj(c)}.Concat(r).ToArray())
        Next
        ' Balances are recalculated from Period(-1) on, and each later month opens on the closing
        ' before it.
        Import.updatePPBalance(Period(-1), c)
        ' before this month actuals out and receipts in; this month the plan (QF + BMA) and orders;
        ' later actuals and receipts where there are some; a positive imported opening wins
        Dim expected As Double()() = {New Double() {100, 78, 3}, New Double() {78, 93, 3}, New Double() {93, 87, 2.18}, New Double() {200, 160, 4}}
        Dim stored As DataTable = Sql("SELECT dblOpening, dblClosing, dblMonths FROM stkProductPeriod WHERE mstProdCode = @p0 ORDER BY mstPeriod", c)
        For i As Integer = 0 To 3
            Assert.Equal(expected(i), stored.Rows(i).ItemArray.Select(Function(v) CDbl(v)).ToArray())
        Next
    End Sub
End Class
