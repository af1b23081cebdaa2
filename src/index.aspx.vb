Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Configuration
Imports System.Web.security


''' <summary>
''' Page_Load runs on every request, postbacks included, so each login click starts from a
''' signed-out state with UDOMAIN already cleared before btnLogin_click runs.
''' </summary>
Public Class index
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Read from the blnDebug app setting each time a page instance is created; it decides whether
    ''' failure details are added to the message.
    ''' </summary>
    Public blnDebug As Boolean = WebConfigurationManager.AppSettings("blnDebug")

    Public Shared blnRunOnce As Boolean = False

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '-----> Logging out
        FormsAuthentication.SignOut()
        Session("UDOMAIN") = ""

        '-----> ready
        txtUser.Focus()
    End Sub

    Protected Sub btnLogin_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        '-----> Does an active Directory check
        Dim cSQL As New sqlDB
        ' LOGON_USER holds the Windows account that IIS authenticated, upper-cased so the user
        ' lookup does not depend on letter case.
        Dim strUserName As String = Page.Request.ServerVariables("LOGON_USER").ToUpper
        Dim dsRetVal As DataSet
        lblMessage.text = strUserName & "<br>"
        Try
            '-----> Query the database for the user
            dsRetVal = sqlDB.doQueryDS(cSQL.sql_get_Users(strUserName, "StockControl"))

            '-----> Evaluate
            If dsRetVal.Tables(0).Rows.Count > 0 Then
                '-----> Give access
                Session("UNAME") = dsRetVal.Tables(0).Rows(0)("strUserName")
                ' Only the first returned row is used; any further matching rows are ignored.
                Session("UDOMAIN") = dsRetVal.Tables(0).Rows(0)("strDomainLogin")
                Session("UID") = dsRetVal.Tables(0).Rows(0)("UserID")
                Session("UGROUP") = dsRetVal.Tables(0).Rows(0)("strGroupSC")
                Session("UGROUPID") = dsRetVal.Tables(0).Rows(0)("refUserGroupID")

                Threading.Thread.Sleep(13)
                ' The timestamp is the local time as a 14-character yyyyMMddHHmmss string.
                sqlDB.doQueryDS("INSERT INTO mstUsageLog(mstUserID, dtStamp, strSystem) VALUES (" & dsRetVal.Tables(0).Rows(0)("UserID") & ", '" & Date.Now.ToString("yyyyMMddHHmmss") & "', 'StockControl')")

                ' Passing False lets the request finish normally instead of aborting the thread,
                ' so the Catch block is not reached through the redirect.
                Response.Redirect("ProductPeriod.aspx", False)
            Else
                '-----> Logging out
                lblMessage.text += "<i>Insufficient Access.</i><BR>Login is controlled through the Active Directory, <BR>Please contact _ if your require access."
                FormsAuthentication.SignOut()
                Session("UDOMAIN") = ""
            End If
        Catch ex As Exception
            ' Any failure, such as the query throwing, ends in the same signed-out state as a
            ' refused login.
            lblMessage.text += "<i>A error has occured, please contact the system administrator.</i><BR>"
            If blnDebug Then lblMessage.text += ex.Message & ex.StackTrace & "<BR><BR>" & sqlDB.conn.ConnectionString
            FormsAuthentication.SignOut()
            Session("UDOMAIN") = ""
        End Try
    End Sub

End Class
