Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Brand R1 (variance 2.5, manager M1): P1 2.5 but 3.1 in one month, P2 3.0, P3 2.0 (the band's
''' edges), P4 1.99; brand R2 (variance 4, manager M2): Q1 2.5. Months of cover from 201003 on.
''' </summary>
Public Class ReportData
    ''' <summary>
    ''' R1 and R2 hold the brand ids that the report pages take in ddlBrand, R1Name is checked in
    ''' the export file name, and M2Name is the value posted to ddlBM.
    ''' </summary>
    Public ReadOnly R1, R2 As Integer
    Public ReadOnly R1Name, M2Name As String

    Public Sub New()
        R1Name = Unique("Report R1")
        M2Name = Unique("Manager M2")
        ' Each manager login is built from a unique tag with its spaces removed, and the brand's
        ' last argument gives R1 2.5 and R2 4.
        R1 = Brand(R1Name, User("CORP\" & Unique("M1").Replace(" ", ""), Unique("Manager M1"), 2), 2.5)
        R2 = Brand(Unique("Report R2"), User("CORP\" & Unique("M2").Replace(" ", ""), M2Name, 2), 4)
        ' Each array holds the brand, a code word, the usual monthly value and the value for one
        ' month. The code word starts the product name, so Products can read it back as the first
        ' word.
        For Each p As Object() In {New Object() {R1, "P1", 2.5, 3.1}, New Object() {R1, "P2", 3.0, 3.0}, New Object() {R1, "P3", 2.0, 2.0},
                                   New Object() {R1, "P4", 2.5, 1.99}, New Object() {R2, "Q1", 2.5, 2.5}}
            Dim code As String = Product(p(0), p(1) & " " & Unique("wine"))
            ' m runs 0 to 12, which writes thirteen months from 201002 to 201102. Only m = 6
            ' (201008) gets the second value, so P1 has 3.1 in August 2010 and P4 has 1.99.
            For m As Integer = 0 To 12
                Sql("INSERT INTO stkProductPeriod (mstProdCode, mstPeriod, dblMonths) VALUES (@p0, @p1, @p2)",
                    code, New Date(2010, 2, 1).AddMonths(m).ToString("yyyyMM"), If(m = 6, p(3), p(2)))
            Next
        Next
    End Sub
End Class

''' <summary>The variance report: the band, all rows, by manager and brand, the export.</summary>
Public Class ReportTests
    Implements IClassFixture(Of ReportData)
    Private ReadOnly d As ReportData

    Public Sub New(data As ReportData)
        d = data
    End Sub

    ''' <summary>
    ''' Returns "number word" for each report row by matching the right-aligned row number, two free
    ''' cells, a five-digit cell, and then the first word of the product name, so a row reads "1
    ''' P1".
    ''' </summary>
    Private Shared Function Products(b As Browser) As String()
        Return Regex.Matches(b.Html, "<td align=""right"">(\d+)</td><td>[^<]*</td><td>[^<]*</td><td>\d{5}</td><td>(\w+) ").Cast(Of Match)() _
            .Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value).ToArray()
    End Function

    <Fact>
    Public Sub RowsOutsideTheBandOrAllAreListedNumbered()
        ' Without chkAll only P1 and P4 are listed. P2 at 3.0 and P3 at 2.0 stay out, so the
        ' band's edges count as inside.
        Dim b As Browser = Browser.LoggedIn().Open("BMAReport.aspx").Post("btnView", "ddlBrand", d.R1.ToString(), "ddlPeriod", "201003")
        Assert.Equal({"1 P1", "2 P4"}, Products(b))
        ' A report from 201003 runs twelve months, Mar 2010 through Feb 2011.
        Assert.Contains("<th scope=""col"">Mar 2010</th>", b.Html)
        Assert.Contains("<th scope=""col"">Feb 2011</th>", b.Html)
        ' After the two leading cells, the five 2.5 cells are March to July 2010 and the 3.1 cell
        ' is August, the month written with m = 6.
        Assert.Matches("P1 [^<]*</td><td align=""right"">2.5</td><td align=""right"">2</td>(<td align=""right"">2.5</td>){5}<td align=""right"">3.1</td>", b.Html)
        ' The same browser posts only chkAll, and brand and period stay as posted before. All four
        ' R1 products are then listed and numbered from 1 to 4.
        Assert.Equal({"1 P1", "2 P2", "3 P3", "4 P4"}, Products(b.Post("btnView", "chkAll", "on")))
    End Sub

    <Fact>
    Public Sub ByManagerAndByBrand()
        Dim b As Browser = Browser.LoggedIn().Open("BMAReport.aspx").Post("btnView", "ddlBM", d.M2Name, "ddlPeriod", "201003")
        Assert.Equal({"1 Q1"}, Products(b))
        ' Adding R1 while M2 stays selected lists nothing, because R1 was given the other manager,
        ' so the two filters combine.
        Assert.Empty(Products(b.Post("btnView", "ddlBrand", d.R1.ToString())))
    End Sub

    <Fact>
    Public Sub ExportSendsTheReportAsAnExcelFileNamedAfterBrandAndPeriod()
        Dim b As Browser = Browser.LoggedIn().Open("BMAReport.aspx").Post("btnView", "ddlBrand", d.R1.ToString(), "ddlPeriod", "201003")
        b.Post("btnExport")
        ' The brand name loses its spaces in the file name.
        Assert.Equal("attachment;filename=VarianceReport_" & d.R1Name.Replace(" ", "") & "_201003.xls", b.Disposition)
        ' The page after the export still holds the same two rows.
        Assert.Equal({"1 P1", "2 P4"}, Products(b))
    End Sub

    <Fact>
    Public Sub AReportFromFebruaryHasTwelveMonths()
        ' From 201002 the columns run to Jan 2011.
        Dim b As Browser = Browser.LoggedIn().Open("BMAReport.aspx").Post("btnView", "ddlBrand", d.R1.ToString(), "ddlPeriod", "201002", "chkAll", "on")
        Assert.Contains("<th scope=""col"">Jan 2011</th>", b.Html)
        Assert.DoesNotContain("dblMC", b.Html)
    End Sub
End Class
