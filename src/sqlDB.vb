Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Configuration
Public Class sqlDB
    ''' <summary>
    ''' Shared and never assigned in this class, so it stays Nothing unless code elsewhere sets it.
    ''' </summary>
    Public Shared ci As Globalization.CultureInfo
    ''' <summary>
    ''' Read once, when the class is first used. If the "csStockControl" entry is missing, ToString
    ''' is called on Nothing and the type fails to initialise, so every member of sqlDB then fails.
    ''' </summary>
    Private Shared ReadOnly connectionString As String = WebConfigurationManager.ConnectionStrings("csStockControl").ToString()
    ''' <summary>A connection of its own for each use (from the pool), so requests at the same time do not share one.</summary>
    Public Shared ReadOnly Property conn As SqlConnection
        Get
            ' Each read returns a new connection that has not been opened. The SqlDataAdapter.Fill
            ' calls below open it and close it again themselves.
            Return New SqlConnection(connectionString)
        End Get
    End Property
    ''' <summary>
    ''' Taken from application settings. The SQL builders below stamp strLastUser from
    ''' Session("UNAME") instead, not from this field.
    ''' </summary>
    Public Shared UNAME As String = WebConfigurationManager.AppSettings("UNAME")
#Region "Security Query's"
#End Region

    ''' <summary>
    ''' Returns the default d when v is Nothing, DBNull or a string that is empty after trimming;
    ''' otherwise it returns v unchanged. For example, nz("  ", 1) gives 1 and nz("07", 1) gives
    ''' "07". Numbers, including 0, are never replaced.
    ''' </summary>
    Public Shared Function nz(v As Object, d As Object) As Object
        If v Is Nothing Then
            Return d
        End If
        ' This check must come after the Nothing check, because calling Equals on Nothing would
        ' throw.
        If v.Equals(DBNull.Value) Then
            Return d
        End If

        ' Only strings are trimmed for the blank test, but the original untrimmed string is what
        ' gets returned.
        If TypeOf v Is String Then
            If Trim(v) = "" Then
                Return d
            Else
                Return v
            End If
        End If

        Return v
    End Function

    ''' <summary>
    ''' A Nothing or blank input becomes "" through nz. The steps below turn the text into the body
    ''' of a quoted SQL string literal. For example, O"Brien's becomes O'Brien's and then
    ''' O''Brien''s.
    ''' </summary>
    Public Shared Function CleanString(ByVal strUnClean As String) As String
        strUnClean = nz(strUnClean, "")
        ' Double quotes become single quotes first, so the next step doubles them as well.
        Dim strCleanerString As String = strUnClean.Replace(Chr(34), "'")

        ' Every single quote is doubled, so the value stays inside the surrounding '...' of the
        ' SQL text.
        strCleanerString = strCleanerString.Replace(Chr(39), "''")

        Return strCleanerString.Trim
    End Function

    ''' <summary>
    ''' Runs any SQL text and returns every result set as a table in a new DataSet. Fill opens and
    ''' closes the per-call connection itself.
    ''' </summary>
    Public Shared Function doQueryDS(ByVal strSQL As String) As DataSet
        Dim da As New SqlDataAdapter(strSQL, sqlDB.conn)
        Dim DS As New DataSet
        da.Fill(DS)

        Return DS
    End Function

    ''' <summary>
    ''' For new SQL: values(i) is passed as the parameter @p{i}.
    ''' </summary>
    Public Shared Function doQueryDS(ByVal strSQL As String, ByVal ParamArray values() As Object) As DataSet
        Dim da As New SqlDataAdapter(strSQL, sqlDB.conn)
        Dim DS As New DataSet
        ' values(0) binds to @p0, values(1) to @p1, and so on. The SQL must use exactly these
        ' names, and an empty ParamArray adds no parameters.
        For i As Integer = 0 To values.Length - 1
            ' AddWithValue infers the SQL type from each value's runtime type, so a value passed
            ' as text is sent as text even if the column is numeric.
            da.SelectCommand.Parameters.AddWithValue("@p" & i, values(i))
        Next
        da.Fill(DS)

        Return DS
    End Function

    ''' <summary>
    ''' Runs the query and hands back only the first row of the first result set.
    ''' </summary>
    Public Shared Function getRow(ByVal strSQL As String) As DataRow
        Dim dsT As New SqlDataAdapter(strSQL, conn)
        Dim dsDS As New DataSet
        dsT.Fill(dsDS)
        ' Rows(0) raises an exception when the query returns no rows, so callers must be sure at
        ' least one row exists.
        Return dsDS.Tables(0).Rows(0)
    End Function

    ''' <summary>
    ''' Counts rows by fetching them all and then counting on the client. The count covers only the
    ''' first result set.
    ''' </summary>
    Public Shared Function countRows(ByVal strSQL As String) As Integer
        Dim da As New SqlDataAdapter(strSQL, conn)
        Dim DS As New DataSet
        da.Fill(DS)

        Return DS.Tables(0).Rows.Count
    End Function

    ''' <summary>
    ''' Builds MAX(id) over the table from the two names as given, so both must be valid SQL
    ''' identifiers.
    ''' </summary>
    Public Shared Function LastID(ByVal id As String, ByVal strTable As String) As Integer
        Dim dsT As New SqlDataAdapter("SELECT MAX(" & id & ") FROM " & strTable, conn)
        Dim dsDS As New DataSet
        dsT.Fill(dsDS)
        ' MAX over an empty table yields NULL, which arrives as DBNull; nz turns it into 0, which
        ' is then converted to Integer.
        Return nz(dsDS.Tables(0).Rows(0).Item(0), 0)
    End Function

    ''' <summary>
    ''' Produces the 12-digit stamp used for every dtStamp column: four-digit year, month, day, hour
    ''' and minute, with no separators. The parsing overloads below read this layout back.
    ''' </summary>
    Public Shared Function dbDate() As String
        Return Date.Now.ToString("yyyyMMddHHmm")
    End Function

    ''' <summary>
    ''' Splits a dash-separated value into three parts and joins them in reverse order. A
    ''' "dd-MM-yyyy" input becomes "yyyyMMdd", 8 digits, whereas the empty case returns the 12-digit
    ''' current stamp.
    ''' </summary>
    Public Shared Function dbDate(ByVal strDate As String) As String
        ' In VB a Nothing string also equals "", so Nothing takes this branch too. dbDate() with
        ' parentheses calls the parameterless overload rather than reading the return variable.
        If strDate = "" Then dbDate = dbDate() : Exit Function
        Dim sSplit As String() = strDate.Split("-")
        ' Needs at least three parts and a first part of two or more characters; otherwise
        ' indexing or Substring throws. Only two characters of the first part are kept.
        Return sSplit(2) & sSplit(1) & sSplit(0).Substring(0, 2)
    End Function

    ''' <summary>
    ''' Same reversal as the dash version, but with a caller-chosen separator and the whole of the
    ''' first part kept.
    ''' </summary>
    Public Shared Function dbDate(ByVal strDate As String, ByVal separator As String) As String
        If strDate = "" Then dbDate = dbDate() : Exit Function
        Dim sSplit As String() = strDate.Split(separator)
        Return sSplit(2) & sSplit(1) & sSplit(0)
    End Function

    ''' <summary>
    ''' Current time as day/month/year with hours and minutes. The "/" follows the current culture's
    ''' date separator.
    ''' </summary>
    Public Shared Function sqlDate() As String
        Return Date.Now.ToString("dd/MM/yyyy HH:mm")
    End Function
    ''' <summary>
    ''' Parses a 12-digit stamp from dbDate and formats it as a two-digit-year date and a time. The
    ''' time goes on a new HTML line when blnBR is True, or after a space otherwise.
    ''' </summary>
    Public Shared Function sqlDate(ByVal strDate As String, blnBR As Boolean) As String
        Dim str As String = " "
        If blnBR = True Then str = "<BR>"
        ' An empty input does not produce this method's own format; it returns appDate(), the
        ' current time in the "d MMM yyyy HH:mm" layout.
        If strDate = "" Then Return appDate()
        ' Characters 0–3 give the year, 4–5 the month, 6–7 the day, 8–9 the hour and 10–11 the
        ' minute, with seconds fixed at 1. Substring throws on inputs shorter than 12 characters,
        ' so nz only turns an all-blank hour or minute into 1. The string parts are converted to
        ' Integer implicitly.
        Dim dt As New Date(strDate.Substring(0, 4), strDate.Substring(4, 2), strDate.Substring(6, 2), nz(strDate.Substring(8, 2), 1), nz(strDate.Substring(10, 2), 1), 1)

        Return dt.ToString("dd/MM/yy") & str & dt.ToString("HH:mm")
    End Function
    ''' <summary>
    ''' Same parsing as above, but the caller supplies any Date format string.
    ''' </summary>
    Public Shared Function sqlDate(ByVal strDate As String, format As String) As String
        If strDate = "" Then Return appDate()
        Dim dt As New Date(strDate.Substring(0, 4), strDate.Substring(4, 2), strDate.Substring(6, 2), nz(strDate.Substring(8, 2), 1), nz(strDate.Substring(10, 2), 1), 1)

        Return dt.ToString(format)
    End Function
    ''' <summary>
    ''' Display format used on screen, for example a day number, abbreviated month name, year, and
    ''' 24-hour time.
    ''' </summary>
    Public Shared Function appDate() As String
        Return Date.Now.ToString("d MMM yyyy HH:mm")
    End Function
    ''' <summary>
    ''' Parses a 12-digit dbDate stamp and shows it in the same display format; an empty input shows
    ''' the current time.
    ''' </summary>
    Public Shared Function appDate(ByVal strDate As String) As String
        If strDate = "" Then Return appDate()
        Dim dt As New Date(strDate.Substring(0, 4), strDate.Substring(4, 2), strDate.Substring(6, 2), nz(strDate.Substring(8, 2), 1), nz(strDate.Substring(10, 2), 1), 1)
        Return dt.ToString("d MMM yyyy HH:mm")
    End Function
    ''' <summary>
    ''' Expects day, month and year in that order, split on the separator. The result has no time
    ''' part, so HH:mm always shows 00:00.
    ''' </summary>
    Public Shared Function appDate(ByVal strDate As String, ByVal separator As String) As String
        If strDate = "" Then appDate = appDate() : Exit Function
        Dim sSplit As String() = strDate.Split(separator)
        Dim dt As New Date(sSplit(2), sSplit(1), sSplit(0))

        appDate = dt.ToString("d MMM yyyy HH:mm")
    End Function


    ''' <summary>
    ''' Wraps the message in a script block that shows a browser alert. The text is placed unchanged
    ''' between double quotes, so it must already be valid inside a JavaScript string.
    ''' </summary>
    Public Shared Function Alert(ByVal strMessage As String) As String
        Return "<script language='javascript'>alert(""" & strMessage & """);</script>"
    End Function

    ''' <summary>
    ''' Takes a period whose first six characters are yyyyMM and returns the period three months
    ''' earlier as yyyyMM. With getGridEndDate this gives a 15-month window: 3 back, the current
    ''' month and 11 ahead.
    ''' </summary>
    Public Shared Function getGridStartDate(ByVal strPeriod As String) As String
        Dim prDone As New Date(strPeriod.Substring(0, 4), strPeriod.Substring(4, 2), 1)
        Dim dt As Date
        ' Months 4–12 stay in the same year; for example, month 5 gives month 2. Months 1–3 wrap
        ' to the previous year with 9 added, so month 2 gives month 11 of the year before.
        If prDone.Month > 3 Then
            dt = New Date(prDone.Year, prDone.Month - 3, 1)
        Else
            dt = New Date(prDone.Year - 1, prDone.Month + 9, 1)
        End If
        Return dt.ToString("yyyyMM")
    End Function
    ''' <summary>
    ''' General form of the three-month step back. The arithmetic holds for intDiff from 0 to 12.
    ''' </summary>
    Public Shared Function getGridStartDate(ByVal strPeriod As String, ByVal intDiff As Integer) As String
        Dim prDone As New Date(strPeriod.Substring(0, 4), strPeriod.Substring(4, 2), 1)
        Dim dt As Date
        ' For example, month 3 with intDiff 3 fails this test and gives month 12 of the previous
        ' year, and intDiff 0 always returns the same month.
        If prDone.Month > intDiff Then
            dt = New Date(prDone.Year, prDone.Month - intDiff, 1)
        Else
            dt = New Date(prDone.Year - 1, prDone.Month + 12 - intDiff, 1)
        End If
        Return dt.ToString("yyyyMM")
    End Function

    ''' <summary>
    ''' Returns the period 11 months after the given yyyyMM period, which is the last month of the
    ''' grid window.
    ''' </summary>
    Public Shared Function getGridEndDate(ByVal strPeriod As String) As String
        Dim prDone As New Date(strPeriod.Substring(0, 4), strPeriod.Substring(4, 2), 1)
        Dim dt As Date
        ' January (month 1) stays in the same year as month 12. Any later month moves to the next
        ' year, one month lower; for example, month 4 gives month 3 of the next year.
        If prDone.Month < 2 Then
            dt = New Date(prDone.Year, prDone.Month + 11, 1)
        Else
            dt = New Date(prDone.Year + 1, prDone.Month - 1, 1)
        End If
        Return dt.ToString("yyyyMM")
    End Function


    ''' <summary>
    ''' Linear scan of the first table that returns the first row whose column intCol equals value,
    ''' or Nothing if no row matches.
    ''' </summary>
    Public Shared Function findRow(ByVal ds As DataSet, ByVal intCol As Integer, ByVal value As Object) As DataRow
        For Each dr As DataRow In ds.Tables(0).Rows
            ' Equals compares the boxed values including their type, so an Integer 5 does not
            ' match a Long or Decimal 5, and DBNull cells match only DBNull.Value.
            If dr(intCol).Equals(value) = True Then
                Return dr
            End If
        Next
        Return Nothing
    End Function

#Region "Brand"
    ''' <summary>
    ''' The SQL builders from here on are instance members except where marked Shared, so callers
    ''' need an sqlDB instance. Text values go through CleanString before being quoted.
    ''' </summary>
    Function sql_get_Brand(ByVal strBrand As String) As String
        Return "Select * From mstBrand WHERE strBrand = '" & CleanString(strBrand) & "'"
    End Function
    Function sql_get_Brand(ByVal BrandID As Integer) As String
        Return "Select * From mstBrand WHERE BrandID = " & BrandID
    End Function
    ''' <summary>
    ''' Finds other brands with the same name while leaving out BrandID itself. A non-empty result
    ''' means the name is already used by another brand.
    ''' </summary>
    Function sql_get_Brand(ByVal strBrand As String, ByVal BrandID As Integer) As String
        Return "Select * From mstBrand WHERE BrandID <> " & BrandID & " AND strBrand = '" & CleanString(strBrand) & "'"
    End Function
    ''' <summary>
    ''' Writes a new brand row stamped with the session user and the current dbDate() stamp.
    ''' </summary>
    Function sql_insert_Brand(ByVal strBrand As String, ByVal intMonths As Integer, ByVal dblVariance As Double, ByVal intBrandManager As Integer, intBrandManager2 As Integer, ByVal blnActive As Integer) As String
        ' Numbers are joined into the text with the current culture's formatting, so dblVariance
        ' appears with that culture's decimal separator.
        Return "INSERT INTO mstBrand (strBrand, intLeadMonths, dblVariance, refBrandManagerID, refBrandManager2ID, strLastUser, dtStamp, blnActive) VALUES ('" & CleanString(strBrand) & "', " & intMonths & ", " & dblVariance & ", " & intBrandManager & ", " & intBrandManager2 & ", '" & CleanString(HttpContext.Current.Session("UNAME")) & "','" & dbDate() & "'," & blnActive & " )"
    End Function
    Function sql_update_Brand(ByVal BrandID As Integer, ByVal strBrand As String, ByVal intLeadMonths As Integer, ByVal dblVariance As Double, ByVal intBrandManager As Integer, intBrandManager2 As Integer, ByVal blnActive As Integer) As String
        ' Rewrites every editable brand column together with the session user and the current
        ' stamp, for the single row matched by BrandID.
        Return "UPDATE mstBrand SET strBrand = '" & CleanString(strBrand) & "', intLeadMonths = " & intLeadMonths & ", dblVariance = " & dblVariance & ", refBrandManagerID = " & intBrandManager & ", refBrandManager2ID = " & intBrandManager2 & ", blnActive = " & blnActive & ", strLastUser = '" & CleanString(HttpContext.Current.Session("UNAME")) & "', dtStamp = '" & dbDate() & "' WHERE BrandID = " & BrandID
    End Function

#End Region

#Region "User"
    ''' <summary>
    ''' strDomain is used twice: as part of a column name and as the literal it must equal. For
    ''' example, "StockControl" produces SystemStockControl = 'StockControl'. It is not passed
    ''' through CleanString.
    ''' </summary>
    Function sql_get_Users(ByVal strDomainLogin As String, ByVal strDomain As String) As String
        ' The right and left outer joins keep users who have no group in either group table, with
        ' those group columns left NULL.
        Return "SELECT mstUser.*, mstUserGroup.SystemStockControl, mstUserGroupSuperbowl.strUserGroup AS strGroupSB, mstUserGroupSuperbowl.SystemSuperbowl, mstUserGroupSuperbowl.intLevel, mstUserGroup.strUserGroup AS strGroupSC FROM mstUserGroupSuperbowl RIGHT OUTER JOIN mstUser ON mstUserGroupSuperbowl.UserGroupID = mstUser.refUserGroupSuperbowlID LEFT OUTER JOIN mstUserGroup ON mstUser.refUserGroupID = mstUserGroup.UserGroupID WHERE mstUser.strDomainLogin = '" & CleanString(strDomainLogin) & "' AND System" & strDomain & " = '" & strDomain & "'"
    End Function
    ''' <summary>
    ''' The inner join leaves out a user whose refUserGroupID matches no group.
    ''' </summary>
    Function sql_get_Users(ByVal UserID As Integer) As String
        Return "SELECT mstUser.*, mstUserGroup.strUserGroup FROM mstUserGroup INNER JOIN mstUser ON mstUserGroup.UserGroupID = mstUser.refUserGroupID WHERE UserID = " & UserID
    End Function
    ''' <summary>
    ''' Finds another user with the same domain login while leaving out UserID, for the check
    ''' against duplicate logins.
    ''' </summary>
    Function sql_get_Users(ByVal strDomainLogin As String, ByVal UserID As Integer) As String
        Return "Select * From mstUser WHERE UserID <> " & UserID & " AND strDomainLogin = '" & CleanString(strDomainLogin) & "'"
    End Function
    ''' <summary>
    ''' intType is stored as the user's group id, refUserGroupID.
    ''' </summary>
    Function sql_insert_Users(ByVal strUserName As String, ByVal strDomainLogin As String, ByVal intType As Integer) As String
        Return "INSERT INTO mstUser (strUserName, strDomainLogin, refUserGroupID, strLastUser, dtStamp) VALUES ('" & CleanString(strUserName) & "', '" & CleanString(strDomainLogin) & "', " & intType & ", '" & CleanString(HttpContext.Current.Session("UNAME")) & "', '" & dbDate() & "')"
    End Function
    ''' <summary>
    ''' Same insert as sql_insert_Users but it also writes strPassword, stored as the cleaned text.
    ''' </summary>
    Function sql_insert_Users_OLD_WITH_PASSWORD(ByVal strUserName As String, ByVal strDomainLogin As String, ByVal strPassword As String, ByVal intType As Integer) As String
        Return "INSERT INTO mstUser (strUserName, strDomainLogin, strPassword, refUserGroupID, strLastUser, dtStamp) VALUES ('" & CleanString(strUserName) & "', '" & CleanString(strDomainLogin) & "', '" & CleanString(strPassword) & "', " & intType & ", '" & CleanString(HttpContext.Current.Session("UNAME")) & "', '" & dbDate() & "')"
    End Function
    Function sql_update_Users(ByVal UserID As Integer, ByVal strUserName As String, ByVal strDomainLogin As String, ByVal intType As Integer) As String
        Return "UPDATE mstUser SET strUserName = '" & CleanString(strUserName) & "', strDomainLogin = '" & CleanString(strDomainLogin) & "', refUserGroupID = " & intType & ", dtStamp = '" & dbDate() & "', strLastUser = '" & CleanString(HttpContext.Current.Session("UNAME")) & "' WHERE UserID = " & UserID
    End Function
    ''' <summary>
    ''' Same update as sql_update_Users but it also writes strPassword.
    ''' </summary>
    Function sql_update_Users_OLD_WITH_PASSWORD(ByVal UserID As Integer, ByVal strUserName As String, ByVal strDomainLogin As String, ByVal strPassword As String, ByVal intType As Integer) As String
        Return "UPDATE mstUser SET strUserName = '" & CleanString(strUserName) & "', strDomainLogin = '" & CleanString(strDomainLogin) & "', strPassword = '" & CleanString(strPassword) & "', refUserGroupID = " & intType & ", dtStamp = '" & dbDate() & "', strLastUser = '" & CleanString(HttpContext.Current.Session("UNAME")) & "' WHERE UserID = " & UserID
    End Function
    ''' <summary>
    ''' Looks the user up by strUserName rather than by domain login.
    ''' </summary>
    Public Function sql_get_UserType(ByVal strUser As String) As String
        Return "Select * From mstUser WHERE strUserName = '" & CleanString(strUser) & "'"
    End Function
#End Region
#Region "PP Screen"
    ''' <summary>
    ''' Matches every product whose first five code characters equal strProdCode. The right outer
    ''' join keeps products whose brand manager has no user row.
    ''' </summary>
    Function sql_get_Product(ByVal strProdCode As String) As String
        Return "SELECT mstUser.UserID, mstUser.strUserName, mstBrand.strBrand, mstBrand.intLeadMonths, mstProduct.*  FROM mstUser RIGHT OUTER JOIN mstProduct INNER JOIN mstBrand ON mstProduct.refBrandID = mstBrand.BrandID ON mstUser.UserID = mstBrand.refBrandManagerID  WHERE Left(strProdCode,5)='" & strProdCode & "'  ORDER BY mstProduct.strProdCode"
    End Function

    ''' <summary>
    ''' Lists each period in the inclusive range. intPP counts the stkProductPeriod rows for this
    ''' code in that period, so 0 means no row exists yet. String comparison orders yyyyMM periods
    ''' correctly because they have a fixed width.
    ''' </summary>
    Function sql_get_Period(ByVal strProdCode As String, ByVal strStartDate As String, ByVal strEndDate As String) As String
        Return "SELECT mstPeriod.strPeriod, mstPeriod.intCalendarYear, mstPeriod.intCalendarMonth, (SELECT Count(mstProdCode) FROM stkProductPeriod WHERE mstProdCode = '" & strProdCode & "' AND mstPeriod = [mstPeriod].[strPeriod]) AS intPP FROM mstPeriod WHERE mstPeriod.strPeriod>='" & strStartDate & "' And mstPeriod.strPeriod<='" & strEndDate & "'"
    End Function

    ''' <summary>
    ''' Per period, sums units sold times each product's dblFlat across all codes sharing the
    ''' five-character prefix. HAVING applies the period range after grouping.
    ''' </summary>
    Function sql_get_PreviousPP(ByVal strProdCode As String, ByVal strStartDate As String, ByVal strEndDate As String) As String
        Return "SELECT TOP 15 mstPeriod.strPeriod, Sum(dwfSales.lngUnitsTotal * mstProduct.dblFlat) AS dblActual FROM mstPeriod INNER JOIN dwfSales ON mstPeriod.strPeriod = dwfSales.refPeriod INNER JOIN mstProduct ON dwfSales.refProdCode = mstProduct.strProdCode WHERE Left(mstProduct.strProdCode, 5) = '" & strProdCode & "' GROUP BY mstPeriod.strPeriod, mstPeriod.intCalendarMonth HAVING mstPeriod.strPeriod>='" & strStartDate & "' And mstPeriod.strPeriod<='" & strEndDate & "' "
    End Function

    ''' <summary>
    ''' Brand-level version that sums dbl9lTotal. With the optional filters left empty, LIKE '%%'
    ''' matches any non-NULL value, so products with NULL varietal or category are still left out.
    ''' </summary>
    Function sql_get_PreviousPP_9L(ByVal refBrandID As Integer, ByVal strStartDate As String, ByVal strEndDate As String, Optional ByVal strVarietal As String = "", Optional ByVal strCategory As String = "") As String
        Return "SELECT TOP 15 mstPeriod.strPeriod, Sum(dwfSales.dbl9lTotal) AS dblActual FROM (mstPeriod INNER JOIN dwfSales ON mstPeriod.strPeriod = dwfSales.refPeriod) INNER JOIN mstProduct ON dwfSales.refProdCode = mstProduct.strProdCode WHERE mstProduct.refBrandID=" & refBrandID & " AND mstProduct.strBrandVarietal LIKE ('%" & strVarietal & "%') AND mstProduct.strCategory2 LIKE ('%" & strCategory & "%') GROUP BY mstPeriod.strPeriod, mstPeriod.intCalendarMonth HAVING mstPeriod.strPeriod>='" & strStartDate & "' And mstPeriod.strPeriod<='" & strEndDate & "' "
    End Function

    ''' <summary>
    ''' Returns the stock rows for one five-character code over an inclusive period range, in period
    ''' order.
    ''' </summary>
    Function sql_get_PP(ByVal strProdCode As String, ByVal strStartDate As String, ByVal strEndDate As String) As String
        Return "SELECT stkProductPeriod.mstPeriod, stkProductPeriod.dblOpening, stkProductPeriod.dblQF, dblBMA, stkProductPeriod.dblActual, stkProductPeriod.dblOrders, stkProductPeriod.dblReceipts, stkProductPeriod.dblExports, stkProductPeriod.dblDamages, stkProductPeriod.dblRepack, stkProductPeriod.dblClosing, stkProductPeriod.dblMonths, stkProductPeriod.strLastUser, stkProductPeriod.dtStamp, stkProductPeriod.strLastUserSM, stkProductPeriod.dtStampSM, stkProductPeriod.mstProdCode, stkProductPeriod.dblOpeningImports  FROM stkProductPeriod INNER JOIN mstPeriod ON stkProductPeriod.mstPeriod = mstPeriod.strPeriod  WHERE (mstPeriod.strPeriod Between '" & strStartDate & "' And '" & strEndDate & "') AND (stkProductPeriod.mstProdCode='" & strProdCode & "')  ORDER BY mstPeriod.strPeriod"
    End Function

    ''' <summary>
    ''' The return type is undeclared, so the SQL string comes back as Object.
    ''' </summary>
    Function sql_insert_PP(ByVal strProdCode As String, ByVal strPeriod As String, ByVal dblOpening As Double, ByVal dblQF As Double, ByVal dblBMA As Double, ByVal dblActual As Double, ByVal dblOrders As Double, ByVal dblReceipts As Double, ByVal dblExports As Double, ByVal dblDamages As Double, ByVal dblRepack As Double, ByVal dblClosing As Double, ByVal dblMonths As Double, ByVal dblOpeningImports As Double)
        ' Both user columns start as 'new', and both stamps are set to the current dbDate(). The
        ' two user/stamp pairs are later updated separately by sql_Update_PP.
        Return "INSERT INTO stkProductPeriod ( mstProdCode, mstPeriod, dblOpening, dblQF, dblBMA, dblActual, dblOrders, dblReceipts, dblExports, dblDamages, dblRepack, dblClosing, dblMonths, strLastUser, dtStamp, strLastUserSM, dtStampSM, dblOpeningImports) VALUES ('" & strProdCode & "', '" & strPeriod & "', " & dblOpening & ", " & dblQF & ",  " & dblBMA & ", " & dblActual & ", " & dblOrders & ", " & dblReceipts & ", " & dblExports & ", " & dblDamages & ", " & dblRepack & ", " & dblClosing & ", " & dblMonths & ", 'new', '" & dbDate() & "', 'new', '" & dbDate() & "', " & dblOpeningImports & ")"
    End Function
    ''' <summary>
    ''' Sets one named column to value. strColumn is inserted as a column name, so it must be an
    ''' existing stkProductPeriod column.
    ''' </summary>
    Function sql_Update_PP(ByVal strProdCode As String, ByVal strPeriod As String, ByVal strColumn As String, ByVal value As Double)
        Return "UPDATE stkProductPeriod SET " & strColumn & " = " & value & " WHERE (mstPeriod = '" & strPeriod & "') AND (mstProdCode='" & strProdCode & "')"
    End Function
    ''' <summary>
    ''' Unless strEdit supplies a ready-made SET list, the columns written depend on the session's
    ''' UGROUP text, which must be present because ToLower is called on it.
    ''' </summary>
    Function sql_Update_PP(ByVal strProdCode As String, ByVal strPeriod As String, ByVal dblBMA As Double, ByVal dblOrders As Double, Optional strEdit As String = "")
        If strEdit.Length = 0 Then
            ' Brand groups write dblBMA and the strLastUser/dtStamp pair.
            If HttpContext.Current.Session("UGROUP").ToLower.Contains("brand") Then
                strEdit = "dblBMA = " & dblBMA & ", strLastUser = '" & CleanString(HttpContext.Current.Session("UNAME")) & "', dtStamp = '" & dbDate() & "'"
            End If
            ' Shipping or order groups write dblOrders and the separate strLastUserSM/dtStampSM
            ' pair. Being checked later, this replaces a brand match.
            If HttpContext.Current.Session("UGROUP").ToLower.Contains("shipping") Or HttpContext.Current.Session("UGROUP").ToLower.Contains("order") Then
                strEdit = "dblOrders = " & dblOrders & ", strLastUserSM = '" & CleanString(HttpContext.Current.Session("UNAME")) & "', dtStampSM = '" & dbDate() & "'"
            End If
            ' Checked last, so any group containing "admin" writes both sets, even if it also
            ' contains "brand" or "order".
            If HttpContext.Current.Session("UGROUP").ToLower.Contains("admin") Then
                strEdit = "dblBMA = " & dblBMA & ", strLastUser = '" & CleanString(HttpContext.Current.Session("UNAME")) & "', dtStamp = '" & dbDate() & "', dblOrders = " & dblOrders & ", strLastUserSM = '" & CleanString(HttpContext.Current.Session("UNAME")) & "', dtStampSM = '" & dbDate() & "'"
            End If
        End If
        ' If no group word matched and no strEdit was given, nothing follows SET, so callers must
        ' ensure one of the two applies.
        Return "UPDATE stkProductPeriod SET " & strEdit & " WHERE (mstPeriod = '" & strPeriod & "') AND (mstProdCode='" & strProdCode & "')"
    End Function
    ''' <summary>
    ''' Adds value to the column's current contents rather than replacing it; for example, 10 plus
    ''' 2.5 gives 12.5. Running it twice adds twice, and a NULL column stays NULL under SQL
    ''' arithmetic.
    ''' </summary>
    Function sql_Update_PP_Import(ByVal strProdCode As String, ByVal strPeriod As String, ByVal strColumn As String, ByVal value As Double)
        Return "UPDATE stkProductPeriod SET " & strColumn & " = (" & strColumn & " + " & value & ")  WHERE (mstPeriod = '" & strPeriod & "') AND (mstProdCode='" & strProdCode & "')"
    End Function
    ''' <summary>
    ''' Removes every row for the code in the inclusive period range, which clears them before rows
    ''' are inserted again.
    ''' </summary>
    Function sql_delete_PP(ByVal strProdCode As String, ByVal strStartDate As String, ByVal strEndDate As String) As String
        Return "DELETE FROM stkProductPeriod WHERE (mstPeriod Between '" & strStartDate & "' And '" & strEndDate & "') AND (mstProdCode='" & strProdCode & "')"
    End Function


#Region "9L"
    ''' <summary>
    ''' Returns the same column names, in the same order, as sql_get_PP. The user and stamp columns
    ''' are blank text, and mstBrandID stands where mstProdCode was. Quantities are summed and
    ''' dblMonths is averaged across the brand's stk9L rows for each period.
    ''' </summary>
    Function sql_get_9L(ByVal intBrandID As Integer, ByVal strStartDate As String, ByVal strEndDate As String, Optional ByVal strVarietal As String = "", Optional ByVal strCategory As String = "") As String

        Return "SELECT stk9L.mstPeriod, Sum(stk9L.dblOpening) AS dblOpening, Sum(stk9L.dblQF) AS dblQF, Sum(stk9L.dblBMA) AS dblBMA, Sum(stk9L.dblActual) AS dblActual, Sum(stk9L.dblOrders) AS dblOrders, Sum(stk9L.dblReceipts) AS dblReceipts, Sum(stk9L.dblExports) AS dblExports, Sum(stk9L.dblDamages) AS dblDamages, Sum(stk9L.dblRepack) AS dblRepack, Sum(stk9L.dblClosing) AS dblClosing, AVG(stk9L.dblMonths) AS dblMonths, ' ' as strLastUser, ' ' as dtStamp, ' ' as strLastUserSM, ' ' as dtStampSM, stk9L.mstBrandID, SUM(dblOpeningImports) as dblOpeningImports  FROM stk9L WHERE strCategory2 LIKE('%" & strCategory & "%') AND strBrandVarietal LIKE('%" & strVarietal & "%') GROUP BY stk9L.mstPeriod, stk9L.mstBrandID  HAVING (stk9L.mstBrandID = " & intBrandID & ") AND (stk9L.mstPeriod Between '" & strStartDate & "' AND '" & strEndDate & "') ORDER BY stk9L.mstPeriod "
    End Function

    ''' <summary>
    ''' Inserts 9L rows built from stkProductPeriod. Quantities are scaled as pack times size
    ''' divided by 9000; for example, 12 × 750 × 4 / 9000 gives 4.
    ''' </summary>
    Function sql_insert_9L(ByVal intBrandID As Integer, ByVal strStartDate As String, ByVal strEndDate As String) As String
        ' Grouping by product code, pack, size, category and varietal writes several rows per
        ' brand and period, which sql_get_9L then sums. Repeated runs over the same range add to
        ' those totals. dblOpeningImports falls back to the scaled opening when the summed imports
        ' are 0. Only active products with "F" in the code are included.
        Return "INSERT INTO stk9L (mstBrandID, mstPeriod, dblOpening, dblQF, dblBMA, dblActual, dblOrders, dblReceipts, dblExports, dblDamages, dblRepack, dblClosing, dblMonths, strCategory2, strBrandVarietal, dblOpeningImports)  SELECT mstProduct.refBrandID, stkProductPeriod.mstPeriod, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblOpening) / 9000 AS dblOpening, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblQF) / 9000.0 AS dblQF, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblBMA) / 9000.0 AS dblBMA, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblActual) / 9000.0 AS dblActual, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblOrders) / 9000.0 AS dblOrders,SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblReceipts) / 9000.0 AS dblReceipts, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblExports) / 9000.0 AS dblExports, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblDamages) / 9000.0 AS dblDamages, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblRepack) / 9000.0 AS dblRepack, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblClosing) / 9000.0 AS dblClosing, AVG(stkProductPeriod.dblMonths) AS dblMonths, mstProduct.strCategory2, mstProduct.strBrandVarietal, CASE WHEN SUM(stkProductPeriod.dblOpeningImports) <> 0 THEN SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblOpeningImports) / 9000 ELSE SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblOpening) / 9000 END AS dblOpeningImports  FROM (mstPeriod INNER JOIN stkProductPeriod ON mstPeriod.strPeriod = stkProductPeriod.mstPeriod) INNER JOIN mstProduct ON stkProductPeriod.mstProdCode = left(mstProduct.strProdCode,5)  WHERE strProdCode LIKE '%F%' AND mstProduct.blnActive = 1  GROUP BY stkProductPeriod.mstPeriod, mstProduct.refBrandID, mstPeriod.strPeriod, stkProductPeriod.mstProdCode, mstProduct.intPack, mstProduct.intSize, mstProduct.strCategory2, mstProduct.strBrandVarietal  HAVING (mstProduct.refBrandID = " & intBrandID & ") AND (mstPeriod Between '" & strStartDate & "' AND '" & strEndDate & "') ORDER BY mstPeriod.strPeriod"
    End Function

    ''' <summary>
    ''' Collapses the whole period range into one row for the given mstBrandID, so the result has no
    ''' period column. The range filter sits in WHERE and the id filter in HAVING.
    ''' </summary>
    Function sql_get_principle_9L(ByVal intPrincipleID As Integer, ByVal strStartDate As String, ByVal strEndDate As String) As String
        Return "SELECT Sum(stk9L.dblOpening) AS dblOpening, Sum(stk9L.dblQF) AS dblQF, Sum(stk9L.dblBMA) AS dblBMA, Sum(stk9L.dblActual) AS dblActual, Sum(stk9L.dblOrders) AS dblOrders, Sum(stk9L.dblReceipts) AS dblReceipts, SUM(stk9L.dblExports) AS dblExports, Sum(stk9L.dblDamages) AS dblDamages, Sum(stk9L.dblRepack) AS dblRepack, Sum(stk9L.dblClosing) AS dblClosing, AVG(stk9L.dblMonths) AS dblMonths, ' ' as strLastUser, ' ' as dtStamp, ' ' as strLastUserSM, ' ' as dtStampSM, stk9L.mstBrandID  FROM stk9L WHERE (stk9L.mstPeriod Between '" & strStartDate & "' AND '" & strEndDate & "')  GROUP BY stk9L.mstBrandID HAVING (stk9L.mstBrandID = " & intPrincipleID & ") "
    End Function

    ''' <summary>
    ''' Same 9000 scaling as sql_insert_9L, but grouped by brand, size, pack and principal. It fills
    ''' no category, varietal or opening-import columns and does not filter on blnActive.
    ''' </summary>
    Function sql_insert_principle_9L(ByVal intBrandID As Integer, ByVal strStartDate As String, ByVal strEndDate As String) As String
        Return "INSERT INTO stk9L (mstBrandID, mstPeriod, dblOpening, dblQF, dblBMA, dblActual, dblOrders, dblReceipts, dblExports, dblDamages, dblRepack, dblClosing, dblMonths)  SELECT mstBrand.BrandID, stkProductPeriod.mstPeriod, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblOpening) / 9000.0 AS dblOpening, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblQF) / 9000.0 AS dblQF, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblBMA) / 9000.0 AS dblBMA, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblActual) / 9000.0 AS dblActual, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblOrders) / 9000.0 AS dblOrders, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblReceipts) / 9000.0 AS dblReceipts, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblExports) / 9000.0 AS dblExports, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblDamages) / 9000.0 AS dblDamages,  SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblRepack) / 9000.0 AS dblRepack, SUM(mstProduct.intPack * mstProduct.intSize * stkProductPeriod.dblClosing) / 9000.0 AS dblClosing, AVG(stkProductPeriod.dblMonths) AS dblMonths  FROM mstBrand INNER JOIN  mstProduct ON mstBrand.BrandID = mstProduct.refBrandID INNER JOIN stkProductPeriod ON LEFT(mstProduct.strProdCode, 5) = stkProductPeriod.mstProdCode  WHERE (mstProduct.strProdCode LIKE '%F%') GROUP BY stkProductPeriod.mstPeriod, mstBrand.BrandID, mstBrand.strBrand, mstProduct.intSize, mstProduct.intPack, mstBrand.refPrincipalID  HAVING (mstBrand.BrandID = " & intBrandID & ") AND (mstPeriod Between '" & strStartDate & "' AND '" & strEndDate & "') ORDER BY mstPeriod"
    End Function

#End Region
#End Region
#Region "Product"
    ''' <summary>
    ''' Lists each "F" product of the brand with its BMA per period, ordered by description and then
    ''' by period, for a product-by-month grid.
    ''' </summary>
    Function sql_get_brand_all_bma(ByVal refBrandID As Integer, ByVal strStartDate As String, ByVal strEndDate As String) As String
        Return "SELECT mstProduct.strLongProdDesc, mstProduct.intPack, stkProductPeriod.mstPeriod, stkProductPeriod.dblBMA, stkProductPeriod.strLastUser, stkProductPeriod.dtStamp, mstProduct.refBrandID, stkProductPeriod.mstProdCode FROM stkProductPeriod INNER JOIN mstProduct ON stkProductPeriod.mstProdCode = LEFT(mstProduct.strProdCode, 5)  WHERE (stkProductPeriod.mstPeriod BETWEEN '" & strStartDate & "' AND '" & strEndDate & "') AND (mstProduct.refBrandID = " & refBrandID & ") AND (mstProduct.strProdCode LIKE '%F%') ORDER BY mstProduct.strLongProdDesc, stkProductPeriod.mstPeriod"
    End Function
    ''' <summary>
    ''' TOP 1 with a descending period order picks the latest stkConfirm row at or before
    ''' strEndDate. Grouping by every selected column merges the duplicate rows produced when
    ''' several product codes share the five-character prefix.
    ''' </summary>
    Function sql_get_product_bma(ByVal strProdCode As String, ByVal strEndDate As String) As String
        Return "SELECT TOP 1 stkConfirm.dbl1, stkConfirm.dbl2, stkConfirm.dbl3, stkConfirm.dbl4, stkConfirm.dbl5, stkConfirm.dbl6, stkConfirm.dbl7, stkConfirm.dbl8, stkConfirm.dbl9, stkConfirm.dbl10, stkConfirm.dbl11, stkConfirm.dbl12, stkConfirm.strLastUser, stkConfirm.dtStamp, stkConfirm.mstPeriod, stkConfirm.mstProdCode FROM stkConfirm INNER JOIN mstProduct ON stkConfirm.mstProdCode = LEFT(mstProduct.strProdCode, 5) WHERE (mstProduct.strProdCode LIKE '%F%') GROUP BY stkConfirm.dbl1, stkConfirm.dbl2, stkConfirm.dbl3, stkConfirm.dbl4, stkConfirm.dbl5, stkConfirm.dbl6, stkConfirm.dbl8, stkConfirm.dbl7, stkConfirm.dbl9, stkConfirm.dbl10, stkConfirm.dbl11, stkConfirm.dbl12, stkConfirm.strLastUser, stkConfirm.dtStamp, stkConfirm.mstProdCode, stkConfirm.mstPeriod HAVING (stkConfirm.mstPeriod <= '" & strEndDate & "') AND (stkConfirm.mstProdCode = '" & strProdCode & "') ORDER BY stkConfirm.mstPeriod DESC"
    End Function
    ''' <summary>
    ''' A filter is added only for ids above 0, so with both defaults every active "F" product of
    ''' every active brand is returned. The inner joins leave out brands lacking a principal or
    ''' brand manager. dblMC1–dblMC12 are returned as zero columns.
    ''' </summary>
    Function sql_get_brand_product(Optional ByVal refBrandID As Integer = 0, Optional ByVal refPrincipalID As Integer = 0)
        Dim str As String = ""
        If refBrandID > 0 Then
            str &= " AND (mstBrand.BrandID = " & refBrandID & ")"
        End If
        If refPrincipalID > 0 Then
            str &= " AND (mstBrand.refPrincipalID = " & refPrincipalID & ")"
        End If
        Return "SELECT mstBrand.strBrand, mstPrincipal.strPrincipal, mstBrandManager.strBrandManager, mstBrandManager.strEmail, mstProduct.strLongProdDesc, mstProduct.intPack, 0 AS dblMC1, 0 AS dblMC2, 0 AS dblMC3, 0 AS dblMC4, 0 AS dblMC5, 0 AS dblMC6, 0 AS dblMC7, 0 AS dblMC8, 0 AS dblMC9, 0 AS dblMC10, 0 AS dblMC11, 0 AS dblMC12 FROM mstProduct INNER JOIN ((mstBrand INNER JOIN mstPrincipal ON mstBrand.refPrincipalID = mstPrincipal.PrincipalID) INNER JOIN mstBrandManager ON mstBrand.refBrandManagerID = mstBrandManager.BrandManagerID) ON mstProduct.refBrandID = mstBrand.BrandID WHERE (mstProduct.strProdCode Like '%F%') AND (mstProduct.blnActive=1) AND (mstBrand.blnActive=1) " & str
    End Function
    ''' <summary>
    ''' Stores twelve monthly values for one code and period in stkConfirm, which
    ''' sql_get_product_bma reads back.
    ''' </summary>
    Function sql_insert_confirmBM(ByVal strProdCode As String, ByVal strPeriod As String, ByVal dbl1 As Double, ByVal dbl2 As Double, ByVal dbl3 As Double, ByVal dbl4 As Double, ByVal dbl5 As Double, ByVal dbl6 As Double, ByVal dbl7 As Double, ByVal dbl8 As Double, ByVal dbl9 As Double, ByVal dbl10 As Double, ByVal dbl11 As Double, ByVal dbl12 As Double) As String
        Return "INSERT INTO stkConfirm ( mstProdCode, mstPeriod, dbl1, dbl2, dbl3, dbl4, dbl5, dbl6, dbl7, dbl8, dbl9, dbl10, dbl11, dbl12, strLastUser, dtStamp ) VALUES('" & strProdCode & "', '" & strPeriod & "', " & dbl1 & ", " & dbl2 & ", " & dbl3 & ", " & dbl4 & ", " & dbl5 & ", " & dbl6 & ", " & dbl7 & ", " & dbl8 & ", " & dbl9 & ", " & dbl10 & ", " & dbl11 & ", " & dbl12 & ",  '" & CleanString(HttpContext.Current.Session("UNAME")) & "', '" & dbDate() & "')"
    End Function
    ''' <summary>
    ''' Same twelve-value layout, written to stkConfirmSM.
    ''' </summary>
    Function sql_insert_confirmSM(ByVal strProdCode As String, ByVal strPeriod As String, ByVal dbl1 As Double, ByVal dbl2 As Double, ByVal dbl3 As Double, ByVal dbl4 As Double, ByVal dbl5 As Double, ByVal dbl6 As Double, ByVal dbl7 As Double, ByVal dbl8 As Double, ByVal dbl9 As Double, ByVal dbl10 As Double, ByVal dbl11 As Double, ByVal dbl12 As Double) As String
        Return "INSERT INTO stkConfirmSM( mstProdCode, mstPeriod, dbl1, dbl2, dbl3, dbl4, dbl5, dbl6, dbl7, dbl8, dbl9, dbl10, dbl11, dbl12, strLastUser, dtStamp ) VALUES('" & strProdCode & "', '" & strPeriod & "', " & dbl1 & ", " & dbl2 & ", " & dbl3 & ", " & dbl4 & ", " & dbl5 & ", " & dbl6 & ", " & dbl7 & ", " & dbl8 & ", " & dbl9 & ", " & dbl10 & ", " & dbl11 & ", " & dbl12 & ",  '" & CleanString(HttpContext.Current.Session("UNAME")) & "', '" & dbDate() & "')"
    End Function

#End Region
#Region "Import"
    ''' <summary>
    ''' Newest period first, relying on yyyyMM strings sorting in date order.
    ''' </summary>
    Function sql_get_ImportLog() As String
        Return "SELECT * From stkImportLog ORDER BY mstPeriod DESC"
    End Function
    Function sql_Insert_ImportLog(ByVal pPeriod As String) As String
        Return "INSERT INTO stkImportLog (mstPeriod, strLastUser, dtStamp) VALUES ('" & pPeriod & "', '" & CleanString(HttpContext.Current.Session("UNAME")) & "', '" & dbDate() & "') "
    End Function
    ''' <summary>
    ''' Sets the flag column named by pCol to 1 for the period. pCol goes in as a column name.
    ''' </summary>
    Function sql_Update_ImportLog(ByVal pPeriod As String, ByVal pCol As String) As String
        Return "UPDATE stkImportLog SET " & pCol & " = 1, strLastUser='" & CleanString(HttpContext.Current.Session("UNAME")) & "', dtStamp='" & dbDate() & "' WHERE mstPeriod = '" & pPeriod & "' "
    End Function
#End Region
#Region "Cognos"


    ''' <summary>
    ''' Shared, so no instance is needed. docno, cusno and rep are quoted as text literals while the
    ''' other numbers are written bare. The return type is undeclared, so the string comes back as
    ''' Object.
    ''' </summary>
    Shared Function sql_insert_stgCognos14(ByVal doctype As String, ByVal docno As Double, ByVal cusno As Double, ByVal cusname As String, ByVal rep As Double, ByVal period As String, ByVal movement As String, ByVal prodcode As String, ByVal proddesc As String, ByVal packs As Double, ByVal packsize As Double, ByVal units As Double, ByVal ninelce As Double, ByVal ordernum As String, ByVal nett As Double, ByVal measure As String, ByVal gsv As Double, dblNettEx As Double)
        Return "INSERT INTO stgCognos14 (doctype, docno, cusno, cusname, rep, period, movement, prodcode, proddesc, packs, packsize, units, ninelce, ordernum, nett, measure, gsv, dblNettEx)VALUES ('" & CleanString(doctype) & "', '" & docno & "', '" & cusno & "', '" & CleanString(cusname) & "', '" & rep & "', '" & CleanString(period) & "', '" & CleanString(movement) & "', '" & CleanString(prodcode) & "', '" & CleanString(proddesc) & "', " & packs & ", " & packsize & ", " & units & ", " & ninelce & ", '" & CleanString(ordernum) & "', " & nett & ", '" & CleanString(measure) & "', " & gsv & ", " & dblNettEx & ")"
    End Function


#End Region
    ''' <summary>
    ''' UPDATE…FROM refreshes dwdCustomer from mstCustomer (alias c) and its lookup tables, matched
    ''' on strCustomerNo. Outer joins leave missing lookups as NULL, and strGroupName is set to its
    ''' own value. With no WHERE clause, every matched customer is updated.
    ''' </summary>
    Shared Function sql_update_Customer_dw() As String
        Return "UPDATE dwdCustomer SET strCode = b.strCode, strBranch = b.strBranch, strSalesOffice = b.strSalesOffice, strRegion = b.strRegion, strSAPCode = b.strSAPCode, strRegionCode = b.strRegionCode, strRegionDesc = b.strRegionDesc, strRegionAccpacCode = b.strRegionAccpacCode, strRegionDesc2 = b.strRegionDesc2, strCustomerName = c.strCustomerName, strSnellChannel = c.strSnellChannel, strSnellArea = c.strSnellArea, strSnellcwsireg = c.strSnellcwsireg, strSnellrepno = c.strSnellrepno, strSnellsupergroup = c.strSnellsupergroup, strSnellsupergroupName = mstSnellsupergroup.strSnellsupergroup, strSnellgrading = c.strSnellgrading, refRepID = c.refRepID, refRepBBID = c.refRepBBID, refRepDlxID = c.refRepDlxID, refRepLuxID = c.refRepLuxID, strRepName = mstRep.strRepName, strRepNameBB = mstRep_2.strRepName, strRepNameDlx = mstRep_3.strRepName, strRepNameLux = mstRep_4.strRepName, strChannel = mstChannel.strChannel, strSegment = mstSegment.strSegment, strType1 = mstType1.strType1, strType2 = mstType2.strType2, strGroupName = dwdCustomer.strGroupName, strKeyAccount = mstKeyAccount.strKeyAccount, blnPromotionalAccounts = c.blnPromotionalAccounts, blnActive = c.blnActive FROM mstBranch AS b RIGHT OUTER JOIN mstType2 RIGHT OUTER JOIN mstRep AS mstRep_3 RIGHT OUTER JOIN mstRep AS mstRep_4 RIGHT OUTER JOIN mstChannel LEFT OUTER JOIN mstSegment ON mstChannel.refSegmentID = mstSegment.SegmentID RIGHT OUTER JOIN dwdCustomer INNER JOIN mstCustomer AS c ON dwdCustomer.strCustomerNo = c.strCustomerNo ON mstChannel.ChannelID = c.refChannelID LEFT OUTER JOIN mstKeyAccount_Group LEFT OUTER JOIN mstKeyAccount ON mstKeyAccount_Group.refKeyAccountID = mstKeyAccount.KeyAccountID ON c.refKeyAccount_GroupID = mstKeyAccount_Group.KeyAccount_GroupID ON mstRep_4.RepID = c.refRepLuxID ON mstRep_3.RepID = c.refRepDlxID LEFT OUTER JOIN mstRep AS mstRep_2 ON c.refRepBBID = mstRep_2.RepID LEFT OUTER JOIN mstRep ON c.refRepID = mstRep.RepID ON mstType2.Type2ID = c.refType2ID LEFT OUTER JOIN mstType1 ON c.refType1ID = mstType1.Type1ID LEFT OUTER JOIN mstSnellsupergroup ON c.strSnellsupergroup = mstSnellsupergroup.strSnellsupergroup ON b.BranchID = c.refBranchID "
    End Function

    Shared Function sql_update_Customer_dw_IN(ByVal inCustomerNo As String) As String
        ' inCustomerNo is appended verbatim inside IN (...), so it must be a comma-separated list
        ' of SQL literals, for example 'A1','B2'.
        Return sql_update_Customer_dw() & " WHERE dwdCustomer.strCustomerNo IN (" & inCustomerNo & ")"
    End Function
End Class
