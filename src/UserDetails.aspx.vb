Imports System.Web.Configuration

Public Class UserDetails
    Inherits System.Web.UI.Page

    Dim db As New sqlDB

    Private Shared UserName As String = ""
    ''' <summary>The user this page opened (0 for a new one): the page's own, kept in its view state across postbacks.</summary>
    Private Property UserID As Integer
        Get
            Return ViewState("UserID")
        End Get
        Set(ByVal value As Integer)
            ViewState("UserID") = value
        End Set
    End Property
    Dim refUserType As Integer = Nothing

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Session("strPage") = "UserDetails"

            Try ' to work out if UserID is numeric
                ' The query-string text is converted to Integer here. Non-numeric text throws and
                ' is caught, leaving 0. A missing UID converts to 0 without throwing.
                UserID = Request.QueryString("UID")
            Catch ex As Exception
                UserID = 0
            End Try

            ' Comparing with Nothing means comparing with 0, so any non-zero ID loads that user's
            ' row. A failed lookup leaves the fields blank and shows the message instead.
            If UserID <> Nothing Then ' existing user
                Try
                    Dim dr As DataRow = sqlDB.getRow(db.sql_get_Users(UserID))
                    txtUser.Text = dr("strUserName")
                    ddlUserType.SelectedValue = dr("refUserGroupID")
                    txtDomainLogin.Text = dr("strDomainLogin")
                Catch ex As Exception
                    lblMessage.Text = "User Not Found!"
                End Try
            Else
            End If
        End If
    End Sub

    Protected Sub ddlUserType_DataBound(sender As Object, e As EventArgs) Handles ddlUserType.DataBound
        If refUserType > 0 Then
            ddlUserType.Items.FindByValue(refUserType).Selected = True
        End If
    End Sub

    Protected Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim Err As String = ""
        ' Both checks always run, so when both fields are blank the domain-login message is the
        ' one shown.
        If txtUser.Text.Trim = "" Then Err = "User name required!"
        If txtDomainLogin.Text.Trim = "" Then Err = "Domain Login required!"


        If Err.Length > 0 Then
            lblMessage.Text = Err
            Exit Sub
        Else
            lblMessage.Text = ""

            ' The count query gets the current UserID as well as the login. Any matching row
            ' blocks both the update and the insert.
            If sqlDB.countRows(db.sql_get_Users(txtDomainLogin.Text, UserID)) > 0 Then
                lblMessage.Text = "Domain Login, """ & Server.HtmlEncode(txtDomainLogin.Text) & """, already exists!"
            Else
                If UserID <> Nothing Then ' existing 
                    sqlDB.doQueryDS(db.sql_update_Users(UserID, txtUser.Text, _
 txtDomainLogin.Text, ddlUserType.SelectedValue))
                Else
                    Try
                        sqlDB.doQueryDS(db.sql_insert_Users(txtUser.Text, _
                    txtDomainLogin.Text, ddlUserType.SelectedValue))

                    Catch ex As Exception
                        ' Only the exception text up to and including its first period is shown.
                        ' If the message has no period, IndexOf returns -1, so Substring(0, 0)
                        ' shows an empty label.
                        Err = ex.Message.Substring(0, ex.Message.IndexOf(".") + 1)
                        lblMessage.Text = Err

                        Exit Sub
                    End Try
                End If

                ' This line is reached only after an update, or after an insert that did not
                ' throw, so a failed insert stays on the page with its message.
                Response.Redirect("UserList.aspx")
            End If
        End If
    End Sub

    Protected Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Response.Redirect("UserList.aspx")
    End Sub
End Class
