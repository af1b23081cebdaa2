Imports Xunit

''' <summary>Start, log in and refusal, and the home page.</summary>
Public Class LoginTests
    <Fact>
    Public Sub TheStartPageGoesOnToTheLogin()
        Dim b As New Browser()
        ' The site root, opened with the default credentials, must end on the login page after its
        ' redirects.
        b.Open("")
        Assert.EndsWith("/index.aspx", b.Url)
        Assert.Contains("btnLogin", b.Html)
    End Sub

    <Fact>
    Public Sub AKnownUserIsLoggedAndSentToTheStockGrid()
        Dim before As Integer = sqlDB.countRows("SELECT * FROM mstUsageLog WHERE mstUserID = 1")
        Dim b As Browser = Browser.LoggedIn()
        Assert.EndsWith("/ProductPeriod.aspx", b.Url)
        ' A login writes exactly one usage row for the user.
        Assert.Equal(before + 1, sqlDB.countRows("SELECT * FROM mstUsageLog WHERE mstUserID = 1 AND strSystem = 'StockControl'"))
    End Sub

    <Fact>
    Public Sub AnUnknownAccountOrNoneIsRefused()
        Dim b As Browser = Browser.LoggedIn("CORP\GUEST", "guest")
        ' An account the program does not know is kept on the login page with a message.
        Assert.EndsWith("/index.aspx", b.Url)
        Assert.Contains("Insufficient Access.", b.Html)
        ' No credentials and a wrong password are both answered with 401 before any page runs.
        Assert.Equal(401, New Browser(Nothing).Open("index.aspx").Status)
        Assert.Equal(401, New Browser("CORP\ADMIN", "wrong").Open("index.aspx").Status)
    End Sub

    <Fact>
    Public Sub HomeShowsInsideTheMaster()
        ' Home is opened without the login post and still answers 200 inside the master page.
        Dim b As Browser = New Browser().Open("Home.aspx")
        Assert.Equal(200, b.Status)
        Assert.Contains("href=""BrandList.aspx""", b.Html)
        Assert.Contains("Log out", b.Html)
    End Sub
End Class
