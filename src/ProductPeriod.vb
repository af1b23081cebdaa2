Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports System.Web.HttpContext
Imports System.Web.Configuration

Partial Public Class ProductPeriod
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Walks the grid from row y to INTROWS and computes each row's closing stock from its opening,
    ''' outflow and inflow, then a months figure from the demand of the rows that follow. Each
    ''' closing value is written into the next row's opening label, so every row depends on the one
    ''' before it. The same figures go into a pivot table that ends up in dsExportPivot.
    ''' </summary>
    Sub reTotal(ByVal obj As TextBox, ByVal x As Integer, ByVal y As Integer)
        Dim lblOpening As Label
        Dim lblClosing As Label
        Dim lblMonths As Label
        Dim lblActual As Label
        Dim lblQF As Label
        Dim txtOrders As TextBox
        Dim txtReceipts As TextBox
        Dim txtBMA As TextBox
        Dim ctl As String
        Dim iLoop As Integer
        Dim dblIn, cont, total As Double
        Dim dr As DataRow
        ' The row order set up below is fixed, and later code writes by position, with Rows(0) as
        ' Opening through Rows(10) as Months, so any new heading must keep those indexes in step.
        Dim dt0 As New DataTable("ExportPivot")


        ' Only Headings exists at first; each processed grid row adds one Double column named by
        ' its arrGrid(0) value.
        dt0.Columns.Add("Headings")
        'Rows
        dr = dt0.NewRow()
        dr("Headings") = "Opening"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Forecast"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "BMA"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Actual"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Orders"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Receipts"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Exports"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Damages"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Repack"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Closing"
        dt0.Rows.Add(dr)
        dr = dt0.NewRow()
        dr("Headings") = "Months"
        dt0.Rows.Add(dr)
        dr = Nothing

        Try

            ' The rows must run in ascending order, because row iLoop reads the opening that row
            ' iLoop - 1 wrote at the end of its pass; the arrays are zero-based, so row iLoop uses
            ' index iLoop - 1.
            For iLoop = y To INTROWS
                Try
                    ' Controls are found by joining a column prefix from strColumn with the row
                    ' number.
                    lblQF = FindControls(strColumn(2) & iLoop)
                    txtBMA = FindControls(strColumn(3) & iLoop)
                    lblActual = FindControls(strColumn(4) & iLoop)
                    txtOrders = FindControls(strColumn(5) & iLoop)
                    txtReceipts = FindControls(strColumn(6) & iLoop)

                    ctl = strColumn(1) & iLoop
                    lblOpening = FindControls(ctl)

                    'first test is for additional rows
                    If arrAdditional(0, iLoop - 1) > 0 Then
                        ' A positive arrAdditional value replaces the opening carried over from
                        ' the row above and is shown in violet to mark it.
                        lblOpening.Text = arrAdditional(0, iLoop - 1)
                        lblOpening.ForeColor = Color.DarkViolet
                    End If

                    'get opening qty
                    total = sqlDB.nz(lblOpening.Text, 0)

                    ' Rows whose arrGrid(0) sorts before strDate subtract arrGrid(4) and take
                    ' receipts as inflow. Example: opening 100, arrGrid(4) 30, receipts 20 and
                    ' arrGrid(7..9) of 5, 0, 0 give 100 - 30 + 20 - 5 = 85.
                    If arrGrid(0, iLoop - 1) < strDate Then
                        total -= arrGrid(4, iLoop - 1)
                        dblIn = sqlDB.nz(txtReceipts.Text, 0)
                    Else

                        'hack
                        If arrGrid(4, iLoop - 1) > 0 And chkUseQF.Checked = False Then
                            ' With chkUseQF unchecked, a positive arrGrid(4) is the outflow;
                            ' otherwise the outflow is arrGrid(2) plus the BMA text box.
                            total -= arrGrid(4, iLoop - 1)
                        Else
                            total -= (arrGrid(2, iLoop - 1) + CDbl(sqlDB.nz(txtBMA.Text, 0)))
                        End If

                        Try
                            ' Only on the row equal to strDate are the fields that feed the
                            ' calculation underlined: actual and receipts when chkUseQF is off,
                            ' QF, BMA and orders when it is on.
                            If arrGrid(0, iLoop - 1) = strDate Then
                                If chkUseQF.Checked = False Then
                                    lblActual.Font.Underline = True
                                    txtReceipts.Font.Underline = True
                                    lblQF.Font.Underline = False
                                    txtBMA.Font.Underline = False
                                    txtOrders.Font.Underline = False
                                Else
                                    lblActual.Font.Underline = False
                                    txtReceipts.Font.Underline = False
                                    lblQF.Font.Underline = True
                                    txtBMA.Font.Underline = True
                                    txtOrders.Font.Underline = True
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                        ' Receipts are the inflow only when the box is neither empty nor "0" and
                        ' chkUseQF is off; otherwise the orders box is used. Text that is not
                        ' numeric throws here, and the row-level Catch skips the rest of that row.
                        If txtReceipts.Text <> "" And txtReceipts.Text <> "0" And chkUseQF.Checked = False Then dblIn = txtReceipts.Text Else dblIn = sqlDB.nz(txtOrders.Text, 0)

                    End If

                    ' On the strDate row with chkUseQF on, only the inflow is added; every other
                    ' row also subtracts arrGrid(7) and adds arrGrid(8) and arrGrid(9).
                    If chkUseQF.Checked = True And arrGrid(0, iLoop - 1) = strDate Then
                        total += dblIn
                    Else
                        total += (dblIn - arrGrid(7, iLoop - 1) + arrGrid(8, iLoop - 1) + arrGrid(9, iLoop - 1))

                    End If


                    ctl = strColumn(10) & iLoop
                    lblClosing = FindControls(ctl)

                    ' Without decimals the closing is truncated and the rounded remainder is
                    ' stored in arrDec(10, row). For example, 85.7 shows 85 and adds Round(0.7) =
                    ' 1, while -3.7 shows -3 and adds -1.
                    If chkDecimals.Checked = False Then
                        lblClosing.Text = Math.Truncate(total)
                        arrDec(10, iLoop - 1) += Math.Round(total - Math.Truncate(total))
                    Else
                        lblClosing.Text = Math.Round(total, 3, MidpointRounding.AwayFromZero)

                    End If

                    ' A second row with the same arrGrid(0) value makes Columns.Add throw, and the
                    ' row-level Catch then skips the rest of that row.
                    dt0.Columns.Add(arrGrid(0, iLoop - 1), Type.GetType("System.Double"))

                    ' Rows 0 to 9 are filled here; row 10 is filled further down, once the months
                    ' value is known.
                    dt0.Rows(0).Item(arrGrid(0, iLoop - 1)) = lblOpening.Text
                    dt0.Rows(1).Item(arrGrid(0, iLoop - 1)) = lblQF.Text
                    dt0.Rows(2).Item(arrGrid(0, iLoop - 1)) = sqlDB.nz(txtBMA.Text, 0)
                    dt0.Rows(3).Item(arrGrid(0, iLoop - 1)) = lblActual.Text
                    dt0.Rows(4).Item(arrGrid(0, iLoop - 1)) = sqlDB.nz(txtOrders.Text, 0)
                    dt0.Rows(5).Item(arrGrid(0, iLoop - 1)) = sqlDB.nz(txtReceipts.Text, 0)
                    dt0.Rows(6).Item(arrGrid(0, iLoop - 1)) = arrGrid(7, iLoop - 1)
                    dt0.Rows(7).Item(arrGrid(0, iLoop - 1)) = arrGrid(8, iLoop - 1)
                    dt0.Rows(8).Item(arrGrid(0, iLoop - 1)) = arrGrid(9, iLoop - 1)
                    dt0.Rows(9).Item(arrGrid(0, iLoop - 1)) = lblClosing.Text

                    Try

                        ' The months value uses up the closing stock against the demand of the
                        ' following rows, where arrGrid(2, iLoop + cont) plus that row's BMA box
                        ' is one row's demand. It counts the whole rows covered, then adds the
                        ' fraction left over. Example: total 250 against 100, 100, 100 subtracts
                        ' twice, leaving cont 2 and total 50, then adds 50 / 100 for 2.5.
                        ctl = strColumn(11) & iLoop
                        lblMonths = FindControls(ctl)

                        'Running BMA
                        txtBMA = FindControls("txtBMA" & iLoop + 1)

                        Do While (total > (arrGrid(2, iLoop + cont) + sqlDB.nz(txtBMA.Text, 0)) And cont < INTROWS - y - 1)
                            total -= (arrGrid(2, iLoop + cont) + sqlDB.nz(txtBMA.Text, 0))
                            cont += 1
                            txtBMA = FindControls("txtBMA" & iLoop + 1 + cont)
                        Loop

                        ' When the next demand is zero, the months value is fixed at 15 rather
                        ' than dividing.
                        If CDbl(arrGrid(2, iLoop + cont) + sqlDB.nz(txtBMA.Text, 0)) = 0 Then
                            cont = 15
                        Else
                            'added this to prevent negative stocks
                            cont += (total / CDbl(arrGrid(2, iLoop + cont) + sqlDB.nz(txtBMA.Text, 0)))

                        End If

                    Catch drz As DivideByZeroException
                        cont = 15
                    Catch idx As IndexOutOfRangeException
                        ' When the lookup runs past the end of arrGrid, the last demand reached is
                        ' paired with txtBMA15, the fraction is rounded to 2 places, and the
                        ' result is held within -15 to 15.
                        If CDbl(arrGrid(2, iLoop + cont - 1) + sqlDB.nz(txtBMA15.Text, 0)) > 0 Then
                            cont += Math.Round(total / CDbl(arrGrid(2, iLoop + cont - 1) + sqlDB.nz(txtBMA15.Text, 0)), 2, MidpointRounding.AwayFromZero)
                        Else
                            cont = 15
                        End If

                        If cont > 15 Then cont = 15
                        If cont < -15 Then cont = -15

                    Catch tex As Exception
                    Finally
                        ' The Finally block writes cont to the label whichever path ran, rounded
                        ' to 2 places with midpoints away from zero.
                        lblMonths.Text = Math.Round(cont, 2, MidpointRounding.AwayFromZero)

                    End Try

                    ' The label text is converted to compare with dblVariance. With dblVariance 3,
                    ' a value of 3.6 shows red, 2.4 shows green and 3.2 shows black.
                    If lblMonths.Text > dblVariance + 0.5 Then
                        lblMonths.ForeColor = Color.Red
                    ElseIf lblMonths.Text < dblVariance - 0.5 Then
                        lblMonths.ForeColor = Color.Green
                    Else
                        lblMonths.ForeColor = Color.Black
                    End If

                    dt0.Rows(10).Item(arrGrid(0, iLoop - 1)) = lblMonths.Text

                    ctl = strColumn(1) & iLoop + 1
                    ' The following branch sets the next row's opening, which is the link that
                    ' chains the rows together.
                    lblOpening = FindControls(ctl)

                    'test additional rows

                    If lblClosing.Text = 0 And CDbl(arrGrid(1, iLoop)) <> 0 Then
                    ElseIf arrAdditional(0, iLoop) > 0 Then
                        ' If the closing is 0 and arrGrid(1) for the next row is non-zero, the
                        ' next opening is left alone; otherwise a positive arrAdditional value for
                        ' the next row takes priority over the closing just computed.
                        lblOpening.Text = arrAdditional(0, iLoop)
                    Else
                        lblOpening.Text = lblClosing.Text
                        ' The truncation remainder follows the closing into the next row as
                        ' arrDec(1, next row).
                        arrDec(1, iLoop) = arrDec(10, iLoop - 1)
                    End If

                Catch exNull As NullReferenceException
                Catch ex As Exception
                End Try

                ' cont and dblIn are reset after every row, including rows that failed, so the
                ' months loop always starts counting from zero.
                cont = 0
                dblIn = 0
            Next

        Catch ex As Exception
        End Try


        'add total and averages column


        dt0.Columns.Add("Totals", Type.GetType("System.String"))
        dt0.Columns.Add("Averages", Type.GetType("System.String"))

        For iLoop = 0 To dt0.Rows.Count - 1
            ' Each formula covers sheet columns B to P of its own row, and iLoop + 2 allows for
            ' the header on sheet row 1, so Rows(0) gets =ROUND(SUM(B2:P2),2).
            dt0.Rows(iLoop).Item(dt0.Columns.Count - 2) = "=ROUND(SUM(B" & iLoop + 2 & ":P" & iLoop + 2 & "),2)"
            dt0.Rows(iLoop).Item(dt0.Columns.Count - 1) = "=ROUND(AVERAGE(B" & iLoop + 2 & ":P" & iLoop + 2 & "),2)"
        Next

        ' The dataset is rebuilt on every recalculation, so the pivot export holds the figures
        ' from the latest run of reTotal.
        dsExportPivot = New DataSet()
        dsExportPivot.Tables.Add(dt0)

    End Sub

    Protected Sub ddlProduct_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlProduct.SelectedIndexChanged, _
        ddlPeriod.SelectedIndexChanged, btnLoad.Click
        ' The dropdown values are copied into the page fields before LoadGrid runs, and that only
        ' happens when validation passes.
        Page.Validate()
        btnLoad.Enabled = False

        If Page.IsValid Then

            strProdCode = ddlProduct.SelectedValue
            strPeriod = ddlPeriod.SelectedValue
            intBrandID = ddlBrand.SelectedValue
            strVarietal = ddlVarietal.SelectedValue
            strCatagory = ddlCategory.SelectedValue

            LoadGrid()

        End If

        btnLoad.Enabled = True

    End Sub

    'end calc

    Protected Sub btnCalculate_Click(sender As Object, e As EventArgs) Handles btnCalculate.Click, btnCalculate0.Click

        ' Recalculation always starts from grid row 1, so the whole chain of rows is recomputed.
        reTotal(txtBMA1, 1, 1)

    End Sub

    Protected Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click

        ' Index 0 of the product list does not count as a choice, and confirmations are written
        ' only after Save returns True.
        If Page.IsValid And ddlProduct.SelectedIndex > 0 Then

            'Save Product

            If Save() Then

                ' The session group decides which confirmation set is rewritten; a group name
                ' containing both "brand" and "shipping" rewrites both. Each set is deleted and
                ' then inserted again from BMA boxes 4 to 15.
                If Session("UGROUP").ToLower.Contains("brand") Then

                    ' Single quotes are doubled before the product and period are placed in the
                    ' literal.
                    sqlDB.doQueryDS("DELETE FROM stkConfirm WHERE mstProdCode = '" & Replace(strProdCode, "'", "''") & "' AND mstPeriod = '" & Replace(strPeriod, "'", "''") & "'")

                    'insert/update confirm bms
                    sqlDB.doQueryDS(db.sql_insert_confirmBM(strProdCode, strDate, txtBMA4.Text, txtBMA5.Text, txtBMA6.Text, txtBMA7.Text, txtBMA8.Text, txtBMA9.Text, txtBMA10.Text, _
                    txtBMA11.Text, txtBMA12.Text, txtBMA13.Text, txtBMA14.Text, txtBMA15.Text))

                    ' The report is rebuilt so it reflects the confirmations just written.
                    LoadSKUReport()

                End If

                If Session("UGROUP").ToLower.Contains("shipping") Then

                    ' This is the same delete-then-insert pattern, applied to the orders boxes 4
                    ' to 15.
                    sqlDB.doQueryDS("DELETE FROM stkConfirmSM WHERE mstProdCode = '" & Replace(strProdCode, "'", "''") & "' AND mstPeriod = '" & Replace(strPeriod, "'", "''") & "'")

                    'insert/update confirm sm
                    sqlDB.doQueryDS(db.sql_insert_confirmSM(strProdCode, strDate, txtOrders4.Text, txtOrders5.Text, txtOrders6.Text, txtOrders7.Text, txtOrders8.Text, txtOrders9.Text, txtOrders10.Text, _
                    txtOrders11.Text, txtOrders12.Text, txtOrders13.Text, txtOrders14.Text, txtOrders15.Text))

                    LoadSKUReport()

                End If


            End If

        End If

    End Sub

    Protected Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        If Page.IsValid And ddlProduct.SelectedIndex > 0 Then
            Save()
        End If

    End Sub

    Protected Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' The file name is built from the current product code and period.
        ExportExcel(dsExport, "ProductPeriod_" & strProdCode & "_" & strPeriod)
    End Sub

    Protected Sub btnPrintPivot_Click(sender As Object, e As EventArgs) Handles btnPrintPivot.Click
        ExportExcel(dsExportPivot, "ProductPeriodPivot_" & strProdCode & "_" & strPeriod)
    End Sub

    ''' <summary>
    ''' Sends the first table of ds as an Excel download (an HTML table, as BMAReport exports).
    ''' </summary>
    Private Sub ExportExcel(ByVal ds As DataSet, ByVal strFile As String)
        ' Binding a DataSet to the GridView shows its first table, which is the only one each
        ' export dataset receives.
        Dim gv As New GridView()
        gv.DataSource = ds
        gv.DataBind()

        Response.Clear()
        Response.Buffer = True
        Response.ContentType = "application/vnd.ms-excel"
        Response.Charset = ""
        ' The attachment header together with the Excel content type makes the browser download
        ' the rendered HTML table as an .xls file.
        Response.AddHeader("Content-Disposition", "attachment;filename=" & strFile & ".xls")

        Me.EnableViewState = False
        Dim tw As New System.IO.StringWriter()
        Dim hw As New System.Web.UI.HtmlTextWriter(tw)
        gv.RenderControl(hw)
        Response.Write(tw.ToString())
        ' Response.End stops the request after the table is written, so no page markup is added to
        ' the download.
        Response.End()
    End Sub

    ''' <summary>
    ''' Builds an HTML grid into lblReport: one header cell per period from strDate to intEndDate,
    ''' then, for each product, a row of dblBMA values followed by the row from getBMARow.
    ''' </summary>
    Private Sub LoadSKUReport()

        Dim ds As DataSet
        Dim dr, dr0 As DataRow
        Dim iLoop As Integer
        Dim strClass As String = "white"

        Dim intMonth, intEndDate As String
        Dim hTDR As String = "<td style='border-bottom: 1px solid black; background-color: #EEEEEE;' class='headings' width='28.5%'>SKU</td>"

        lblReport.Text = ""


        Dim strProds, strBMA, strHead0 As String

        Try


            ' Characters 5 and 6 of strDate are read as the month, and the end value is computed
            ' numerically. Example: "202401" + 11 = 202412, and "202403" + 99 = 202502.
            intMonth = strDate.Substring(4, 2)

            If CInt(intMonth) = 1 Then
                intEndDate = CType(strDate, Integer) + 11
            Else
                intEndDate = CType(strDate, Integer) + 99
            End If

            ds = sqlDB.doQueryDS("SELECT * FROM mstPeriod WHERE strPeriod Between '" & strDate & "' AND '" & intEndDate & "' ORDER BY strPeriod")

            For Each dr0 In ds.Tables(0).Rows

                ' Each mstPeriod row in that range adds one header cell formatted as "MMM yy".
                hTDR &= "<td style='border-bottom: 1px solid black; background-color: #EEEEEE;' class='headings' width='6%'>" & sqlDB.nz(sqlDB.sqlDate(dr0("strPeriod") & "010101", "MMM yy"), sqlDB.sqlDate()) & "</td>"

            Next

            lblReport.Text = "<table class='red' border=0 style='border-style: solid; border-width: 1px; background-color: #A02121;' cellpadding=2 cellspacing=1 width='100%'><tr>" & hTDR & "</tr>"

            'GET BMA PIVOT- - - - - 
            ds = sqlDB.doQueryDS(db.sql_get_brand_all_bma(intBrandID, strDate, intEndDate))

            For iLoop = 0 To ds.Tables(0).Rows.Count - 1

                Try

                    dr = ds.Tables(0).Rows(iLoop)
                    ' Cells build up for the current product until the next row has a different
                    ' mstProdCode, so the query results must be grouped by product. On the last
                    ' row, Rows(iLoop + 1) throws IndexOutOfRange, which sends control to the
                    ' finalize branch.
                    strProds &= "<td class='" & strClass & "' style='text-align:right'>" & Math.Round(dr("dblBMA"), 3, MidpointRounding.AwayFromZero) & "</td>"

                    If dr("mstProdCode") <> ds.Tables(0).Rows(iLoop + 1)("mstProdCode") Then

                        strProds = strHead0 & "<tr><td class='" & strClass & "' nowrap>" & dr("strLongProdDesc") & " x " & dr("intPack") & "</td>" & strProds & "</tr>"

                        Try
                            ' If no BMA row is found for the product, or building it fails, a
                            ' placeholder row is shown instead.
                            dr0 = sqlDB.getRow(db.sql_get_product_bma(dr("mstProdCode"), intEndDate))
                            strBMA = getBMARow(dr0, strClass)
                        Catch ex As Exception
                            strBMA = "<tr><td class='" & strClass & "' colspan='100%' align='left' ><i>&nbsp; &nbsp;- No BMA records found -</i></td></tr>"
                        End Try

                        lblReport.Text &= strProds & strBMA

                        strProds = ""

                        ' The row class switches between white and lightergrey for each product.
                        If strClass = "lightergrey" Then
                            strClass = "white"
                        Else
                            strClass = "lightergrey"

                        End If
                    End If
                Catch idx As IndexOutOfRangeException

                    '- - - finalize - 

                    strProds = "<tr><td class='" & strClass & "'>" & dr("strLongProdDesc") & " x " & dr("intPack") & "</td>" & strProds & "</tr>"


                    ' The last product is finished here in the same way as inside the loop.
                    Try
                        dr0 = sqlDB.getRow(db.sql_get_product_bma(dr("mstProdCode"), intEndDate))
                        strBMA = getBMARow(dr0, strClass)
                    Catch ex As Exception
                        strBMA = "<tr><td class='" & strClass & "' colspan='100%' align='left' ><i>&nbsp; &nbsp;- No BMA records found -</i></td></tr>"
                    End Try

                    lblReport.Text &= strProds & strBMA

                Catch ex As Exception
                End Try

            Next

            ' The table is closed only on success; if an earlier step throws, the outer Catch
            ' leaves whatever partial markup has already been built.
            lblReport.Text &= "</table>"
        Catch
        End Try

    End Sub


End Class
