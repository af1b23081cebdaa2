Imports Xunit

''' <summary>The import list and the Import page.</summary>
Public Class ImportTests
    <Fact>
    Public Sub TheListShowsTheStepsDonePerPeriodAndImportOpensThePage()
        ' Removing these two periods' rows first lets the test be run again against the same
        ' database.
        Sql("DELETE FROM stkImportLog WHERE mstPeriod IN ('200501', '200502')")
        ' 200501 gets both steps marked and 200502 only the first.
        sqlDB.doQueryDS(SignedIn(Function(db) db.sql_Insert_ImportLog("200501")))
        sqlDB.doQueryDS(SignedIn(Function(db) db.sql_Update_ImportLog("200501", "blnCognos14")))
        sqlDB.doQueryDS(SignedIn(Function(db) db.sql_Update_ImportLog("200501", "blnStock")))
        sqlDB.doQueryDS(SignedIn(Function(db) db.sql_Insert_ImportLog("200502")))
        sqlDB.doQueryDS(SignedIn(Function(db) db.sql_Update_ImportLog("200502", "blnCognos14")))
        Dim b As Browser = Browser.LoggedIn().Open("ImportList.aspx")
        Assert.Contains(">Period</td>", b.Html)
        Assert.Contains(">Cognos14</td>", b.Html)
        Assert.Contains(">Stock</td>", b.Html)
        ' The newest period is listed first, with one yes or no image for each step.
        Assert.Contains("200502</td><td align='center'><img src='yes.gif' /></td><td align='center'><img src='no.gif' /></td></tr><tr><td align='center'>200501</td><td align='center'><img src='yes.gif' /></td><td align='center'><img src='yes.gif' /></td></tr>", b.Html)
        ' A fresh browser with no session must still get the image.
        Assert.Equal(200, New Browser().Open("no.gif").Status)
        Assert.EndsWith("/Import.aspx", b.Post("btnImport").Url)
    End Sub

    <Fact>
    Public Sub AnExtractIsStagedAddedToTheFiguresAndARepeatLeavesThemAsTheyAre()
        ' Figures starts 23 months back, so this period is the fourth month of the figures and
        ' column 4 of the grid.
        Dim p As String = Period(-20)
        Dim brandId As Integer = Brand(Unique("Import"), 0)
        Dim code As String = Product(brandId, Unique("Imported Shiraz"))
        Dim other As String = Product(brandId, Unique("Imported Merlot"))
        Figures(code, Period(-23))
        ' Six lines for code, one of each kind, plus one Actual line for other, make the seven
        ' lines; lines are joined with a bare line feed.
        Dim extract As String = String.Join(vbLf,
            From l In {"Actual,12", "Receipts,30", "Exports,3", "Damages,2", "repack,1", "Invoice,99"}
            Select "INV,1001,2001,Bottle Shop,7," & p & "," & l.Split(","c)(0) & "," & code & "F,Imported Shiraz,1,12," & l.Split(","c)(1) & ",1,PO1,10.5,CS,12,9.5") &
            vbLf & "INV,1002,2002,Pub,7," & p & ",Actual," & other & "F,Imported Merlot,1,12,5,1,PO2,1,CS,1,1"
        Dim row As Func(Of String, DataRow) = Function(c) Sql("SELECT * FROM stkProductPeriod WHERE mstProdCode = @p0 AND mstPeriod = @p1", c, p).Rows(0)

        ' The second run must give the same totals, so a repeat import of a period replaces its
        ' lines instead of adding them again.
        For Each attempt As Integer In {1, 2}
            Dim b As Browser = Browser.LoggedIn().Open("ImportList.aspx").Post("btnImport")
            b.Upload("btnImport", "fuFile", extract, "ddlPeriod", p)
            Assert.Equal("7 lines of " & p & " imported for 2 products.", b.Text("lblMessage"))
            Assert.Equal(7, Sql("SELECT * FROM stgCognos14 WHERE period = @p0", p).Rows.Count)
            Dim r As DataRow = row(code)
            ' Each figure is the stored one plus the extract: actual 30 + 12, receipts 35 + 30,
            ' exports 2 + 3, damages 1 + 2, repack 0 + 1.
            Assert.Equal({42.0, 65.0, 5.0, 3.0, 1.0}, {r("dblActual"), r("dblReceipts"), r("dblExports"), r("dblDamages"), r("dblRepack")})
            Assert.Equal(5.0, row(other)("dblActual"))
            Assert.Equal(CDbl(r("dblOpening")) - 42 + 65 - 5 + 3 + 1, r("dblClosing"))
            ' The next month opens at this month's new closing, so the balances run on from the
            ' changed month.
            Assert.Equal(r("dblClosing"), Sql("SELECT dblOpening FROM stkProductPeriod WHERE mstProdCode = @p0 AND mstPeriod = @p1", code, Period(-19)).Rows(0)(0))

            b.Open("ProductPeriod.aspx?B=" & brandId & "&P=" & p & "&PC=" & code)
            ' The grid shows whole numbers, so the closing is truncated before it is compared.
            Assert.Equal({"42", "65", Math.Truncate(CDbl(r("dblClosing"))).ToString(), Math.Truncate(CDbl(r("dblClosing"))).ToString()},
                         {b.Text("lblActual4"), b.Text("txtReceipts4"), b.Text("lblClosing4"), b.Text("lblOpening5")})
            ' After an import both steps of the period show as done in the list.
            Assert.Contains(p & "</td><td align='center'><img src='yes.gif' /></td><td align='center'><img src='yes.gif' />", b.Open("ImportList.aspx").Html)
        Next
    End Sub

    <Fact>
    Public Sub NoFileOrAnEmptyOneChangesNothing()
        Dim b As Browser = Browser.LoggedIn().Open("Import.aspx")
        Dim staged As Integer = Sql("SELECT * FROM stgCognos14").Rows.Count
        ' A post with no file and an upload of a lone line feed both count as having no lines.
        Assert.Equal("Choose a Cognos 14 extract with at least one line.", b.Post("btnImport", "ddlPeriod", "200503").Text("lblMessage"))
        Assert.Equal("Choose a Cognos 14 extract with at least one line.", b.Upload("btnImport", "fuFile", vbLf, "ddlPeriod", "200503").Text("lblMessage"))
        Assert.Equal("Line 1 is not a Cognos 14 line: nothing was imported.", b.Upload("btnImport", "fuFile", "INV,x", "ddlPeriod", "200503").Text("lblMessage"))
        ' After each refused attempt nothing is staged and no log row is written for the period.
        Assert.Equal(staged, Sql("SELECT * FROM stgCognos14").Rows.Count)
        Assert.Empty(Sql("SELECT * FROM stkImportLog WHERE mstPeriod = '200503'").Rows)
    End Sub
End Class
