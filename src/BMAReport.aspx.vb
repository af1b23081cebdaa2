Imports System.Web.Configuration
Imports System.Web.UI.WebControls
''' <summary>
''' Builds a monthly variance grid for the period chosen in ddlPeriod, filtered by ddlBM and
''' ddlBrand, and exports that grid as an Excel download.
''' </summary>
Public Class BMAReport
    Inherits System.Web.UI.Page
    Dim db As New sqlDB
    Private strDate As String
    ''' <summary>
    ''' Holds the selected period as text in yyyyMM form, so the month is at characters 4 and 5. It
    ''' is refreshed on every request, including postbacks.
    ''' </summary>
    Private strPeriod As String


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Session("strPage") = "Variance Report"
        strDate = DateTime.Now.ToString("yyyyMM")
        strPeriod = ddlPeriod.SelectedValue
    End Sub

    Protected Sub btnView_Click(sender As Object, e As EventArgs) Handles btnView.Click
        Dim currProdRow, monthRow As DataRow
        Dim isFiltered As Boolean
        Dim idx1, idx2 As Integer
        Dim monthDS As DataSet

        Dim monthEndDate, sqlTemp As String

        Dim dt As DataTable
        Dim targetVariance, reportMonthQty As Double


        btnExport.Enabled = True
        sdsReport.FilterExpression = ""

        If ddlBM.SelectedIndex > 0 Then sdsReport.FilterExpression &= "strUserName = '" & ddlBM.SelectedValue.Replace("'", "''") & "' AND "
        If ddlBrand.SelectedIndex > 0 Then sdsReport.FilterExpression &= "BrandID = " & Val(ddlBrand.SelectedValue) & " AND "

        Dim month As String = ddlPeriod.SelectedValue.Substring(4, 2)
        'January: the twelve months end in December of the same year
        If CInt(month) = 1 Then
            ' The period is read as the number yyyyMM. For 202401, adding 11 gives 202412, which
            ' is the same year. For 202403, adding 99 gives 202502, which is eleven months later
            ' in the next year.
            monthEndDate = CInt(strPeriod) + 11
        Else
            monthEndDate = CInt(strPeriod) + 99
        End If

        sqlTemp = sdsReport.SelectCommand
        idx1 = sqlTemp.IndexOf("WHERE")
        ' The SelectCommand must contain "WHERE". The first substring keeps "WHERE " and the
        ' second resumes at the space after it, so the result is "WHERE <filters> AND <original
        ' condition>".
        sqlTemp = sqlTemp.Substring(0, idx1 + 6) & sdsReport.FilterExpression & sqlTemp.Substring(idx1 + 5)
        dt = sqlDB.doQueryDS(sqlTemp).Tables(0)

        'get list of months
        idx1 = 0
        monthDS = sqlDB.doQueryDS(db.sql_get_Period("", strPeriod, monthEndDate))
        ' Renames the query's dblMC1, dblMC2 and later columns in the order the period rows
        ' arrive. The Try skips any rename that fails, for example when there are more periods
        ' than columns.
        For Each monthRow In monthDS.Tables(0).Rows
            Try
                idx1 += 1
                dt.Columns("dblMC" & idx1).ColumnName = sqlDB.nz(sqlDB.sqlDate(monthRow("strPeriod") & "010101", "MMM yyyy"), sqlDB.sqlDate())
            Catch ex As Exception

            End Try
        Next

        ' Counts only the rows that are kept, so the "#" column stays consecutive after rows are
        ' removed.
        idx2 = 0
        For idx1 = 0 To dt.Rows.Count - 1
            idx2 += 1
            currProdRow = dt.Rows(idx1)
            ' A missing target falls back to 2.5. Any month above target+0.5 or below target-0.5
            ' flags the row, so with 2.5 a value of 3.01 flags it and 3.0 does not.
            targetVariance = sqlDB.nz(currProdRow("Target Variance"), 2.5)
            dt.Rows(idx1)("#") = idx2

            isFiltered = False
            monthDS = sqlDB.doQueryDS(db.sql_get_PP(currProdRow("Code"), strPeriod, monthEndDate))
            For Each monthRow In monthDS.Tables(0).Rows
                reportMonthQty = Math.Round(sqlDB.nz(monthRow("dblMonths"), 0.0), 2, MidpointRounding.AwayFromZero)
                dt.Rows(idx1)(sqlDB.sqlDate(monthRow("mstPeriod") & "010101", "MMM yyyy")) = reportMonthQty
                If reportMonthQty > targetVariance + 0.5 Or reportMonthQty < targetVariance - 0.5 Then
                    isFiltered = True
                End If
            Next

            'remove if not filtered
            If Not isFiltered And Not chkAll.Checked Then
                ' Delete only marks the row, so dt.Rows.Count and the loop indices stay valid
                ' while the loop continues.
                dt.Rows(idx1).Delete()
                idx2 -= 1
            End If
        Next


        gvReport.DataSource = dt
        gvReport.DataBind()
        gvReport.Visible = True
    End Sub

    ''' <summary>
    ''' Runs only on the first load. Inserting "- Any -" at index 0 is why btnView_Click treats
    ''' SelectedIndex &gt; 0 as a real choice. If the current month is not in ddlPeriod, FindByValue
    ''' returns Nothing, and the Catch clears the selection.
    ''' </summary>
    Private Sub ddlPeriod_PreRender(sender As Object, e As EventArgs) Handles ddlPeriod.PreRender, ddlBrand.PreRender, ddlBM.PreRender
        Dim con As DropDownList = CType(sender, DropDownList)
        If Page.IsPostBack Then
        Else
            Try
                Select Case con.ID
                    Case "ddlBM"
                        ddlBM.Items.Insert(0, "- Any -")
                    Case "ddlBrand"
                        ddlBrand.Items.Insert(0, "- Any -")
                    Case "ddlPeriod"
                        If ddlPeriod.SelectedIndex = -1 Then
                            ddlPeriod.Items.FindByValue(Date.Today.ToString("yyyyMM")).Selected = True
                        End If
                End Select
            Catch ex As Exception
                con.ClearSelection()
            End Try
        End If
    End Sub

    Private Sub gvReport_PreRender(sender As Object, e As EventArgs) Handles gvReport.PreRender
        Dim row As GridViewRow
        For Each row In gvReport.Rows
            row.Cells(0).HorizontalAlign = HorizontalAlign.Right
            ' Assumes every grid row has at least 19 cells.
            For idx1 As Integer = 5 To 18
                row.Cells(idx1).HorizontalAlign = HorizontalAlign.Right
            Next
        Next
    End Sub

    Protected Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim brand As String
        Dim bm As String
        If ddlBrand.SelectedIndex > 0 Then brand = "_" & ddlBrand.SelectedItem.Text.Replace(" ", "")
        If ddlBM.SelectedIndex > 0 Then bm = "_" & ddlBM.SelectedItem.Text.Replace(" ", "")

        Response.Clear()
        Response.Buffer = True
        Response.ContentType = "application/vnd.ms-excel"
        Response.Charset = ""
        ' The file name includes the brand and period. It is built from strPeriod, which was
        ' refreshed in Page_Load.
        Response.AddHeader("Content-Disposition", "attachment;filename=VarianceReport" & brand & "_" & strPeriod & ".xls")


        Me.EnableViewState = False
        Dim tw As New System.IO.StringWriter()
        Dim hw As New System.Web.UI.HtmlTextWriter(tw)
        Dim frm As New System.Web.UI.HtmlControls.HtmlForm()
        ' Moves gvReport into a new HtmlForm so it can be rendered on its own to a string. That
        ' string is written as the response body, and Response.End stops the normal page output.
        Me.Controls.Add(frm)
        frm.Controls.Add(gvReport)
        frm.RenderControl(hw)
        Response.Write(tw.ToString())
        Response.End()
    End Sub

End Class
