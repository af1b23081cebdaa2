Imports System.Web.Configuration
Imports System.Web.UI.WebControls

Public Class UserList
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            ' The saved page index is restored only on returning from UserDetails, whose first
            ' load stores that name in the session.
            If Session("strPage") = "UserDetails" Then
                gvUser.PageIndex = Session("intListIndex")
            End If

            Try
                ' A missing, zero or non-numeric setting ends in an exception that is swallowed,
                ' so the grid keeps its own page size.
                gvUser.PageSize = WebConfigurationManager.AppSettings("PAGESIZE")
            Catch ex As Exception

            End Try

        End If
    End Sub

    Protected Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' A blank search leaves any earlier filter in place. The input goes through CleanString
        ' before it is placed between the LIKE wildcards.
        If Trim(strUser.Text) <> "" Then
            sdsUser.FilterExpression = "strUserName LIKE '%" & _
                sqlDB.CleanString(strUser.Text) & "%'"
        End If
    End Sub

    Protected Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Response.Redirect("UserDetails.aspx")
    End Sub

    Protected Sub gvUser_PreRender(sender As Object, e As EventArgs) Handles gvUser.PreRender
        ' The fifth cell is reformatted only on the first load; postback renders show the text the
        ' grid binds.
        If Not Page.IsPostBack Then

            For Each gvr As GridViewRow In gvUser.Rows 'Each labels
                Try
                    gvr.Cells(4).Text = sqlDB.sqlDate(gvr.Cells(4).Text, "d MMM yyyy HH:mm")
                Catch ex As Exception
                    ' not a stamp: the cell keeps the stored text
                End Try
            Next
        End If
    End Sub
End Class
