''' <summary>
''' Redirects every request for this page straight to index.aspx.
''' </summary>
Public Class _Default
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Response.Redirect("index.aspx")
    End Sub

End Class
