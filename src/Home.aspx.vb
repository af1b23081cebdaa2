Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.Configuration

Imports System.Web.Security
Imports System.Data.OleDb
Imports System.Data.SqlClient


Public Class Home
    Inherits System.Web.UI.Page


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            ' Records this page's name in the session on first load only, not on postbacks.
            Session("strPage") = "Home"
        End If
    End Sub

End Class
