Imports System.Web.Configuration
Imports System.Web.UI.WebControls
Public Class BrandList
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' The grid page index is restored from the session only when the previous page marker is
    ''' "BrandDetails". PageSize comes from the PAGESIZE app setting.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            If Session("strPage") = "BrandDetails" Then
                gvBrand.PageIndex = CInt(Session("intListIndex"))
            End If
            gvBrand.PageSize = WebConfigurationManager.AppSettings("PAGESIZE")
        End If
    End Sub

    Private Sub gvBrand_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles gvBrand.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Expects the delete LinkButton to be the first control in the last cell and the brand
            ' HyperLink to be first in cell 0. The brand text is JavaScript-encoded so quotes
            ' cannot break the confirm script.
            Dim DeleteButton As LinkButton = CType(e.Row.Cells(e.Row.Cells.Count - 1).Controls(0), LinkButton)
            DeleteButton.OnClientClick = _
                String.Format("return confirm('Are you certain you want to delete brand {0} ?');", _
                System.Web.HttpUtility.JavaScriptStringEncode(CType(e.Row.Cells(0).Controls(0), HyperLink).Text))
        End If
    End Sub

    Protected Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strFilter As String
        Dim connector As String

        ' A status value of -1 means any status. The connector starts empty, so the first clause
        ' gets no leading AND.
        If ddlStatus.SelectedValue > -1 Then
            strFilter &= "blnActive = " & ddlStatus.SelectedValue
            connector = " AND "
        End If

        If Trim(txtBrand.Text) <> "" Then
            strFilter &= connector & "strBrand LIKE '%" & sqlDB.CleanString(txtBrand.Text) & "%'"
            connector = " AND "
        End If

        sdsBrand.FilterExpression = strFilter
    End Sub

    Protected Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Response.Redirect("BrandDetails.aspx")
    End Sub

    Protected Sub ddlStatus_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlStatus.SelectedIndexChanged
        ' Changing the status reapplies the whole search, including the brand text.
        btnSearch_Click(sender, e)
    End Sub
End Class
