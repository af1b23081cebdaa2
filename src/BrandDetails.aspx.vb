' Lets a user edit an existing brand or create a new one. On first load, the BID query value goes
' into the view-state BrandID, and a nonzero ID fills the form from that brand's row. Save checks
' the fields, rejects a name that another brand already has, then updates or inserts the brand and
' returns to BrandList.aspx. Close returns to the list without saving.
Imports Microsoft.VisualBasic
Imports Stock_Control.sqlDB
Imports System.Web
Imports System.Web.Configuration

Imports System.Web.Security
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient


Public Class BrandDetails
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' The brand this page opened (0 for a new one): the page's own, kept in its view state across
    ''' postbacks, so Save uses the ID that this page's first load set.
    ''' </summary>
    Private Property BrandID As Integer
        Get
            Return ViewState("BrandID")
        End Get
        Set(ByVal value As Integer)
            ViewState("BrandID") = value
        End Set
    End Property
    Private Shared intMonths As Integer
    Dim db As New sqlDB
    Private Shared strBrand As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Session("strPage") = "BrandDetails"
            ' A missing BID converts to 0, and the page then treats the brand as new.
            BrandID = Request.QueryString("BID")

            If BrandID <> 0 Then
                Dim r As DataRow
                Try
                    r = getRow(db.sql_get_Brand(BrandID))
                    txtBrand.Text = r.Item("strBrand")
                    txtMonths.Text = r.Item("intLeadMonths")
                    txtVariance.Text = r.Item("dblVariance")
                    chkActive.Checked = r.Item("blnActive")
                    ' Each manager dropdown is set only when its stored ID, passed through nz with
                    ' fallback 0, is above 0. Otherwise the dropdown keeps its default choice.
                    If nz(r.Item("refBrandManagerID"), 0) > 0 Then
                        ddlBrandManager.SelectedValue = r.Item("refBrandManagerID")
                    End If
                    If nz(r.Item("refBrandManager2ID"), 0) > 0 Then
                        ddlBrandManager2.SelectedValue = r.Item("refBrandManager2ID")
                    End If
                Catch ex As Exception
                    ' Any exception while reading the row or filling the controls lands here.
                    ' Fields already filled before the failure keep their values.
                    lblMessage.Text = "Brand Not Found!"
                End Try
            End If
        End If
    End Sub

    Protected Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim strComment As String = ""
        ' Each failing check overwrites strComment, so only the last failure shows. For example, a
        ' blank name with months "13" shows only the months message.
        If txtBrand.Text.Trim = "" Then
            strComment = "Brand name required."
        End If

        Try
            ' A non-numeric entry makes CInt throw, and the Catch gives the same message. "12"
            ' passes, while "13" and "-1" fail.
            If CInt(txtMonths.Text) < 0 Or CInt(txtMonths.Text) > 12 Then
                strComment = "Lead Months must be between 0 and 12"
            End If
        Catch ex As Exception
            strComment = "Lead Months must be between 0 and 12"
        End Try

        Try
            ' Zero passes this check; only values below 0 or non-numeric text are rejected.
            If CDbl(txtVariance.Text) < 0 Then
                strComment = "Variance must be a positive number"
            End If
        Catch ex As Exception
            strComment = "Variance must be a positive number"
        End Try

        If strComment.Length > 0 Then
            lblMessage.Text = strComment
            Exit Sub
        End If
        lblMessage.Text = ""

        '' CHECK FOR DUPLICATES
        If countRows(db.sql_get_Brand(txtBrand.Text, BrandID)) > 0 Then
            ' The name is HTML-encoded because the label renders its text as markup.
            lblMessage.Text = "Brand """ & HttpUtility.HtmlEncode(txtBrand.Text) & """ already exists!"
            Exit Sub
        End If

        If BrandID <> 0 Then
            doQueryDS(db.sql_update_Brand(BrandID, txtBrand.Text, txtMonths.Text, txtVariance.Text, ddlBrandManager.SelectedValue, ddlBrandManager2.SelectedValue, chkActive.Checked))
        Else
            ' New brands are always inserted with 1 as the last argument, whatever the checkbox
            ' shows.
            doQueryDS(db.sql_insert_Brand(txtBrand.Text, txtMonths.Text, txtVariance.Text, ddlBrandManager.SelectedValue, ddlBrandManager2.SelectedValue, 1))
        End If
        Response.Redirect("BrandList.aspx")
    End Sub

    Protected Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Response.Redirect("BrandList.aspx")
    End Sub


End Class
