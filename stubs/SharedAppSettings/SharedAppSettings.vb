' Stands in for IIS's application-wide appSettings. On IIS, WebConfigurationManager.AppSettings is one
' collection for the whole application, and the program keeps the signed-in user there (index.aspx sets
' UNAME, UID and UGROUP; every other page reads them). Mono keeps one collection per request path, so
' this module carries the values that a request changed to the collections of the other paths.
Imports System.Collections.Specialized
Imports System.Web
Imports System.Web.Configuration

Public Class SharedAppSettingsModule
    Implements IHttpModule

    Private Shared ReadOnly values As New NameValueCollection()

    Public Sub Init(app As HttpApplication) Implements IHttpModule.Init
        AddHandler app.BeginRequest,
            Sub(sender, e)
                SyncLock values
                    Dim settings As NameValueCollection = WebConfigurationManager.AppSettings
                    For Each key As String In values.AllKeys
                        settings(key) = values(key)
                    Next
                    app.Context.Items("SharedAppSettings") = New NameValueCollection(settings)
                End SyncLock
            End Sub
        AddHandler app.EndRequest,
            Sub(sender, e)
                Dim before As NameValueCollection = TryCast(app.Context.Items("SharedAppSettings"), NameValueCollection)
                If before Is Nothing Then Return
                SyncLock values
                    Dim settings As NameValueCollection = WebConfigurationManager.AppSettings
                    For Each key As String In settings.AllKeys
                        If settings(key) <> before(key) Then values(key) = settings(key)
                    Next
                End SyncLock
            End Sub
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub
End Class
