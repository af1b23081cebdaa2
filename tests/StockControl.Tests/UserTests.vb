Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Users: list, page, search, add, change, validation, close.</summary>
Public Class UserTests
    <Fact>
    Public Sub TheListPagesAndSearchesByPartOfAName()
        Dim tag As String = Unique("Pager")
        ' Eleven users share one tag, one more than the ten the list shows per page.
        For i As Integer = 1 To 11
            Sql("INSERT INTO mstUser (strUserName, strDomainLogin, refUserGroupID, strLastUser, dtStamp) VALUES (@p0, @p1, 4, 'tests', '202403051407')", tag & " " & i.ToString("00"), "CORP\" & tag.Replace(" ", "") & i)
        Next
        Dim b As Browser = Browser.LoggedIn().Open("UserList.aspx")
        Dim firstPage As String() = Links(b)
        Assert.Equal(10, firstPage.Length)
        ' Paging is a postback on gvUser with Page$2 as the event argument. The second page shares
        ' no link with the first.
        b.Post("gvUser", "__EVENTARGUMENT", "Page$2")
        Assert.NotEmpty(Links(b))
        Assert.Empty(Links(b).Intersect(firstPage))

        ' Part of the tag in upper case still finds the users, so the search matches part of a
        ' name whatever its case. The search results are paged ten at a time as well.
        b.Open("UserList.aspx").Post("btnSearch", "strUser", tag.Substring(6).ToUpper())
        Assert.Equal(10, Links(b).Length)
        Assert.Equal(10, Regex.Matches(b.Html, Regex.Escape(tag) & " \d\d<").Count)
        Assert.Contains(tag & " 01<", b.Html)
        ' A stamp that is not twelve digits is shown as it stands. Valid stamps appear as d MMM
        ' yyyy HH:mm, and no raw twelve-digit stamp is left.
        Sql("UPDATE mstUser SET dtStamp = 'unknown' WHERE UserID = @p0", User("CORP\UNDATED", "000 Undated", 4))
        b.Open("UserList.aspx")
        Assert.Matches("000 Undated</a></td><td>[^<]*</td><td>[^<]*</td><td>tests</td><td>unknown</td>", b.Html)
        Assert.Matches("<td>\d{1,2} [A-Z][a-z]{2} \d{4} \d\d:\d\d</td>", b.Html)
        Assert.DoesNotMatch("<td>\d{12}</td>", b.Html)
    End Sub

    Private Shared Function Links(b As Browser) As String()
        Return Regex.Matches(b.Html, "UserDetails.aspx\?UID=\d+").Cast(Of Match)().Select(Function(m) m.Value).ToArray()
    End Function

    <Fact>
    Public Sub AUserAddedCanLogInAndAChangeIsSaved()
        ' CORP\ORDERS is removed first, because the domain login must be unique and the test adds
        ' it again.
        Sql("DELETE FROM mstUser WHERE strDomainLogin = 'CORP\ORDERS'")
        Dim name As String = Unique("Orders user")
        Dim b As Browser = Browser.LoggedIn().Open("UserList.aspx").Post("btnAdd")
        Assert.EndsWith("/UserDetails.aspx", b.Url)
        b.Post("btnSave", "txtUser", name, "txtDomainLogin", "CORP\ORDERS", "ddlUserType", "4")
        Assert.EndsWith("/UserList.aspx", b.Url)
        Dim id As Integer = CInt(Sql("SELECT UserID FROM mstUser WHERE strUserName = @p0 AND refUserGroupID = 4", name).Rows(0)(0))
        ' The new login can sign in and lands on the stock grid.
        Assert.EndsWith("/ProductPeriod.aspx", Browser.LoggedIn("CORP\ORDERS", "orders").Url)

        b.Open("UserDetails.aspx?UID=" & id)
        Assert.Equal(name, b.Text("txtUser"))
        Assert.Contains("selected=""selected"" value=""4""", b.Html)
        ' A new user opened in another session does not turn b's save into an insert. The row with
        ' this id is the one updated.
        Browser.LoggedIn().Open("UserDetails.aspx") ' meanwhile another administrator opens a new user
        b.Post("btnSave", "txtUser", name & " changed", "ddlUserType", "3")
        Assert.Equal(1, Sql("SELECT * FROM mstUser WHERE UserID = @p0 AND strUserName = @p1 AND refUserGroupID = 3", id, name & " changed").Rows.Count)
        Assert.EndsWith("/UserList.aspx", b.Open("UserDetails.aspx?UID=" & id).Post("btnClose").Url)
    End Sub

    <Fact>
    Public Sub NameAndUniqueDomainLoginAreRequired()
        Dim b As Browser = Browser.LoggedIn().Open("UserDetails.aspx")
        ' The checks run in order: an empty name, a blank login (a space counts as blank), then a
        ' login that already exists, matched whatever its case.
        Assert.Equal("User name required!", b.Post("btnSave", "txtUser", "", "txtDomainLogin", "CORP\X").Text("lblMessage"))
        Assert.Equal("Domain Login required!", b.Post("btnSave", "txtUser", "X", "txtDomainLogin", " ").Text("lblMessage"))
        Assert.Equal("Domain Login, ""corp\admin"", already exists!", b.Post("btnSave", "txtUser", "X", "txtDomainLogin", "corp\admin").Text("lblMessage"))
        ' A failed save keeps the details page open.
        Assert.EndsWith("/UserDetails.aspx", b.Url)
    End Sub
End Class
