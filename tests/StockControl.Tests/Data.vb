''' <summary>Test data, written through sqlDB as the program writes it.</summary>
Public Module Data
    Public Function Sql(statement As String, ParamArray values() As Object) As DataTable
        Browser.EnsureRunning()
        Dim ds As DataSet = sqlDB.doQueryDS(statement, values)
        Return If(ds.Tables.Count > 0, ds.Tables(0), Nothing)
    End Function

    ''' <summary>The statement that sqlDB builds in a request of a signed-in user named tests (it stamps the session's UNAME).</summary>
    Public Function SignedIn(statement As Func(Of sqlDB, String)) As String
        Dim db As New sqlDB() ' its Shared fields read the configuration outside the request
        Web.HttpContext.Current = New Web.HttpContext(New Web.HttpRequest("", Browser.Address, ""), New Web.HttpResponse(IO.TextWriter.Null))
        Web.SessionState.SessionStateUtility.AddHttpSessionStateToContext(Web.HttpContext.Current, New Web.SessionState.HttpSessionStateContainer("tests",
            New Web.SessionState.SessionStateItemCollection(), Nothing, 20, True, Web.HttpCookieMode.UseCookies, Web.SessionState.SessionStateMode.InProc, False))
        Web.HttpContext.Current.Session("UNAME") = "tests"
        Try
            Return statement(db)
        Finally
            Web.HttpContext.Current = Nothing
        End Try
    End Function

    ''' <summary>A fresh name, so runs against the same database do not meet.</summary>
    Public Function Unique(prefix As String) As String
        Return prefix & " " & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ''' <summary>The user with this domain login, in this group (1 admin, 2 brand, 3 shipping, 4 orders); returns UserID.</summary>
    Public Function User(login As String, name As String, group As Integer) As Integer
        Sql("DELETE FROM mstUser WHERE strDomainLogin = @p0", login)
        Sql("INSERT INTO mstUser (strUserName, strDomainLogin, refUserGroupID, strLastUser, dtStamp) VALUES (@p0, @p1, @p2, 'tests', '202601010000')", name, login, group)
        Return CInt(Sql("SELECT UserID FROM mstUser WHERE strDomainLogin = @p0", login).Rows(0)(0))
    End Function
End Module

''' <summary>Brands, products and their monthly figures, as the stock grid reads them.</summary>
Public Module Stock
    Private ReadOnly random As New Random()

    ''' <summary>yyyyMM of the month offset months from this one.</summary>
    Public Function Period(offset As Integer) As String
        Return Date.Today.AddMonths(offset).ToString("yyyyMM")
    End Function

    Public Function Brand(name As String, manager As Integer, Optional variance As Double = 2.5, Optional principal As Integer = 0) As Integer
        Sql("INSERT INTO mstBrand (strBrand, intLeadMonths, dblVariance, refBrandManagerID, refBrandManager2ID, refPrincipalID, strLastUser, dtStamp, blnActive) VALUES (@p0, 2, @p1, @p2, 0, @p3, 'tests', '202601010000', 1)", name, variance, manager, principal)
        Return CInt(Sql("SELECT BrandID FROM mstBrand WHERE strBrand = @p0", name).Rows(0)(0))
    End Function

    ''' <summary>A stock item (code + F) of the brand; returns its five-character code.</summary>
    Public Function Product(brand As Integer, description As String, Optional category As String = "Red", Optional varietal As String = "Shiraz", Optional pack As Integer = 12, Optional size As Integer = 750) As String
        Dim code As String
        Do ' a code no earlier run has used
            code = random.Next(10000, 99999).ToString()
        Loop While Sql("SELECT mstProdCode FROM stkProductPeriod WHERE mstProdCode = @p0 UNION SELECT strProdCode FROM mstProduct WHERE strProdCode = @p1", code, code & "F").Rows.Count > 0
        Sql("INSERT INTO mstProduct (strProdCode, strProductDesc, strLongProdDesc, refBrandID, intPack, intSize, dblFlat, strCategory2, strBrandVarietal, blnActive) VALUES (@p0, @p1, @p1, @p2, @p3, @p4, 1, @p5, @p6, 1)",
            code & "F", description, brand, pack, size, category, varietal)
        Return code
    End Function

    ''' <summary>
    ''' Fifteen months of figures from start: opening 500 in the first, QF 10 + month, BMA 20,
    ''' actuals 30 and receipts 35 before this month, orders 40, exports 2, damages 1, repack 0;
    ''' then the stored balances as the program keeps them.
    ''' </summary>
    Public Sub Figures(code As String, start As String)
        For i As Integer = 0 To 14
            Dim p As String = Date.ParseExact(start, "yyyyMM", Nothing).AddMonths(i).ToString("yyyyMM")
            Dim past As Boolean = p < Period(0)
            Sql("INSERT INTO stkProductPeriod (mstProdCode, mstPeriod, dblOpening, dblQF, dblBMA, dblActual, dblOrders, dblReceipts, dblExports, dblDamages, dblRepack, dblClosing, dblMonths, strLastUser, dtStamp, strLastUserSM, dtStampSM, dblOpeningImports) " &
                "VALUES (@p0, @p1, @p2, @p3, 20, @p4, 40, @p5, 2, 1, 0, 0, 0, 'planner', '202611051407', 'shipper', '202611061508', 0)",
                code, p, If(i = 0, 500, 0), 10 + i, If(past, 30, 0), If(past, 35, 0))
        Next
        Import.updatePPBalance(start, code)
    End Sub

    ''' <summary>Sales of the product (code + F) in a period, in units and in 9L.</summary>
    Public Sub Sales(code As String, period As String, customer As String, units As Double, nineLitres As Double)
        Sql("INSERT INTO dwfSales (refPeriod, refProdCode, refCustomerNo, lngUnitsTotal, dbl9l, dbl9lTotal) VALUES (@p0, @p1, @p2, @p3, @p4, @p4)", period, code & "F", customer, units, nineLitres)
    End Sub
End Module
