Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports System.Web.HttpContext
Imports System.Web.Configuration

Partial Public Class ProductPeriod
    Inherits System.Web.UI.Page

    Sub reTotal(ByVal obj As TextBox, ByVal x As Integer, ByVal y As Integer)
        Dim lbl1 As Label
        Dim lbl2 As Label
        Dim lbl5 As Label
        Dim lbl4 As Label
        Dim lbl3 As Label
        Dim txt1 As TextBox
        Dim txt0 As TextBox
        Dim txt2 As TextBox
        Dim ctl As String
        Dim iLoop As Integer
        Dim dbl1, cont, total, total0, dbl2 As Double
        Dim dr As DataRow
        Dim dt0 As New DataTable("ExportPivot")
        total0 = 0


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

            For iLoop = y To INTROWS
                Try
                    lbl3 = FindControls(strColumn(2) & iLoop) 'forecast label
                    txt2 = FindControls(strColumn(3) & iLoop) 'LS textbox
                    lbl4 = FindControls(strColumn(4) & iLoop) 'AC label
                    txt1 = FindControls(strColumn(5) & iLoop) 'QF textbox
                    txt0 = FindControls(strColumn(6) & iLoop) 'EX textbox

                    ctl = strColumn(1) & iLoop
                    lbl1 = FindControls(ctl) 'opening label

                    'first test is for additional rows
                    If arrAdditional(0, iLoop - 1) > 0 Then
                        lbl1.Text = arrAdditional(0, iLoop - 1)
                        lbl1.ForeColor = Color.DarkViolet
                    End If

                    'get opening qty
                    total = sqlDB.nz(lbl1.Text, 0)

                    If arrGrid(0, iLoop - 1) < strDate Then
                        total -= arrGrid(4, iLoop - 1)
                        dbl1 = sqlDB.nz(txt0.Text, 0)
                    Else

                        'hack
                        If arrGrid(4, iLoop - 1) > 0 And chkUseQF.Checked = False Then
                            total -= arrGrid(4, iLoop - 1)
                        Else
                            total -= (arrGrid(2, iLoop - 1) + CDbl(sqlDB.nz(txt2.Text, 0)))
                        End If

                        Try
                            If arrGrid(0, iLoop - 1) = strDate Then
                                If chkUseQF.Checked = False Then
                                    lbl4.Font.Underline = True
                                    txt0.Font.Underline = True
                                    lbl3.Font.Underline = False
                                    txt2.Font.Underline = False
                                    txt1.Font.Underline = False
                                Else
                                    lbl4.Font.Underline = False
                                    txt0.Font.Underline = False
                                    lbl3.Font.Underline = True
                                    txt2.Font.Underline = True
                                    txt1.Font.Underline = True
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                        If txt0.Text <> "" And txt0.Text <> "0" And chkUseQF.Checked = False Then dbl1 = txt0.Text Else dbl1 = sqlDB.nz(txt1.Text, 0)

                    End If

                    If chkUseQF.Checked = True And arrGrid(0, iLoop - 1) = strDate Then
                        total += dbl1
                    Else
                        total += (dbl1 - arrGrid(7, iLoop - 1) + arrGrid(8, iLoop - 1) + arrGrid(9, iLoop - 1))

                    End If


                    ctl = strColumn(10) & iLoop
                    lbl2 = FindControls(ctl) 'closing

                    If chkDecimals.Checked = False Then
                        lbl2.Text = Math.Truncate(total)
                        arrDec(10, iLoop - 1) += Math.Round(total - Math.Truncate(total))
                    Else
                        lbl2.Text = Math.Round(total, 3, MidpointRounding.AwayFromZero)

                    End If

                    dt0.Columns.Add(arrGrid(0, iLoop - 1), Type.GetType("System.Double"))

                    dt0.Rows(0).Item(arrGrid(0, iLoop - 1)) = lbl1.Text
                    dt0.Rows(1).Item(arrGrid(0, iLoop - 1)) = lbl3.Text
                    dt0.Rows(2).Item(arrGrid(0, iLoop - 1)) = sqlDB.nz(txt2.Text, 0)
                    dt0.Rows(3).Item(arrGrid(0, iLoop - 1)) = lbl4.Text
                    dt0.Rows(4).Item(arrGrid(0, iLoop - 1)) = sqlDB.nz(txt1.Text, 0)
                    dt0.Rows(5).Item(arrGrid(0, iLoop - 1)) = sqlDB.nz(txt0.Text, 0)
                    dt0.Rows(6).Item(arrGrid(0, iLoop - 1)) = arrGrid(7, iLoop - 1)
                    dt0.Rows(7).Item(arrGrid(0, iLoop - 1)) = arrGrid(8, iLoop - 1)
                    dt0.Rows(8).Item(arrGrid(0, iLoop - 1)) = arrGrid(9, iLoop - 1)
                    dt0.Rows(9).Item(arrGrid(0, iLoop - 1)) = lbl2.Text

                    Try

                        ctl = strColumn(11) & iLoop
                        lbl5 = FindControls(ctl) 'BMA

                        'Running BMA
                        txt2 = FindControls("txtBMA" & iLoop + 1)

                        Do While (total > (arrGrid(2, iLoop + cont) + sqlDB.nz(txt2.Text, 0)) And cont < INTROWS - y - 1)
                            total -= (arrGrid(2, iLoop + cont) + sqlDB.nz(txt2.Text, 0))
                            cont += 1
                            txt2 = FindControls("txtBMA" & iLoop + 1 + cont)
                        Loop

                        If CDbl(arrGrid(2, iLoop + cont) + sqlDB.nz(txt2.Text, 0)) = 0 Then
                            cont = "15"
                        Else
                            'added this to prevent negative stocks
                            cont += (total / CDbl(arrGrid(2, iLoop + cont) + sqlDB.nz(txt2.Text, 0)))

                        End If

                    Catch drz As DivideByZeroException
                        cont = "15"
                    Catch idx As IndexOutOfRangeException
                        If CDbl(arrGrid(2, iLoop + cont - 1) + sqlDB.nz(txtBMA15.Text, 0)) > 0 Then
                            cont += Math.Round(total / CDbl(arrGrid(2, iLoop + cont - 1) + sqlDB.nz(txtBMA15.Text, 0)), 2, MidpointRounding.AwayFromZero)
                        Else
                            cont = "15"
                        End If

                        If cont > 15 Then cont = 15
                        If cont < -15 Then cont = -15

                    Catch tex As Exception
                        tex = tex
                    Finally
                        lbl5.Text = Math.Round(cont, 2, MidpointRounding.AwayFromZero)

                    End Try

                    If lbl5.Text > dblVariance + 0.5 Then
                        lbl5.ForeColor = Color.Red
                    ElseIf lbl5.Text < dblVariance - 0.5 Then
                        lbl5.ForeColor = Color.Green
                    Else
                        lbl5.ForeColor = Color.Black
                    End If

                    dt0.Rows(10).Item(arrGrid(0, iLoop - 1)) = lbl5.Text

                    ctl = strColumn(1) & iLoop + 1
                    lbl1 = FindControls(ctl) 'opening label

                    'test additional rows

                    If lbl2.Text = 0 And CDbl(arrGrid(1, iLoop)) <> 0 Then
                    ElseIf arrAdditional(0, iLoop) > 0 Then
                        lbl1.Text = arrAdditional(0, iLoop)
                    Else
                        lbl1.Text = lbl2.Text
                        arrDec(1, iLoop) = arrDec(10, iLoop - 1)
                    End If

                Catch exNull As NullReferenceException
                Catch ex As Exception
                    ex = ex
                End Try

                cont = 0
                dbl1 = 0
            Next

        Catch ex As Exception
            ex = ex
        End Try


        'add total and averages column


        dt0.Columns.Add("Totals", Type.GetType("System.String"))
        dt0.Columns.Add("Averages", Type.GetType("System.String"))

        For iLoop = 0 To dt0.Rows.Count - 1
            dt0.Rows(iLoop).Item(dt0.Columns.Count - 2) = "=ROUND(SUM(B" & iLoop + 2 & ":P" & iLoop + 2 & "),2)"
            dt0.Rows(iLoop).Item(dt0.Columns.Count - 1) = "=ROUND(AVERAGE(B" & iLoop + 2 & ":P" & iLoop + 2 & "),2)"
        Next

        dsExportPivot = New DataSet()
        dsExportPivot.Tables.Add(dt0)

    End Sub

    Protected Sub ddlProduct_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlProduct.SelectedIndexChanged, _
        ddlPeriod.SelectedIndexChanged, btnLoad.Click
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

        reTotal(txtBMA1, 1, 1)

    End Sub

    Protected Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click

        If Page.IsValid And ddlProduct.SelectedIndex > 0 Then

            'Save Product

            If Save() Then

                If Session("UGROUP").ToLower.Contains("brand") Then

                    sqlDB.doQueryDS("DELETE FROM stkConfirm WHERE mstProdCode = '" & Replace(strProdCode, "'", "''") & "' AND mstPeriod = '" & Replace(strPeriod, "'", "''") & "'")

                    'insert/update confirm bms
                    sqlDB.doQueryDS(db.sql_insert_confirmBM(strProdCode, strDate, txtBMA4.Text, txtBMA5.Text, txtBMA6.Text, txtBMA7.Text, txtBMA8.Text, txtBMA9.Text, txtBMA10.Text, _
                    txtBMA11.Text, txtBMA12.Text, txtBMA13.Text, txtBMA14.Text, txtBMA15.Text))

                    LoadSKUReport()

                End If

                If Session("UGROUP").ToLower.Contains("shipping") Then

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
        ExportExcel(dsExport, "ProductPeriod_" & strProdCode & "_" & strPeriod)
    End Sub

    Protected Sub btnPrintPivot_Click(sender As Object, e As EventArgs) Handles btnPrintPivot.Click
        ExportExcel(dsExportPivot, "ProductPeriodPivot_" & strProdCode & "_" & strPeriod)
    End Sub

    ''' <summary>
    ''' Sends the first table of ds as an Excel download (an HTML table, as BMAReport exports).
    ''' </summary>
    Private Sub ExportExcel(ByVal ds As DataSet, ByVal strFile As String)
        Dim gv As New GridView()
        gv.DataSource = ds
        gv.DataBind()

        Response.Clear()
        Response.Buffer = True
        Response.ContentType = "application/vnd.ms-excel"
        Response.Charset = ""
        Response.AddHeader("Content-Disposition", "attachment;filename=" & strFile & ".xls")

        Me.EnableViewState = False
        Dim tw As New System.IO.StringWriter()
        Dim hw As New System.Web.UI.HtmlTextWriter(tw)
        gv.RenderControl(hw)
        Response.Write(tw.ToString())
        Response.End()
    End Sub

    Private Sub LoadSKUReport()

        Dim ds As DataSet
        Dim dr, dr0 As DataRow
        Dim iLoop As Integer
        Dim strClass As String = "white"

        Dim intMonth, intYear, intEndDate As String
        Dim hTDR As String = "<td style='border-bottom: 1px solid black; background-color: #EEEEEE;' class='headings' width='28.5%'>SKU</td>"

        lblReport.Text = ""


        Dim strProds, strBMA, strHead0 As String

        Try


            intYear = strDate.Substring(0, 4)
            intMonth = strDate.Substring(4, 2)

            If CInt(intMonth) = 1 Then
                intEndDate = CType(strDate, Integer) + 11
            Else
                intEndDate = CType(strDate, Integer) + 99
            End If

            ds = sqlDB.doQueryDS("SELECT * FROM mstPeriod WHERE strPeriod Between '" & strDate & "' AND '" & intEndDate & "' ORDER BY strPeriod")

            For Each dr0 In ds.Tables(0).Rows

                hTDR &= "<td style='border-bottom: 1px solid black; background-color: #EEEEEE;' class='headings' width='6%'>" & sqlDB.nz(sqlDB.sqlDate(dr0("strPeriod") & "010101", "MMM yy"), sqlDB.sqlDate()) & "</td>"

            Next

            lblReport.Text = "<table class='red' border=0 style='border-style: solid; border-width: 1px; background-color: #A02121;' cellpadding=2 cellspacing=1 width='100%'><tr>" & hTDR & "</tr>"

            'GET BMA PIVOT- - - - - 
            ds = sqlDB.doQueryDS(db.sql_get_brand_all_bma(intBrandID, strDate, intEndDate))

            For iLoop = 0 To ds.Tables(0).Rows.Count - 1

                Try

                    dr = ds.Tables(0).Rows(iLoop)
                    strProds &= "<td class='" & strClass & "' style='text-align:right'>" & Math.Round(dr("dblBMA"), 3, MidpointRounding.AwayFromZero) & "</td>"

                    If dr("mstProdCode") <> ds.Tables(0).Rows(iLoop + 1)("mstProdCode") Then

                        strProds = strHead0 & "<tr><td class='" & strClass & "' nowrap>" & dr("strLongProdDesc") & " x " & dr("intPack") & "</td>" & strProds & "</tr>"

                        Try
                            dr0 = sqlDB.getRow(db.sql_get_product_bma(dr("mstProdCode"), intEndDate))
                            strBMA = getBMARow(dr0, strClass)
                        Catch ex As Exception
                            strBMA = "<tr><td class='" & strClass & "' colspan='100%' align='left' ><i>&nbsp; &nbsp;- No BMA records found -</i></td></tr>"
                        End Try

                        lblReport.Text &= strProds & strBMA

                        strProds = ""

                        If strClass = "lightergrey" Then
                            strClass = "white"
                        Else
                            strClass = "lightergrey"

                        End If
                    End If
                Catch idx As IndexOutOfRangeException

                    '- - - finalize - 

                    strProds = "<tr><td class='" & strClass & "'>" & dr("strLongProdDesc") & " x " & dr("intPack") & "</td>" & strProds & "</tr>"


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

            lblReport.Text &= "</table>"
        Catch
        End Try

    End Sub


End Class
