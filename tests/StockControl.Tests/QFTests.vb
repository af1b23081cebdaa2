Imports Xunit

''' <summary>
''' Two principals with a brand each; A1 and B1 sold a year before the QF months, A2 with QF but
''' no sales of its own; customers C1 and C2 in a branch that counts, C3 in one (code with x) left out.
''' </summary>
Public Class QFData
    Public ReadOnly A1, A2, B1, C1, C2, C3 As String

    Public Sub New()
        Dim brands As New List(Of Integer)
        For Each name As String In {"QF principal A", "QF principal B"}
            name = Unique(name)
            Sql("INSERT INTO mstPrincipal (strPrincipal, strFYStart, strFYEnd) VALUES (@p0, '200807', '200906')", name)
            brands.Add(Brand(Unique("QF brand"), 0, 2.5, CInt(Sql("SELECT PrincipalID FROM mstPrincipal WHERE strPrincipal = @p0", name).Rows(0)(0))))
        Next
        A1 = Product(brands(0), Unique("QF A1"))
        A2 = Product(brands(0), Unique("QF A2"), pack:=6)
        B1 = Product(brands(1), Unique("QF B1"), size:=1000)
        Dim counted As String = Unique("N").Substring(0, 8), excluded As String = Unique("WX").Substring(0, 9)
        Sql("INSERT INTO mstBranch (strCode, strBranch) VALUES (@p0, 'Counted'), (@p1, 'Left out')", counted, excluded)
        C1 = Customer(counted)
        C2 = Customer(counted)
        C3 = Customer(excluded)
        For Each s As Object() In {New Object() {A1, "200707", C1, 30}, New Object() {A1, "200801", C2, 10}, New Object() {A1, "200712", C3, 50},
                                   New Object() {B1, "200710", C2, 20}, New Object() {A1, "200607", C1, 5}}
            Sales(s(0), s(1), s(2), 0, s(3))
        Next
        For Each q As Object() In {New Object() {A1, "200807", 8}, New Object() {A1, "200901", 4}, New Object() {A2, "200808", 6}, New Object() {B1, "200807", 3}}
            Sql("INSERT INTO stkProductPeriod (mstProdCode, mstPeriod, dblQF) VALUES (@p0, @p1, @p2)", q(0), q(1), q(2))
        Next
        Browser.LoggedIn().Open("ImportList.aspx").Post("btnQF")
    End Sub

    Private Shared Function Customer(branchCode As String) As String
        Dim number As String = Unique("C").Replace(" ", "")
        Sql("INSERT INTO mstCustomer (strCustomerNo, strCustomerName, refBranchID) VALUES (@p0, @p0, (SELECT BranchID FROM mstBranch WHERE strCode = @p1))", number, branchCode)
        Return number
    End Function

    ''' <summary>code + F's dwfQF rows as period customer budget percentage, in order.</summary>
    Public Function Rows(code As String) As String()
        Return Sql("SELECT strPeriod, strCustomerNo, dblBudget9l, dblPercentage FROM dwfQF WHERE strProdCode = @p0 ORDER BY strPeriod, dblBudget9l DESC", code & "F").Rows.Cast(Of DataRow)() _
            .Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function
End Class

''' <summary>The QF run from the import list.</summary>
Public Class QFTests
    Implements IClassFixture(Of QFData)
    Private ReadOnly d As QFData

    Public Sub New(data As QFData)
        d = data
    End Sub

    Private Function Named(rows As String()) As String()
        Return rows.Select(Function(r) r.Replace(d.C1, "C1").Replace(d.C2, "C2").Replace(d.C3, "C3")).ToArray()
    End Function

    <Fact>
    Public Sub QFIsSpreadOverTheCustomersBySalesAYearEarlier()
        ' A1: 8 and 4 (9L) over C1 (30) and C2 (10); B1: 3 x 12 x 1000 / 9000 = 4 on C2; C3's branch is left out
        Assert.Equal({"200807 C1 6 0.75", "200807 C2 2 0.25", "200901 C1 3 0.75", "200901 C2 1 0.25"}, Named(d.Rows(d.A1)))
        Assert.Equal({"200807 C2 4 1"}, Named(d.Rows(d.B1)))
        Assert.Empty(Sql("SELECT * FROM tmpQFSC").Rows)
    End Sub

    <Fact>
    Public Sub AProductWithoutSalesIsSpreadByItsBrandsCustomers()
        ' A2: 6 x 6 x 750 / 9000 = 3 over brand A's customers, C1 30 and C2 10
        Assert.Equal({"200808 C1 2.25 0.75", "200808 C2 0.75 0.25"}, Named(d.Rows(d.A2)))
    End Sub

    <Fact>
    Public Sub ASecondRunGivesTheSameRows()
        Browser.LoggedIn().Open("ImportList.aspx").Post("btnQF")
        Assert.Equal(4, d.Rows(d.A1).Length)
        Assert.Equal(2, d.Rows(d.A2).Length)
        Assert.Equal({"200807 C2 4 1"}, Named(d.Rows(d.B1)))
    End Sub
End Class
