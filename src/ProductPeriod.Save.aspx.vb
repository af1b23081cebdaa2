' Saves edits to a product's per-period grid, and handles the brand, product and period dropdowns
' that choose what the grid shows. Save builds two copies of the grid: one from the database and
' one from the page state arrGrid. It runs both through reTotalArr so their running balances can
' be compared, then checks them cell by cell. It refuses the save when the stored figures have
' moved since the grid was loaded. Only when nothing differs does it write changed rows back and
' reload the grid and SKU report.
Imports System.Web.UI.WebControls

Partial Public Class ProductPeriod
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns False when the stored figures changed since load or when a step throws, and True
    ''' after a successful write. The page fields strProdCode, strPeriod and intBrandID are first
    ''' refreshed from the dropdowns.
    ''' </summary>
    Private Function Save() As Boolean
        Dim TextChanged As Boolean
        Dim arrRow As DataRow
        ' Rows 0 to 15 are fields and columns are periods. Row 0 holds the value that reTotalArr
        ' compares with strDate, copied from arrGrid.
        Dim arrPrev(15, INTROWS - 1) As Object
        Dim arrNew(15, INTROWS - 1) As Object
        Dim ds As DataSet
        Dim intCol, intRow, intPreCol As Integer
        Dim ctrl As Object
        Dim strCtrl As String

        strProdCode = ddlProduct.SelectedValue
        strPeriod = ddlPeriod.SelectedValue
        intBrandID = CInt(ddlBrand.SelectedValue)

        reTotal(FindControls("txtBMA1"), 1, 1)

        For intCol = 0 To INTROWS - 1
            arrPrev(0, intCol) = arrGrid(0, intCol)
            arrNew(0, intCol) = arrGrid(0, intCol)

            arrPrev(1, intCol) = 0.0
            arrPrev(2, intCol) = 0.0
            arrPrev(3, intCol) = 0.0
            arrPrev(4, intCol) = 0.0
            arrPrev(5, intCol) = 0.0
            arrPrev(6, intCol) = 0.0
            arrPrev(7, intCol) = 0.0
            arrPrev(8, intCol) = 0.0
            arrPrev(9, intCol) = 0.0
            arrPrev(10, intCol) = 0.0
            arrPrev(11, intCol) = 0.0

        Next
        'CHECK EACH FIELD FOR CHANGES FROM PREVIOUS LOAD

        ds = sqlDB.doQueryDS(db.sql_get_PP(strProdCode,
                                           strStartDate,
                                           strEndDate))
        For intRow = 1 To INTROWS
            arrRow = ds.Tables(0).Rows(intRow - 1)
            For intPreCol = 1 To 10
                Try
                    ' Database values are rounded to three places, the same way as the grid values
                    ' below, so tiny float differences don't count as changes. When decimals are
                    ' hidden, the stored side is also truncated. A value that can't be rounded,
                    ' such as a database null, is kept as it is.
                    arrPrev(intPreCol, intRow - 1) = Math.Round(arrRow(intPreCol), 3, MidpointRounding.AwayFromZero)
                    If Me.chkDecimals.Checked = False Then
                        arrPrev(intPreCol, intRow - 1) = Math.Truncate(arrPrev(intPreCol, intRow - 1))
                    End If
                Catch ex As Exception
                    arrPrev(intPreCol, intRow - 1) = arrRow(intPreCol)
                End Try
                Try
                    arrNew(intPreCol, intRow - 1) = Math.Round(arrGrid(intPreCol, intRow - 1), 3, MidpointRounding.AwayFromZero)
                Catch Ex As Exception
                    arrNew(intPreCol, intRow - 1) = arrGrid(intPreCol, intRow - 1)
                End Try

            Next

        Next

        ' Both copies get recomputed balance rows before the comparison, so a difference in an
        ' input field also shows up in the balance rows it feeds.
        arrPrev = reTotalArr(arrPrev)
        arrNew = reTotalArr(arrNew)

        Try
            For intPreCol = 1 To 10
                For intRow = 0 To 14
                    Try
                        ' Controls are named by column prefix plus a 1-based row, so field 3 in
                        ' period index 0 is strColumn(3) & 1. A missing control is swallowed by
                        ' the inner Catch.
                        strCtrl = strColumn(intPreCol) & intRow + 1
                        ctrl = FindControls(strCtrl)

                        Try
                            ' arrGrid takes the posted text only after arrNew was built. The
                            ' comparison below is therefore between the earlier grid state and the
                            ' database, not the user's new input. Blank or unparsable text becomes
                            ' 0.
                            arrGrid(intPreCol, intRow) = CDbl(sqlDB.nz(ctrl.text, 0))
                        Catch ex As Exception
                            arrGrid(intPreCol, intRow) = 0.0
                        End Try
                        If arrNew(intPreCol, intRow) <> arrPrev(intPreCol, intRow) Then
                            ctrl.ForeColor = System.Drawing.Color.Red
                            TextChanged = True
                        End If
                    Catch ex As Exception

                    Finally
                        ctrl = Nothing
                    End Try

                Next
            Next

            ' On a conflict, the user sees the stored figures in a new window, opened from escaped
            ' brand, period and product values. Save is disabled so the stale grid can't be
            ' written.
            If TextChanged Then
                Dim sb As New System.Text.StringBuilder()
                sb.Append("<script language=JavaScript>")
                sb.Append("alert('Some of the values have changed since your last load. Opening your original set in a new window.');")
                sb.Append("window.open(" & System.Web.HttpUtility.JavaScriptStringEncode("ProductPeriod.aspx?B=" & intBrandID & "&P=" & Uri.EscapeDataString(strPeriod) & "&PC=" & Uri.EscapeDataString(strProdCode), True) & ", '_blank') ;")
                sb.Append("</script>")
                RegisterClientScriptBlock("subscribescript", sb.ToString())
                btnSave.Enabled = False
                Save = False
                Exit Function
            Else
                ' Only fields 3 and 5 are written, and only when their whole-number part differs.
                ' For example, a stored 12.7 and a typed 12.2 both truncate to 12, so no update is
                ' sent.
                For intRow = 3 To INTROWS - 1
                    'CHECK THE NUMBERS ROUND CORRECTLY
                    If Math.Truncate(arrNew(3, intRow)) <> Math.Truncate(arrGrid(3, intRow)) _
                       Or Math.Truncate(arrNew(5, intRow)) <> Math.Truncate(arrGrid(5, intRow)) Then
                        sqlDB.doQueryDS(db.sql_Update_PP(strProdCode,
                                                         arrGrid(0, intRow),
                                                         arrGrid(3, intRow),
                                                         arrGrid(5, intRow)))
                    End If
                Next
                ' Balances are recomputed in the database before the grid and report reload from
                ' it.
                Import.updatePPBalance(strStartDate, strProdCode)
                LoadGrid()
                LoadSKUReport()
            End If
        Catch Ex As Exception
            arrPrev = Nothing
            arrNew = Nothing
            Save = False
            Exit Function
        Finally
            arrPrev = Nothing
            arrNew = Nothing
        End Try

        Return True

    End Function
    Private Sub ddlDataBound(ByVal sender As Object, ByVal e As EventArgs) Handles ddlBrand.DataBound, ddlProduct.DataBound, ddlPeriod.DataBound
        Dim di As DropDownList
        Dim lt As ListItem

        ' Only on first load does each bound list get a placeholder with value -1 at the top.
        If Not Page.IsPostBack Then
            lt = New ListItem("-Please Select-", -1)
            di = CType(sender, DropDownList)
            di.Items.Insert(0, lt)
        End If

    End Sub

    Private Sub ddlBrand_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlBrand.SelectedIndexChanged
        ' Filtering the product source by brand limits the product list to that brand. The load
        ' button stays disabled while the grid is cleared and the report is rebuilt.
        sdsProduct.FilterExpression = ("refBrandID = " & ddlBrand.SelectedValue)
        btnLoad.Enabled = False
        intBrandID = CInt(ddlBrand.SelectedValue)
        ClearGrid()
        LoadSKUReport()
        btnLoad.Enabled = True
    End Sub

    Private Sub ddlPeriod_PreRender(sender As Object, e As EventArgs) Handles ddlBrand.PreRender, ddlProduct.PreRender, ddlPeriod.PreRender
        Dim ddl As DropDownList
        Dim itm As ListItem

        ' On first load, a value that isn't in the list makes FindByValue return Nothing, so
        ' setting Selected throws and the Catch clears the selection instead. The period defaults
        ' to the current month in yyyyMM form.
        If Not Page.IsPostBack Then
            ddl = CType(sender, DropDownList)
            Try
                Select Case ddl.ID
                    Case "ddlBrand"
                        ddlBrand.Items.FindByValue(intBrandID).Selected = True
                    Case "ddlPeriod"
                        If strPeriod <> "" Then
                            ddlPeriod.Items.FindByValue(strPeriod).Selected = True
                        Else
                            ddlPeriod.Items.FindByValue(Date.Today.ToString("yyyyMM")).Selected = True
                        End If
                    Case "ddlProduct"
                        ddlProduct.Items.FindByValue(strProdCode).Selected = True
                End Select
            Catch ex As Exception
                ddl.ClearSelection()
            End Try
        Else
            Try
                ' On postback, this lookup throws when no item has value 0, and that exception is
                ' what inserts the -All Products- entry. As a result, the entry is added only
                ' once.
                If ddlProduct.Items.FindByValue(0).Selected = False Then
                End If
            Catch ex As Exception
                itm = New ListItem("-All Products-", 0)
                ddlProduct.Items.Insert(0, itm)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Changes the caller's array in place and returns it. Columns are processed left to right,
    ''' because each column's opening balance in row 1 comes from the previous column's closing
    ''' balance in row 10.
    ''' </summary>
    Public Function reTotalArr(ByVal arr(,) As Object) As Object(,)
        Dim col As Integer
        Dim curBal As Double
        Dim tmrow As Double
        Dim mvtout As Double
        For col = 0 To INTROWS - 1
            Try
                ' A positive value in row 0 of arrAdditional overrides the opening balance.
                If arrAdditional(0, col) > 0 Then
                    curBal = CDbl(arrAdditional(0, col))
                Else
                    curBal = CDbl(arr(1, col))
                End If

                tmrow = 0
                mvtout = 0

                ' Periods before strDate use rows 4 and 6. Later periods use rows 2 plus 3, and
                ' row 5. The strDate period uses rows 4 and 6 unless they are zero, then falls
                ' back to the other rows.
                Select Case arr(0, col)
                    Case Is < strDate
                        tmrow = arr(4, col)
                        mvtout = arr(6, col)
                    Case Is = strDate
                        If CDbl(arr(4, col)) <> 0 Then
                            tmrow = arr(4, col)
                        Else
                            tmrow = arr(2, col) + arr(3, col)
                        End If
                        If CDbl(arr(6, col)) <> 0 Then
                            mvtout = arr(6, col)
                        Else
                            mvtout = arr(5, col)
                        End If
                    Case Is > strDate
                        tmrow = arr(2, col) + arr(3, col)
                        mvtout = arr(5, col)
                End Select
                ' Example for a later period: opening 100, row 7 = 5, row 8 = 2, row 9 = 0, rows 2
                ' and 3 = 10 and 4, and row 5 = 30 gives 100 - 5 + 2 + 0 + 14 - 30 = 81.
                curBal = Math.Round((curBal - arr(7, col) + arr(8, col) + arr(9, col)) + tmrow - mvtout, 3, MidpointRounding.AwayFromZero)

                arr(10, col) = curBal

                ' A zero closing balance doesn't overwrite a nonzero opening in the next column.
                ' Otherwise the balance carries forward, unless arrAdditional gives a positive
                ' opening for the next column.
                If CDbl(arr(10, col)) = 0 And CDbl(arr(1, col + 1)) <> 0 Then
                Else
                    arr(1, col + 1) = curBal
                    If arrAdditional(0, col + 1) > 0 Then
                        arr(1, col + 1) = arrAdditional(0, col + 1)
                    Else
                        arr(1, col + 1) = curBal
                    End If
                End If

            Catch ex As IndexOutOfRangeException

            Catch ex As Exception

            End Try
        Next

        Return arr
    End Function

End Class
