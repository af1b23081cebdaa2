Imports Xunit

''' <summary>The database through sqlDB, as the program reaches it.</summary>
Public Class DatabaseTests
    Public Sub New()
        ' Each test instance runs the same start check a Browser runs, so the program's site is up
        ' before these tests reach sqlDB directly.
        Browser.EnsureRunning()
    End Sub

    <Fact>
    Public Sub TheSeededAdministratorIsFoundWithHisGroup()
        ' The login is given in lower case, so this also checks that the user lookup finds the
        ' seeded administrator regardless of case.
        Dim ds As DataSet = sqlDB.doQueryDS(New sqlDB().sql_get_Users("corp\admin", "StockControl"))
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        Assert.Equal("Administrator", ds.Tables(0).Rows(0)("strUserName"))
        Assert.Contains("admin", ds.Tables(0).Rows(0)("strGroupSC").ToString().ToLower())
        Assert.IsType(Of Integer)(ds.Tables(0).Rows(0)("UserID"))
    End Sub

    <Fact>
    Public Sub ABrandSavedActiveReadsBackActive()
        Dim name As String = "Db brand " & Guid.NewGuid().ToString("N")
        ' The insert statement is built inside SignedIn because sqlDB stamps it with the session's
        ' user name.
        sqlDB.doQueryDS(SignedIn(Function(db) db.sql_insert_Brand(name, 3, 2.5, 0, 0, True)))
        Dim r As DataRow = sqlDB.getRow(New sqlDB().sql_get_Brand(name))
        Assert.True(r("blnActive"))
        Assert.Equal(2.5, r("dblVariance"))
        Assert.Equal(1, sqlDB.countRows("SELECT * FROM mstBrand WHERE blnActive = 1 AND strBrand = '" & name.ToUpper() & "'"))
    End Sub

    <Fact>
    Public Sub QueriesAtTheSameTimeEachGetTheirOwnAnswer()
        ' Forty parallel queries each send their own index as @p0 and must get that same number
        ' back, so any result crossing between threads fails an assertion.
        Threading.Tasks.Parallel.For(0, 40, Sub(i) Assert.Equal(i, CInt(sqlDB.doQueryDS("SELECT @p0 AS n", i).Tables(0).Rows(0)(0))))
    End Sub

    <Fact>
    Public Sub AFailingQueryThrows()
        ' Ordering by a column that does not exist makes the server reject the statement, and the
        ' exception message names that column.
        Dim ex As SqlClient.SqlException = Assert.Throws(Of SqlClient.SqlException)(Sub() sqlDB.doQueryDS(New sqlDB().sql_get_Brand(0) & " ORDER BY noSuchColumn"))
        Assert.Contains("nosuchcolumn", ex.Message.ToLower())
    End Sub
End Class
