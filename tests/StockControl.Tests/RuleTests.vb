Imports Xunit

''' <summary>The rules the jobs rest on that need no server.</summary>
Public Class RuleTests
    <Fact>
    Public Sub GridWindowIsFifteenMonthsFromThreeBeforeThePeriodOverAYearEnd()
        ' The grid starts three months before the period and ends eleven after it. 202701 gives
        ' 202610 to 202712, 202703 gives 202612 to 202802, and 202612 ends at 202711.
        Assert.Equal("202610", sqlDB.getGridStartDate("202701"))
        Assert.Equal("202712", sqlDB.getGridEndDate("202701"))
        Assert.Equal("202612", sqlDB.getGridStartDate("202703"))
        Assert.Equal("202802", sqlDB.getGridEndDate("202703"))
        Assert.Equal("202701", sqlDB.getGridStartDate("202704"))
        Assert.Equal("202711", sqlDB.getGridEndDate("202612"))
    End Sub

    <Fact>
    Public Sub MonthDiffCountsMonthsAcrossYearsAndRefusesALaterYear()
        ' 202311 to 202402 counts 3 across the year end. A first year later than the second gives
        ' -1.
        Assert.Equal(3, ProductPeriod.monthDiff("202311", "202402"))
        Assert.Equal(4, ProductPeriod.monthDiff("202401", "202405"))
        Assert.Equal(-1, ProductPeriod.monthDiff("202501", "202412"))
    End Sub

    <Fact>
    Public Sub StampsAreShownAsDates()
        ' Stamps are yyyyMMddHHmm. The True overload gives dd/MM/yy, then <BR>, then HH:mm.
        Assert.Equal("5 Mar 2024 14:07", sqlDB.sqlDate("202403051407", "d MMM yyyy HH:mm"))
        Assert.Equal("05/03/24<BR>14:07", sqlDB.sqlDate("202403051407", True))
        Assert.Equal("5 Mar 2024 14:07", sqlDB.appDate("202403051407"))
        ' dbDate turns dd-MM-yyyy, split on the given separator, into yyyyMMdd.
        Assert.Equal("20240305", sqlDB.dbDate("05-03-2024", "-"))
    End Sub

    <Fact>
    Public Sub CleanStringQuotesForSqlAndNzReplacesEmptyValues()
        ' The value is trimmed, single quotes are doubled, and double quotes become doubled single
        ' quotes.
        Assert.Equal("O''Brien''s ''x''", sqlDB.CleanString(" O'Brien's ""x"" "))
        Assert.Equal("", sqlDB.CleanString(Nothing))
        Assert.Equal(0, sqlDB.nz(DBNull.Value, 0))
        ' nz gives the default for DBNull and for blank strings alike.
        Assert.Equal(0, sqlDB.nz("  ", 0))
        Assert.Equal("a", sqlDB.nz("a", 0))
    End Sub
End Class
