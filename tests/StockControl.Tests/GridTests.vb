Imports Xunit

''' <summary>Two brands of two products each, with figures in the 15 months around this one.</summary>
Public Class GridData
    Public ReadOnly Manager, BrandA, BrandB As Integer
    Public ReadOnly A1, A2, B1 As String
    ''' <summary>
    ''' The fifteen grid months run from three months back to eleven ahead, so this month is column
    ''' 4.
    ''' </summary>
    Public ReadOnly Start As String = Period(-3)

    Public Sub New()
        ' Group 2 makes this user a brand manager, the only one given BrandA; BrandB gets manager
        ' 0, so no one manages it.
        Manager = User("CORP\BRANDMGR", "Brand Manager One", 2)
        BrandA = Brand(Unique("Grid A"), Manager, 2.5)
        BrandB = Brand(Unique("Grid B"), 0)
        A1 = Product(BrandA, Unique("A1 Shiraz"), "Red", "Shiraz")
        A2 = Product(BrandA, Unique("A2 Chardonnay"), "White", "Chardonnay", 6)
        B1 = Product(BrandB, Unique("B1 Merlot"), "Red", "Merlot")
        ' This second product of BrandB has no figures and no sales.
        Product(BrandB, Unique("B2 Riesling"), "White", "Riesling")
        For Each code As String In {A1, A2, B1}
            Figures(code, Start)
        Next
        ' A year before the grid's first month: 120 units and 12 nine-litres in all, across two
        ' customers.
        Sales(A1, Period(-15), "C1", 70, 7)
        Sales(A1, Period(-15), "C2", 50, 5)
        ' Two years before the first month; the sale four months back is a year before month 12.
        Sales(A1, Period(-27), "C1", 30, 3)
        Sales(A1, Period(-4), "C1", 40, 4)
    End Sub

    Public Function Url(code As String) As String
        ' Only B1 opens under BrandB; any other code opens under BrandA, always for this month.
        Return "ProductPeriod.aspx?B=" & If(code = B1, BrandB, BrandA) & "&P=" & Period(0) & "&PC=" & code
    End Function
End Class

''' <summary>The stock grid: load, all products in 9L, the query string, edit rights, Calculate, validation.</summary>
Public Class GridTests
    Implements IClassFixture(Of GridData)
    Private ReadOnly d As GridData

    Public Sub New(data As GridData)
        d = data
    End Sub

    <Fact>
    Public Sub ABrandListsItsProductsAndLoadShowsFifteenMonthsAsStored()
        ' Posting ddlBrand as the target with its new value acts like the list posting back after
        ' a change.
        Dim b As Browser = Browser.LoggedIn().Open("ProductPeriod.aspx").Post("ddlBrand", "ddlBrand", d.BrandA.ToString())
        Assert.Contains("value=""" & d.A1 & """", b.Html)
        Assert.Contains("value=""" & d.A2 & """", b.Html)
        Assert.DoesNotContain("value=""" & d.B1 & """", b.Html)
        b.Post("ddlProduct", "ddlProduct", d.A1, "ddlPeriod", Period(0))

        Assert.Equal(Date.Today.AddMonths(-3).ToString("MMM yy"), b.Text("lblP1"))
        Assert.Equal(Date.Today.AddMonths(11).ToString("MMM yy"), b.Text("lblP15"))
        Dim stored As DataTable = Sql("SELECT * FROM stkProductPeriod WHERE mstProdCode = @p0 ORDER BY mstPeriod", d.A1)
        For m As Integer = 1 To 15
            Dim r As DataRow = stored.Rows(m - 1)
            ' Val reads the leading number of each label, so an empty label compares as 0.
            Assert.Equal({r("dblOpening"), r("dblQF"), r("dblBMA"), r("dblActual"), r("dblOrders"), r("dblReceipts"), r("dblClosing"), r("dblMonths")},
                         {Val(b.Text("lblOpening" & m)), Val(b.Text("lblQF" & m)), Val(b.Text("txtBMA" & m)), Val(b.Text("lblActual" & m)),
                          Val(b.Text("txtOrders" & m)), Val(b.Text("txtReceipts" & m)), Val(b.Text("lblClosing" & m)), Val(b.Text("lblMC" & m))})
        Next
        Assert.Equal("planner", b.Text("lblLastUser1"))
        Assert.Equal("05/11/26<BR>14:07", b.Text("lblDT1"))
        ' 255 is the QF figures 10 through 24 of the fifteen months added up.
        Assert.Equal("255", b.Text("lblT2"))
        ' previous sales in units: a year before (120 in month 1, 40 in month 12) and two years before
        ' (30 in month 1, and the 120 of month 1 a year before in month 13)
        Assert.Equal({"30", "120", "75", "40", "120", "150", "160", "155", "6.7%"},
                     {b.Text("lblPS21"), b.Text("lblPS11"), b.Text("lblPS01"), b.Text("lblPS112"), b.Text("lblPS213"), b.Text("lblTS2"), b.Text("lblTS1"), b.Text("lblTS0"), b.Text("lblGrowth")})
    End Sub

    <Fact>
    Public Sub AllProductsShowsTheBrandIn9LNarrowedByCategoryAndVarietal()
        Dim b As Browser = Browser.LoggedIn().Open("ProductPeriod.aspx").Post("ddlBrand", "ddlBrand", d.BrandA.ToString())
        b.Post("btnLoad", "ddlProduct", "0", "ddlPeriod", Period(0))
        Assert.Contains("All Products (9L)", b.Text("lblSKU"))
        ' In nine-litres, A1's QF of 10 in twelves of 750 is 10 × 12 × 0.75 / 9 = 10, and A2's in
        ' sixes is 5, so the brand shows 15.
        Assert.Equal("15", b.Text("lblQF1"))
        Assert.Equal("5", b.Post("btnLoad", "ddlCategory", "White").Text("lblQF1"))
        ' An empty category clears the first filter, leaving Shiraz, that is A1 alone; its
        ' previous sales a year back are 7 + 5 = 12 nine-litres.
        Assert.Equal("10", b.Post("btnLoad", "ddlCategory", "", "ddlVarietal", "Shiraz").Text("lblQF1"))
        Assert.Equal("12", b.Text("lblPS11"))
        Assert.False(b.Editable("txtBMA5"))
    End Sub

    <Fact>
    Public Sub TheQueryStringOpensTheProductLoaded()
        Dim b As Browser = Browser.LoggedIn().Open(d.Url(d.A2))
        Assert.Contains("A2 Chardonnay", b.Text("lblSKU"))
        Assert.Contains("Brand Manager One", b.Text("lblSKU"))
        Assert.Equal("10", b.Text("lblQF1"))
        Assert.Contains("selected=""selected"" value=""" & d.A2 & """", b.Html)
    End Sub

    Private Shared Function Rights(b As Browser, column As String) As String
        ' One letter per month, E where the box can be typed into: "---EEEEEEEEEEEE" means months
        ' 4 to 15, this month onwards.
        Return String.Concat(Enumerable.Range(1, 15).Select(Function(m) If(b.Editable(column & m), "E", "-")))
    End Function

    <Fact>
    Public Sub EditRightsFollowTheUsersGroup()
        Const fromThisMonth As String = "---EEEEEEEEEEEE", fromNextMonth As String = "----EEEEEEEEEEE", none As String = "---------------"
        Dim admin As Browser = Browser.LoggedIn().Open(d.Url(d.A1))
        Assert.Equal({fromThisMonth, fromThisMonth}, {Rights(admin, "txtBMA"), Rights(admin, "txtOrders")})

        Dim b As Browser = Browser.LoggedIn("CORP\BRANDMGR", "brand").Open(d.Url(d.A1))
        Assert.Equal({fromNextMonth, none}, {Rights(b, "txtBMA"), Rights(b, "txtOrders")})
        ' The brand list of the brand manager leaves out BrandB, which he does not manage.
        Assert.DoesNotContain("value=""" & d.BrandB & """", b.Html)
        b.Open(d.Url(d.B1))
        Assert.Equal({none, none}, {Rights(b, "txtBMA"), Rights(b, "txtOrders")})

        User("CORP\SHIPPING", "Shipping One", 3)
        b = Browser.LoggedIn("CORP\SHIPPING", "shipping").Open(d.Url(d.A1))
        Assert.Equal({none, fromThisMonth}, {Rights(b, "txtBMA"), Rights(b, "txtOrders")})

        User("CORP\ORDERS", "Orders One", 4)
        b = Browser.LoggedIn("CORP\ORDERS", "orders").Open(d.Url(d.A1))
        Assert.Equal({none, fromThisMonth}, {Rights(b, "txtBMA"), Rights(b, "txtOrders")})

        ' A Viewer group is added if missing so that this user has a group outside the four known
        ' ones.
        If Sql("SELECT * FROM mstUserGroup WHERE strUserGroup = 'Viewer'").Rows.Count = 0 Then
            Sql("INSERT INTO mstUserGroup (strUserGroup, SystemStockControl) VALUES ('Viewer', 'StockControl')")
        End If
        User("CORP\BRANDMGR2", "Viewer One", CInt(Sql("SELECT UserGroupID FROM mstUserGroup WHERE strUserGroup = 'Viewer'").Rows(0)(0)))
        b = Browser.LoggedIn("CORP\BRANDMGR2", "brand").Open(d.Url(d.A1))
        Assert.Equal({none, none}, {Rights(b, "txtBMA"), Rights(b, "txtOrders")})
        ' the others' logins leave the first browser's rights as they were
        admin.Open(d.Url(d.A1))
        ' Each Browser keeps its own cookies, so the other users' sessions must not change what
        ' the first session may edit.
        Assert.Equal({fromThisMonth, fromThisMonth}, {Rights(admin, "txtBMA"), Rights(admin, "txtOrders")})
    End Sub

    <Fact>
    Public Sub CalculateCarriesAChangedBmaOrOrderIntoClosingAndMonthsOfCover()
        Dim b As Browser = Browser.LoggedIn().Open(d.Url(d.A1))
        Dim closing As Double() = Enumerable.Range(1, 15).Select(Function(m) Val(b.Text("lblClosing" & m))).ToArray()
        ' BMA 20 becomes 120, taking 100 more from month 6 onwards; orders 40 become 65, adding 25
        ' from month 8 onwards.
        b.Post("btnCalculate", "txtBMA6", "120", "txtOrders8", "65")
        For m As Integer = 1 To 15
            Assert.Equal(closing(m - 1) - If(m >= 6, 100, 0) + If(m >= 8, 25, 0), Val(b.Text("lblClosing" & m)))
        Next
        ' month 5 closes at 523: QF + BMA of months 6 (15 + 120) to 15 (24 + 20) take 495, and the 28
        ' left cover 28 / 44 of a month like the last
        Assert.Equal(523, closing(4))
        Assert.Equal(10.64, Val(b.Text("lblMC5")))
        For m As Integer = 1 To 15
            Dim cover As Double = Val(b.Text("lblMC" & m))
            ' Cover above 3 shows red, below 2 green, and 2 to 3 black.
            Dim colour As String = If(cover > 3, "Red", If(cover < 2, "Green", "Black"))
            Assert.Matches("id=""\w*_lblMC" & m & """ style=""color:" & colour & ";""", b.Html)
        Next
        ' a box left blank counts as 0
        b.Post("btnCalculate", "txtBMA6", "", "txtOrders8", "")
        For m As Integer = 1 To 15
            Assert.Equal(closing(m - 1) + If(m >= 6, 20, 0) - If(m >= 8, 40, 0), Val(b.Text("lblClosing" & m)))
        Next
    End Sub

    <Fact>
    Public Sub WithoutAProductTheValidatorsStopTheLoad()
        ' No product has been chosen, so only the period goes with the load.
        Dim b As Browser = Browser.LoggedIn().Open("ProductPeriod.aspx").Post("btnLoad", "ddlPeriod", Period(0))
        Assert.Equal("", b.Text("lblP1"))
        Assert.Contains("Select a product.", b.Html)
    End Sub
End Class
