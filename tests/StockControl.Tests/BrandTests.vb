Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Brands: list, page, filter, add, edit, delete, validation.</summary>
Public Class BrandTests
    ''' <summary>
    ''' Inserts the row directly with fixed lead months, variance and no managers, then looks the ID
    ''' up by name, so the name must not already exist or Rows(0) may return another brand.
    ''' </summary>
    Private Shared Function Brand(name As String, active As Boolean) As Integer
        Sql("INSERT INTO mstBrand (strBrand, intLeadMonths, dblVariance, refBrandManagerID, refBrandManager2ID, strLastUser, dtStamp, blnActive) VALUES (@p0, 2, 2.5, 0, 0, 'tests', '202601010000', @p1)", name, active)
        Return CInt(Sql("SELECT BrandID FROM mstBrand WHERE strBrand = @p0", name).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Takes the link text of each brand-details link in the page's HTML, in the order the list
    ''' shows them.
    ''' </summary>
    Private Shared Function Names(b As Browser) As String()
        Return Regex.Matches(b.Html, "BrandDetails.aspx\?BID=\d+"">([^<]*)<").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub TheListPagesAndFiltersByStatusAndName()
        Dim tag As String = Unique("Filter")
        ' Eleven brands, where the odd-numbered ones (01, 03 … 11) are active: six active and five
        ' inactive.
        For i As Integer = 1 To 11
            Brand(tag & " " & i.ToString("00"), i Mod 2 = 1)
        Next
        Dim b As Browser = Browser.LoggedIn().Open("BrandList.aspx")
        Dim firstPage As String() = Names(b)
        Assert.Equal(10, firstPage.Length)
        ' The delete button's confirmation names the brand of its row, with the apostrophe
        ' HTML-encoded as &#39;.
        Assert.Contains("return confirm(&#39;Are you certain you want to delete brand " & firstPage(0), b.Html)
        b.Post("gvBrand", "__EVENTARGUMENT", "Page$2")
        Assert.NotEmpty(Names(b))
        Assert.Empty(Names(b).Intersect(firstPage))

        ' The filter is given the tag in lower case, so name matching must ignore case; all eleven
        ' match, but only the first page of ten shows.
        b.Open("BrandList.aspx").Post("btnSearch", "txtBrand", tag.ToLower())
        Assert.Equal(10, Names(b).Length)
        ' Status 0 leaves the five inactive brands, which must come back sorted by name.
        b.Post("ddlStatus", "ddlStatus", "0")
        Assert.Equal({tag & " 02", tag & " 04", tag & " 06", tag & " 08", tag & " 10"}, Names(b))
        b.Post("ddlStatus", "ddlStatus", "1")
        Assert.Equal(6, Names(b).Length)
        Assert.All(Names(b), Sub(n) Assert.True(CInt(n.Substring(n.Length - 2)) Mod 2 = 1))
    End Sub

    <Fact>
    Public Sub ABrandIsAddedEditedAndDeleted()
        Dim manager As Integer = User("CORP\BRANDMGR", "Brand Manager One", 2)
        Dim name As String = Unique("Added")
        Dim b As Browser = Browser.LoggedIn().Open("BrandList.aspx").Post("btnAdd")
        b.Post("btnSave", "txtBrand", name, "txtMonths", "4", "txtVariance", "1.5", "ddlBrandManager", manager.ToString())
        Assert.EndsWith("/BrandList.aspx", b.Url)
        Dim row As DataRow = Sql("SELECT * FROM mstBrand WHERE strBrand = @p0", name).Rows(0)
        ' Lead months is compared as a Double so that all five values fit one array; the second
        ' manager defaults to 0 and a new brand is active.
        Assert.Equal({4.0, 1.5, manager, 0, True}, {CDbl(row("intLeadMonths")), row("dblVariance"), row("refBrandManagerID"), row("refBrandManager2ID"), row("blnActive")})

        b.Open("BrandDetails.aspx?BID=" & row("BrandID"))
        Assert.Equal("4", b.Text("txtMonths"))
        Assert.Contains("selected=""selected"" value=""" & manager & """", b.Html)
        Browser.LoggedIn().Open("BrandDetails.aspx") ' meanwhile another administrator opens a new brand
        ' Posting chkActive as Nothing leaves the box unticked, so the brand becomes inactive; the
        ' query below also proves the save still updated this brand after the other page was
        ' opened.
        b.Post("btnSave", "chkActive", Nothing, "txtMonths", "12", "txtVariance", "0")
        Assert.Equal(1, Sql("SELECT * FROM mstBrand WHERE BrandID = @p0 AND blnActive = 0 AND intLeadMonths = 12 AND dblVariance = 0", row("BrandID")).Rows.Count)
        b.Open("BrandList.aspx").Post("btnSearch", "txtBrand", name).Post("ddlStatus", "ddlStatus", "1")
        Assert.Empty(Names(b))
        b.Open("BrandDetails.aspx?BID=" & row("BrandID")).Post("btnSave", "chkActive", "on")
        b.Open("BrandList.aspx").Post("btnSearch", "txtBrand", name).Post("ddlStatus", "ddlStatus", "1")
        Assert.Equal({name}, Names(b))

        ' After the filter, the brand is the only row, so Delete$0 removes it.
        b.Post("gvBrand", "__EVENTARGUMENT", "Delete$0")
        Assert.Equal(0, Sql("SELECT * FROM mstBrand WHERE strBrand = @p0", name).Rows.Count)
    End Sub

    <Fact>
    Public Sub NameLeadMonthsVarianceAndUniqueNameAreChecked()
        Dim other As String = Unique("Taken's")
        Brand(other, True)
        Dim b As Browser = Browser.LoggedIn().Open("BrandDetails.aspx")
        ' A name of only a space counts as missing.
        Assert.Equal("Brand name required.", b.Post("btnSave", "txtBrand", " ").Text("lblMessage"))
        Assert.Equal("Lead Months must be between 0 and 12", b.Post("btnSave", "txtBrand", "X", "txtMonths", "13").Text("lblMessage"))
        Assert.Equal("Lead Months must be between 0 and 12", b.Post("btnSave", "txtMonths", "-1").Text("lblMessage"))
        Assert.Equal("Lead Months must be between 0 and 12", b.Post("btnSave", "txtMonths", "six").Text("lblMessage"))
        Assert.Equal("Variance must be a positive number", b.Post("btnSave", "txtMonths", "6", "txtVariance", "-0.5").Text("lblMessage"))
        ' The existing name is retyped in upper case, so the duplicate check must ignore case; its
        ' apostrophe checks that quoting survives, and the message echoes the typed spelling,
        ' which Replace turns back for comparison.
        Assert.Equal("Brand """ & other & """ already exists!", b.Post("btnSave", "txtBrand", other.ToUpper(), "txtVariance", "2").Text("lblMessage").Replace(other.ToUpper(), other))
        ' A failed save stays on the details page instead of redirecting to the list.
        Assert.EndsWith("/BrandDetails.aspx", b.Url)
    End Sub
End Class
