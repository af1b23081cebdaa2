' Spreads each product's QF for a yyyyMM range across customers and writes the results to dwfQF.
' Run chains Pop, Calulate, Delete, Insert and PostCheck, and it stops at the first one that
' returns False. Pop fills the product, period and customer arrays, sizes arrQF and loads tmpQFSC
' with the product-periods to spread. Calulate fills arrQF from each customer's share of the
' product's sales a year earlier and removes those product-periods from tmpQFSC. Delete clears the
' range in dwfQF, Insert writes arrQF, and PostCheck spreads what is left in tmpQFSC by brand
' share.
Imports System.Web.Configuration
Partial Public Class RepQF

    ''' <summary>
    ''' Indexed by position in ProdArray, PeriodArrayNew and CustArray. Slot 0 on the period axis
    ''' matches the blank placeholder and stays empty.
    ''' </summary>
    Private arrQF(,,) As Rep
    ''' <summary>
    ''' PeriodArrayNew holds the target periods and PeriodArray the same months one year earlier,
    ''' both with a blank entry at index 0. Product codes carry the 'F' suffix.
    ''' </summary>
    Private CustArray, PeriodArray, PeriodArrayNew, ProdArray As String()
    Private db As New sqlDB
    Private ds As DataSet
    Private dr As DataRow
    Private Complete As Boolean
    ''' <summary>
    ''' StartDate and EndDate are yyyyMM strings. Message collects error texts, each preceded by
    ''' '||'.
    ''' </summary>
    Public StartDate, EndDate, Message As String
    ''' <summary>
    ''' UNION queries built by Calulate and run later by PostCheck. They are empty until Calulate
    ''' has run on this instance.
    ''' </summary>
    Public sqlBrandTotal, sqlCustomerBrandTotal As String
    ''' <summary>
    ''' DECIMALS is spliced into the SQL ROUND calls and the rounding in Insert and PostCheck, so
    ''' changing it changes stored precision in all of them.
    ''' </summary>
    Private Const DECIMALS = 8
    'responsible for Building the main array (instancing)
    'responsible for inserting the rows into the database

    Public Sub New()
        ' Both bounds default to the current month, so a bare Run covers one period.
        StartDate = Date.Today.ToString("yyyyMM")
        EndDate = Date.Today.ToString("yyyyMM")
        Message = ""
    End Sub

    Public Sub New(ByVal strStartDate As String, ByVal strEndDate As String)
        StartDate = strStartDate
        EndDate = strEndDate
        Message = ""
    End Sub

    Public Function Run(ByVal strStartDate As String, ByVal strEndDate As String) As Boolean
        StartDate = strStartDate
        EndDate = strEndDate
        Return Run()
    End Function

    ''' <summary>
    ''' Runs only the brand spread, relying on tmpQFSC and on the two brand queries left by an
    ''' earlier Calulate on this instance.
    ''' </summary>
    Public Sub Check()
        PostCheck()
    End Sub

    ''' <summary>
    ''' Each step runs only if the previous one returned True, and Complete is set only after all
    ''' five succeed. Delete comes before Insert so that a rerun replaces the range in dwfQF instead
    ''' of adding to it. PostCheck comes last because it writes its own rows. Pop has no handler, so
    ''' its query errors propagate out of Run instead of reaching Message.
    ''' </summary>
    Public Function Run() As Boolean
        Message = ""
        Complete = False
        If Pop() Then
            If Calulate() Then
                If Delete() Then
                    If Insert() Then
                        If PostCheck() Then
                            Complete = True
                            Run = True
                        Else
                            Run = False
                        End If
                    Else
                        Run = False
                    End If
                Else
                    Run = False
                End If
            Else
                Run = False
            End If
        Else
            Run = False
        End If
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal. Concatenating with an
    ''' empty string turns Nothing into an empty string.
    ''' </summary>
    Private Shared Function sqlText(ByVal value As Object) As String
        Return Replace(value & "", "'", "''")
    End Function

    ''' <summary>
    ''' Loads the lookup arrays and the work table, and returns True whenever its queries complete.
    ''' </summary>
    Private Function Pop() As Boolean
        Dim idxProd, c, idxCust As Integer
        'ARE WE NECESSARILY GOING TO THE PRINCIPAL LEVEL IF SO IT DOES NOT MATTER IF ITS ACTIVE AS IT WAS
        'IE. IF ITS ACTIVE BUT NOT DOING ANY BUSINESS OR A SEPARATE CHECK IF NO CUSTOMER MOVING TO PRIN
        ds = sqlDB.doQueryDS("SELECT stkProductPeriod.mstProdCode +'F' AS mstProdCode FROM stkProductPeriod " &
                                "WHERE dblQF > 0 AND mstPeriod >= '" & sqlText(StartDate) & "' AND mstPeriod <= '" & sqlText(EndDate) & "' " &
                                "GROUP BY stkProductPeriod.mstProdCode ORDER BY stkProductPeriod.mstProdCode")
        ' With zero rows this ReDim gives an empty array, and the loop below does not run.
        ReDim ProdArray(ds.Tables(0).Rows.Count - 1)
        For idxProd = 0 To ds.Tables(0).Rows.Count - 1
            ProdArray(idxProd) = ds.Tables(0).Rows(idxProd)("mstProdCode")
        Next
        ' The UNION with '' puts a blank row first, because '' sorts before any period. Real
        ' periods therefore start at index 1, and Calulate, Insert and arrQF all rely on that
        ' offset.
        ds = sqlDB.doQueryDS("select '' as strPeriod Union SELECT strPeriod FROM mstPeriod WHERE strPeriod >= '" & sqlText(StartDate) & "' AND strPeriod <= '" & sqlText(EndDate) & "' ORDER BY strPeriod  ")
        ReDim PeriodArrayNew(ds.Tables(0).Rows.Count - 1)
        For c = 0 To ds.Tables(0).Rows.Count - 1
            PeriodArrayNew(c) = ds.Tables(0).Rows(c)("strPeriod")
        Next
        ' Subtracting 100 from a yyyyMM value gives the same month a year earlier, for example
        ' 202403 becomes 202303.
        ds = sqlDB.doQueryDS("select '' as strPeriod Union SELECT strPeriod FROM mstPeriod WHERE strPeriod >= '" & CInt(StartDate) - 100 & "' AND strPeriod <= '" & CInt(EndDate) - 100 & "' ORDER BY strPeriod  ")
        ReDim PeriodArray(ds.Tables(0).Rows.Count - 1)
        For c = 0 To ds.Tables(0).Rows.Count - 1
            PeriodArray(c) = ds.Tables(0).Rows(c)("strPeriod")
        Next

        ' Customers with non-zero sales of any product that has a QF, over a window from two years
        ' before StartDate (202403 - 200 = 202203) to EndDate. Branches whose code contains x or y
        ' are excluded.
        ds = sqlDB.doQueryDS("SELECT mstCustomer.strCustomerNo FROM mstBranch INNER JOIN dwfSales INNER JOIN " & _
                                "mstCustomer ON dwfSales.refCustomerNo = mstCustomer.strCustomerNo ON " & _
                                "mstBranch.BranchID = mstCustomer.refBranchID INNER JOIN stkProductPeriod ON " & _
                                "left(dwfSales.refProdCode,5) = stkProductPeriod.mstProdCode " & _
                                "WHERE stkProductPeriod.dblQF <> 0 AND refPeriod >= '" & CInt(StartDate) - 200 & "' AND refPeriod <= '" & CInt(EndDate) & "' " & _
                                "AND (NOT (mstBranch.strCode LIKE '%x%' OR mstBranch.strCode LIKE '%y%')) " & _
                                "GROUP BY mstCustomer.strCustomerNo HAVING (SUM(dwfSales.dbl9l) <> 0) " & _
                                "ORDER BY mstCustomer.strCustomerNo")

        ReDim CustArray(ds.Tables(0).Rows.Count - 1)
        For idxCust = 0 To ds.Tables(0).Rows.Count - 1
            CustArray(idxCust) = ds.Tables(0).Rows(idxCust)("strCustomerNo")
        Next
        ' After each For loop its counter is one past the last index, so every dimension gets one
        ' spare slot. With no rows the counter stays 0. Periods are indexed by their place in
        ' PeriodArrayNew (Calulate and Insert), so that dimension takes its length, not c, the
        ' PeriodArray count from the last loop: a year earlier may have fewer periods.
        ReDim arrQF(idxProd, PeriodArrayNew.Length, idxCust)
        ' tmpQFSC holds the raw QF, and PostCheck applies the pack and size conversion when it
        ' reads the table.
        sqlDB.doQueryDS("DELETE FROM tmpQFSC")
        sqlDB.doQueryDS("INSERT INTO tmpQFSC (strProdCodeF, strPeriod, dblQF) SELECT mstProdCode + 'F', mstPeriod, dblQF FROM stkProductPeriod " & _
                                "WHERE dblQF > 0 AND mstPeriod >= '" & sqlText(StartDate) & "' AND mstPeriod <= '" & sqlText(EndDate) & "'")
        Return True
    End Function

    ''' <summary>
    ''' Per principal, each customer's share of a product's sales in the same months a year earlier
    ''' times the product's QF of each period goes into arrQF. The product-periods spread here leave
    ''' tmpQFSC, so PostCheck spreads the rest by brand. On failure the error is appended to Message
    ''' after "||".
    ''' </summary>
    Private Function Calulate() As Boolean
        Dim strSales As String = "", strCustSales As String = ""
        Dim strFrom, strTo As String
        Dim dsSales, dsCust As DataSet
        Dim drS As DataRow
        Dim idxProd, p, idxCust As Integer
        Try
            ' Index 0 is the blank placeholder, so the prior-year window runs from the first real
            ' period to the last. If the prior year has no periods, PeriodArray(1) throws and the
            ' handler returns False.
            strFrom = PeriodArray(1)
            strTo = PeriodArray(PeriodArray.Length - 1)
            sqlBrandTotal = ""
            sqlCustomerBrandTotal = ""
            ' Each principal with an active brand adds one SELECT to each of the four queries. The
            ' first gets an empty prefix and later ones are joined with UNION. Shares cover the
            ' whole prior-year window, so the same share applies in every target period.
            For Each drP As DataRow In sqlDB.doQueryDS(Principal).Tables(0).Rows
                strSales = Sales_Totals_by_Period_Union(strFrom, strTo, drP("PrincipalID"), IIf(strSales = "", "", strSales & " UNION "))
                strCustSales = Cust_Sales_Totals_by_Period_Union(strFrom, strTo, drP("PrincipalID"), IIf(strCustSales = "", "", strCustSales & " UNION "))
                sqlBrandTotal = Brand_Sales_Totals_by_Period_Union(strFrom, strTo, drP("PrincipalID"), IIf(sqlBrandTotal = "", "", sqlBrandTotal & " UNION "))
                sqlCustomerBrandTotal = Brand_Cust_Sales_Totals_by_Period_Union(strFrom, strTo, drP("PrincipalID"), IIf(sqlCustomerBrandTotal = "", "", sqlCustomerBrandTotal & " UNION "))
            Next
            ' With no principals nothing is spread here, and tmpQFSC keeps all its rows.
            If strSales = "" Then Return True

            dsSales = sqlDB.doQueryDS(strSales)
            dsCust = sqlDB.doQueryDS(strCustSales)
            ' One row per product-period, with its QF already converted by pack and size.
            For Each drQF As DataRow In sqlDB.doQueryDS(Prod_Totals_by_Period(StartDate, EndDate)).Tables(0).Rows
                idxProd = Array.IndexOf(ProdArray, drQF("mstProdCodeF"))
                p = Array.IndexOf(PeriodArrayNew, drQF("strPeriod"))
                drS = sqlDB.findRow(dsSales, 0, drQF("mstProdCodeF"))
                ' p > 0 skips the blank period. AndAlso keeps drS from being read when no total
                ' row was found, and a zero total is skipped to avoid dividing by it.
                ' Product-periods skipped here stay in tmpQFSC for PostCheck.
                If idxProd >= 0 And p > 0 And drS IsNot Nothing AndAlso drS("dblSales9L") <> 0 Then
                    For Each drC As DataRow In dsCust.Tables(0).Rows
                        idxCust = Array.IndexOf(CustArray, drC("strCustomerNo"))
                        If drC("strProdCodeF") = drQF("mstProdCodeF") And idxCust >= 0 Then
                            ' Sales are added, not assigned, because the customer query also
                            ' groups by description, so one customer can have several rows per
                            ' code. For example, rows of 20 and 10 against a total of 120 give 30
                            ' / 120 = 0.25, and a QF of 40 gives 10.
                            arrQF(idxProd, p, idxCust).dblSales += drC("dblSales9L")
                            arrQF(idxProd, p, idxCust).dblPerc = arrQF(idxProd, p, idxCust).dblSales / drS("dblSales9L")
                            arrQF(idxProd, p, idxCust).dblQF = arrQF(idxProd, p, idxCust).dblPerc * drQF("dblQF")
                        End If
                    Next
                    ' Marks this product-period as spread so that PostCheck does not distribute it
                    ' a second time.
                    sqlDB.doQueryDS("DELETE FROM tmpQFSC WHERE strProdCodeF = @p0 AND strPeriod = @p1", drQF("mstProdCodeF"), drQF("strPeriod"))
                End If
            Next
            Return True
        Catch ex As Exception
            Message += "||" + ex.Message()
            Return False
        End Try
    End Function

    Private Function Delete() As Boolean
        Try
            ' Clears every dwfQF row in the range, including rows PostCheck wrote on an earlier
            ' run, before Insert rewrites it.
            sqlDB.doQueryDS("DELETE FROM dwfQF " & _
                                    "WHERE strPeriod >='" & sqlText(StartDate) & "' " & _
                                    "And strPeriod <='" & sqlText(EndDate) & "' ")
            Return True
        Catch ex As Exception
            Message += "||" + ex.Message()
            Return False
        End Try
    End Function

    Private Function Insert() As Boolean
        Dim qfRep As Rep, p, idxProd, idxCust As Integer, prod, period, cust As String
        Try
            With Me
                ' Starts at 1 to skip the blank period. With no periods in range, the array holds
                ' only the blank and nothing is written.
                For p = 1 To .PeriodArrayNew.Length - 1
                    period = .PeriodArrayNew(p)
                    For Each prod In .ProdArray
                        For Each cust In .CustArray
                            Try
                                idxProd = Array.IndexOf(ProdArray, prod)
                                idxCust = Array.IndexOf(CustArray, cust)
                                ' Slots Calulate never touched keep the structure's zero defaults
                                ' and are skipped by the test below.
                                qfRep = arrQF(idxProd, p, idxCust)
                                If qfRep.dblPerc <> 0 Or qfRep.dblQF <> 0 Then
                                    ' QF is stored rounded to DECIMALS places and the share to 10
                                    ' places, both away from zero.
                                    sqlDB.doQueryDS(insert_QF(prod, period, cust, Math.Round(qfRep.dblQF, DECIMALS, MidpointRounding.AwayFromZero), Math.Round(qfRep.dblPerc, 10, MidpointRounding.AwayFromZero)))
                                End If
                            Catch ex As Exception
                                ' A failed row is recorded and the loop moves on, so Insert still
                                ' returns True when individual inserts fail.
                                Message += "||" + ex.Message
                            End Try
                        Next
                    Next
                Next
            End With
            ' Removes any rows written with an empty period, product or customer key.
            sqlDB.doQueryDS("DELETE FROM dwfQF WHERE strPeriod = '' OR strProdCode = '' OR strCustomerNo = ''")
            Insert = True
        Catch ex As Exception
            Message += "||" + ex.Message()
            Insert = False
        End Try
    End Function

    Private Function PostCheck() As Boolean
        Dim ix, iy As Integer, perc, qf As Double
        ' These starting sizes are replaced by the ReDims below, which match the query row counts.
        Dim brandID(28) As Integer
        Dim brandSales(28) As DataRow
        Dim customerSales() As DataRow
        Try
            ' brandID and brandSales share indexes, so a brand's position in brandID finds its
            ' total row in brandSales.
            ds = sqlDB.doQueryDS(sqlBrandTotal)
            ReDim brandID(ds.Tables(0).Rows.Count - 1)
            ReDim brandSales(ds.Tables(0).Rows.Count - 1)
            For ix = 0 To ds.Tables(0).Rows.Count - 1
                brandID(ix) = ds.Tables(0).Rows(ix)("BrandID")
                brandSales(ix) = ds.Tables(0).Rows(ix)
            Next
            ds = sqlDB.doQueryDS(sqlCustomerBrandTotal)
            ReDim customerSales(ds.Tables(0).Rows.Count - 1)
            For iy = 0 To ds.Tables(0).Rows.Count - 1
                customerSales(iy) = ds.Tables(0).Rows(iy)
            Next
            ' Only the product-periods Calulate left in tmpQFSC remain. Their raw QF is converted
            ' by pack and size as in Prod_Totals_by_Period, and the join drops any code missing
            ' from mstProduct.
            ds = sqlDB.doQueryDS("SELECT tmpQFSC.strProdCodeF, tmpQFSC.strPeriod, mstProduct.refBrandID, " & _
                                    "ROUND(tmpQFSC.dblQF * mstProduct.intPack * mstProduct.intSize / 9000, " & DECIMALS & ") AS qf " & _
                                    "FROM tmpQFSC INNER JOIN mstProduct ON tmpQFSC.strProdCodeF = mstProduct.strProdCode")
            ' The loop variable is the class field dr.
            For Each dr In ds.Tables(0).Rows
                ix = Array.IndexOf(brandID, dr("refBrandID"))
                For iy = 0 To customerSales.Length - 1
                    If customerSales(iy)("BrandID") = dr("refBrandID") Then
                        ' Each customer with sales of the brand gets its share of the brand total.
                        ' For example, 50 of a brand total of 200 gives 0.25, and a qf of 8 then
                        ' gives 2.
                        perc = Math.Round(customerSales(iy)("dblSales9L") / brandSales(ix)("dblSales9L"), DECIMALS, MidpointRounding.AwayFromZero)
                        qf = Math.Round(perc * dr("qf"), DECIMALS, MidpointRounding.AwayFromZero)
                        sqlDB.doQueryDS(insert_QF(dr("strProdCodeF"), dr("strPeriod"), customerSales(iy)("strCustomerNo"), Math.Round(qf, DECIMALS, MidpointRounding.AwayFromZero), Math.Round(perc, 10, MidpointRounding.AwayFromZero)))
                    End If
                Next
                ' Deleting after spreading means a later Check on the same data finds nothing left
                ' for this product-period.
                sqlDB.doQueryDS("DELETE FROM tmpQFSC " & _
                                    "WHERE strProdCodeF = '" & sqlText(dr("strProdCodeF")) & "' AND strPeriod = '" & sqlText(dr("strPeriod")) & "'")
            Next
            PostCheck = True
        Catch ex As Exception
            Message += "||" + ex.Message()
            PostCheck = False
        End Try
    End Function

    ''' <summary>
    ''' DISTINCT is needed because the join returns one row per active brand of a principal.
    ''' </summary>
    Public ReadOnly Property Principal()
        Get
            Return "SELECT DISTINCT mstPrincipal.PrincipalID, mstPrincipal.strPrincipal, mstPrincipal.strFYStart, mstPrincipal.strFYEnd " & _
                "FROM mstPrincipal INNER JOIN mstBrand ON mstPrincipal.PrincipalID = mstBrand.refPrincipalID WHERE mstBrand.blnActive = 1"
        End Get
    End Property

    ''' <summary>
    ''' Appends to Union one SELECT of prior sales per product code for one principal. The code is
    ''' keyed as its first five characters plus 'F' to match ProdArray, and Calulate looks up a
    ''' product's total in this result.
    ''' </summary>
    Public ReadOnly Property Sales_Totals_by_Period_Union(ByVal strStartDate As String, ByVal strEndDate As String, ByVal refPrincipalID As Integer, ByVal Union As String) As String
        Get
            Return Union & "SELECT Left([strProdCode],5)+'F' AS strProdCodeF, Round(Sum(dwfSales.dbl9l)," & DECIMALS & ") AS dblSales9L " & _
                "FROM (mstCustomer INNER JOIN (dwfSales INNER JOIN (mstProduct INNER JOIN mstBrand ON mstProduct.refBrandID = mstBrand.BrandID) " & _
                "ON dwfSales.refProdCode = mstProduct.strProdCode) ON mstCustomer.strCustomerNo = dwfSales.refCustomerNo) " & _
                "INNER JOIN mstBranch ON mstCustomer.refBranchID = mstBranch.BranchID " & _
                "WHERE (NOT (mstBranch.strCode LIKE '%x%' Or mstBranch.strCode LIKE '%y%')) " & _
                "AND refPeriod >= '" & sqlText(strStartDate) & "' And refPeriod <= '" & sqlText(strEndDate) & "' " & _
                "AND mstBrand.refPrincipalID = " & refPrincipalID & " GROUP BY LEFT(mstProduct.strProdCode, 5) + 'F' "
        End Get
    End Property

    Public ReadOnly Property Cust_Sales_Totals_by_Period_Union(ByVal strStartDate As String, ByVal strEndDate As String, ByVal refPrincipalID As Integer, ByVal Union As String) As String
        Get
            ' Grouping by description as well can give one customer several rows for one code, and
            ' Calulate adds those rows up.
            Return Union & "SELECT LEFT(mstProduct.strProdCode, 5) + 'F' AS strProdCodeF, mstCustomer.strCustomerNo, mstProduct.strProductDesc, " & _
                "ROUND(SUM(dwfSales.dbl9l), " & DECIMALS & ") AS dblSales9L " & _
                "FROM mstCustomer INNER JOIN dwfSales INNER JOIN mstProduct INNER JOIN mstBrand ON mstProduct.refBrandID = mstBrand.BrandID " & _
                "ON dwfSales.refProdCode = mstProduct.strProdCode ON mstCustomer.strCustomerNo = dwfSales.refCustomerNo " & _
                "INNER JOIN mstBranch ON mstCustomer.refBranchID = mstBranch.BranchID " & _
                "WHERE (NOT (mstBranch.strCode LIKE '%x%' OR mstBranch.strCode LIKE '%y%')) " & _
                "AND (refPeriod >= '" & sqlText(strStartDate) & "') AND (refPeriod <= '" & sqlText(strEndDate) & "') " & _
                "AND  mstBrand.refPrincipalID = " & refPrincipalID & " " & _
                "GROUP BY LEFT(mstProduct.strProdCode, 5) + 'F', mstProduct.strProductDesc, mstCustomer.strCustomerNo "
        End Get
    End Property

    Public ReadOnly Property Prod_Totals_by_Period(ByVal strStartDate As String, ByVal strEndDate As String) As String
        Get
            ' QF per product and period, multiplied by intPack and intSize, divided by 9000,
            ' summed and rounded to DECIMALS. Only codes whose 'F' form exists in mstProduct come
            ' back.
            Return "SELECT stkProductPeriod.mstProdCode + 'F' AS mstProdCodeF, mstProduct.strProductDesc, " & _
                "ROUND(SUM(stkProductPeriod.dblQF * mstProduct.intPack * mstProduct.intSize / 9000), " & DECIMALS & ") AS dblQF, " & _
                "stkProductPeriod.mstPeriod AS strPeriod " & _
                "FROM stkProductPeriod INNER JOIN mstProduct ON stkProductPeriod.mstProdCode + 'F' = mstProduct.strProdCode " & _
                "GROUP BY stkProductPeriod.mstPeriod, stkProductPeriod.mstProdCode, mstProduct.strProductDesc " & _
                "HAVING stkProductPeriod.mstPeriod >= '" & sqlText(strStartDate) & "' And stkProductPeriod.mstPeriod <= '" & sqlText(strEndDate) & "' " & _
                "AND SUM(stkProductPeriod.dblQF) > 0 ORDER BY mstProdCodeF, mstPeriod"
        End Get
    End Property

    ''' <summary>
    ''' The two numbers are formatted with the current culture, so it must use '.' as the decimal
    ''' separator for the statement to parse. strLastUser comes from the session's UNAME.
    ''' </summary>
    Public Function insert_QF(ByVal strProdCode As String, ByVal strPeriod As String, ByVal strCustomerNo As String, ByVal dblQF9L As Double, ByVal dblPercentage As Double) As String
        ' Text values pass through sqlText, while the two numbers are spliced in unquoted.
        Return "INSERT INTO dwfQF (strPeriod, strProdCode, strCustomerNo, dblBudget9l, dblPercentage, strLastUser, dtStamp) " & _
            "VALUES ('" & sqlText(strPeriod) & "', '" & sqlText(strProdCode) & "', '" & sqlText(strCustomerNo) & "', " & dblQF9L & ", " & dblPercentage & ", '" & _
            sqlText(HttpContext.Current.Session("UNAME")) & "','" & sqlDB.dbDate() & "')"
    End Function

    ''' <summary>
    ''' Prior sales per brand for one principal. PostCheck divides each customer's brand sales by
    ''' these totals.
    ''' </summary>
    Public ReadOnly Property Brand_Sales_Totals_by_Period_Union(ByVal strStartDate As String, ByVal strEndDate As String, ByVal refPrincipalID As Integer, ByVal Union As String) As String
        Get
            Return Union & "SELECT mstBrand.BrandID, mstBrand.strBrand, Round(Sum(dwfSales.dbl9l)," & DECIMALS & ") AS dblSales9L " & _
                "FROM (mstCustomer INNER JOIN (dwfSales INNER JOIN (mstProduct INNER JOIN mstBrand ON mstProduct.refBrandID = mstBrand.BrandID) " & _
                "ON dwfSales.refProdCode = mstProduct.strProdCode) ON mstCustomer.strCustomerNo = dwfSales.refCustomerNo) " & _
                "INNER JOIN mstBranch ON mstCustomer.refBranchID = mstBranch.BranchID " & _
                "WHERE (NOT (mstBranch.strCode LIKE '%x%' Or mstBranch.strCode LIKE '%y%')) " & _
                "AND refPeriod >= '" & sqlText(strStartDate) & "' And refPeriod <= '" & sqlText(strEndDate) & "' " & _
                "AND mstBrand.refPrincipalID = " & refPrincipalID & " GROUP BY mstBrand.BrandID, mstBrand.strBrand "
        End Get
    End Property

    ''' <summary>
    ''' Uses the same filters as the brand totals, so each brand's customer rows sum to its total
    ''' before rounding.
    ''' </summary>
    Public ReadOnly Property Brand_Cust_Sales_Totals_by_Period_Union(ByVal strStartDate As String, ByVal strEndDate As String, ByVal refPrincipalID As Integer, ByVal Union As String) As String
        Get
            Return Union & "SELECT mstBrand.BrandID, mstBrand.strBrand, mstCustomer.strCustomerNo, Round(Sum(dwfSales.dbl9l)," & DECIMALS & ") AS dblSales9L " & _
                "FROM (mstCustomer INNER JOIN (dwfSales INNER JOIN (mstProduct INNER JOIN mstBrand ON mstProduct.refBrandID = mstBrand.BrandID) " & _
                "ON dwfSales.refProdCode = mstProduct.strProdCode) ON mstCustomer.strCustomerNo = dwfSales.refCustomerNo) " & _
                "INNER JOIN mstBranch ON mstCustomer.refBranchID = mstBranch.BranchID " & _
                "WHERE (NOT (mstBranch.strCode LIKE '%x%' Or mstBranch.strCode LIKE '%y%')) " & _
                "AND refPeriod >= '" & sqlText(strStartDate) & "' And refPeriod <= '" & sqlText(strEndDate) & "' " & _
                "AND mstBrand.refPrincipalID = " & refPrincipalID & " GROUP BY mstBrand.BrandID, mstBrand.strBrand, mstCustomer.strCustomerNo "
        End Get
    End Property

    ''' <summary>
    ''' Product-periods with QF &gt; 0 in the range, converted by pack and size from dwdProduct,
    ''' excluding the codes in tmpProdCode. tmpProdCode is inserted as is inside NOT IN, so it must
    ''' be a non-empty comma-separated list of quoted codes.
    ''' </summary>
    Public Function getCheckQF1(ByVal strStartDate As String, ByVal strEndDate As String, ByVal tmpProdCode As String)
        Return "SELECT stkProductPeriod.mstProdCode + 'F' AS mstProdCodeF, stkProductPeriod.mstPeriod, " & _
            "ROUND(SUM(stkProductPeriod.dblQF * dwdProduct.intPack * dwdProduct.intSize / 9000), " & DECIMALS & ") AS qf, " & _
            "dwdProduct.strPrincipalFYStart, dwdProduct.strPrincipalFYEnd, dwdProduct.strBrand, dwdProduct.refBrandID " & _
            "FROM dwdProduct, stkProductPeriod " & _
            "WHERE dwdProduct.strProdCode = stkProductPeriod.mstProdCode + 'F' AND (mstPeriod >= '" & sqlText(strStartDate) & "') AND (mstPeriod <= '" & sqlText(strEndDate) & "') " & _
            "GROUP BY stkProductPeriod.mstProdCode + 'F', stkProductPeriod.mstPeriod, dwdProduct.strPrincipalFYStart, dwdProduct.strPrincipalFYEnd, dwdProduct.strBrand, dwdProduct.refBrandID " & _
            "HAVING SUM(stkProductPeriod.dblQF) > 0 AND stkProductPeriod.mstProdCode + 'F' NOT IN(" & tmpProdCode & ") " & _
            "ORDER BY mstProdCodeF, mstPeriod"
    End Function

    Public Function getCheckQF2(ByVal strStartDate As String, ByVal strEndDate As String)
        ' GROUP BY returns each product code already in dwfQF for the range once.
        Return "SELECT strProdCode FROM dwfQF WHERE (strPeriod >= '" & sqlText(strStartDate) & "') AND (strPeriod <= '" & sqlText(strEndDate) & "') GROUP BY strProdCode"
    End Function

    ''' <summary>
    ''' One slot of arrQF: the customer's accumulated sales, its share of the product total, and the
    ''' QF allotted from that share.
    ''' </summary>
    Public Structure Rep
        Public dblPerc, dblSales, dblQF As Double
    End Structure

End Class
