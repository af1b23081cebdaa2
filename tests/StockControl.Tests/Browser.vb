Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The running site as a browser uses it: basic credentials for the sign-in stand-in, its cookies, GET, and
''' post-back of the current page's form with __VIEWSTATE and __EVENTVALIDATION. Starts the program
''' with stubs/start when nothing answers.
''' </summary>
Public Class Browser
    ''' <summary>
    ''' Base address for the first page a browser opens: Open resolves a relative page against Url
    ''' once a page has been loaded, and against this constant before that.
    ''' </summary>
    Public Const Address As String = "http://127.0.0.1:8080/"
    ''' <summary>
    ''' Shared across every Browser in the test process, so the probe and start in EnsureRunning run
    ''' only until one call succeeds; if the start script fails this stays False and the next call
    ''' tries again.
    ''' </summary>
    Private Shared started As Boolean
    ''' <summary>
    ''' Stays Nothing when the constructor gets no account, and then Request sends no Authorization
    ''' header at all, which is how the refusal tests get a 401.
    ''' </summary>
    Private ReadOnly authorization As String
    ''' <summary>
    ''' Each Browser has its own container, used by every request it makes, so a login session
    ''' carries over to its later pages but never reaches another Browser instance.
    ''' </summary>
    Private ReadOnly cookies As New CookieContainer()
    ''' <summary>
    ''' Url, Html, Status and Disposition describe the last response Request read; after redirects
    ''' they hold the final hop, and Url is the base that Open and the form action resolve against.
    ''' </summary>
    Public Url As String
    Public Html As String
    Public Status As Integer
    Public Disposition As String

    Public Sub New(Optional account As String = "CORP\ADMIN", Optional password As String = "admin")
        ' The header is "Basic " followed by the Base64 of the UTF-8 bytes of account, a colon and
        ' password, and it is sent unasked on every request.
        If account IsNot Nothing Then authorization = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(account & ":" & password))
        ' Probing here means any test that builds a Browser has the site running before its first
        ' request.
        EnsureRunning()
    End Sub

    ''' <summary>A browser that has logged in through index.aspx.</summary>
    Public Shared Function LoggedIn(Optional account As String = "CORP\ADMIN", Optional password As String = "admin") As Browser
        Dim b As New Browser(account, password)
        ' The login button post is answered with redirects that Request follows, so the returned
        ' browser's Url is the page the login sent it to, such as the stock grid or back to
        ' index.aspx.
        b.Open("index.aspx").Post("btnLogin")
        Return b
    End Function

    Public Shared Function Root() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binary folder until one holds stubs/start; the trailing separator
        ' is trimmed first, because otherwise GetDirectoryName would only strip it and return the
        ' same folder, and the loop would never move.
        Do Until File.Exists(Path.Combine(dir, "stubs", "start"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return dir
    End Function

    Public Shared Sub EnsureRunning()
        If started Then Return
        Try
            ' Any HTTP answer counts as running: an error status such as a 401 still arrives as a
            ' WebException with a Response, which the first Catch swallows.
            WebRequest.Create(Address).GetResponse().Close()
        Catch ex As WebException When ex.Response IsNot Nothing
            ' it answers: 401 without credentials
        Catch ex As WebException
            ' Only a WebException without a response, such as a refused connection, reaches here;
            ' bash runs the script directly from the repository root, with its path quoted so
            ' spaces survive.
            Dim start As Process = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(Root(), "stubs", "start") & """") With {.UseShellExecute = False})
            ' Waits for the script to end, and a nonzero exit code is turned into an exception, so
            ' started is never set after a failed start.
            start.WaitForExit()
            If start.ExitCode <> 0 Then Throw New InvalidOperationException("stubs/start failed")
        End Try
        started = True
    End Sub

    Public Function Open(page As String) As Browser
        ' An empty page resolves to the current Url itself, or to Address on a fresh browser; the
        ' body is Nothing, so a plain GET is sent.
        Request("GET", New Uri(New Uri(If(Url, Address)), page).ToString(), Nothing)
        Return Me
    End Function

    ''' <summary>
    ''' Posts the page's form back as its button (or, with a name, the control that posts back):
    ''' the form's own fields, then the given name/value pairs (short control IDs; Nothing removes a
    ''' field, as an unticked box).
    ''' </summary>
    Public Function Post(button As String, ParamArray changes As String()) As Browser
        ' A Post is an Upload without a file, so its body is URL-encoded instead of multipart.
        Return Upload(button, Nothing, Nothing, changes)
    End Function

    ''' <summary>Post, with a file (its text) in the file input fileInput.</summary>
    Public Function Upload(button As String, fileInput As String, content As String, ParamArray changes As String()) As Browser
        ' A list rather than a dictionary keeps the page's field order and allows repeated names,
        ' as a browser's form data does.
        Dim fields As New List(Of KeyValuePair(Of String, String))
        ' Collects every input tag in the whole page, including the hidden view state and event
        ' validation fields, as if the page held a single form.
        For Each m As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim type As String = Attribute(m.Value, "type")
            Dim name As String = Attribute(m.Value, "name")
            ' Submit and image buttons are left out here because only the clicked one is posted;
            ' disabled is a substring test on the whole tag text.
            If name Is Nothing OrElse type = "submit" OrElse type = "image" OrElse m.Value.Contains("disabled") Then Continue For
            ' Unticked boxes and radios are not posted at all, the same way a browser treats them;
            ' checked is also tested as a substring of the tag.
            If (type = "checkbox" OrElse type = "radio") AndAlso Not m.Value.Contains("checked") Then Continue For
            ' A ticked checkbox with no value attribute posts "on"; any other input without a
            ' value posts an empty string.
            fields.Add(New KeyValuePair(Of String, String)(name, If(Attribute(m.Value, "value"), If(type = "checkbox", "on", ""))))
        Next
        ' Singleline lets the lazy pattern span line breaks, and it stops at the first closing
        ' select tag.
        For Each m As Match In Regex.Matches(Html, "<select\b[^>]*>.*?</select>", RegexOptions.Singleline)
            Dim selected As Match = Regex.Match(m.Value, "<option[^>]*selected[^>]*>")
            ' With no selected option the first option is posted, as a browser would; a select
            ' with no options at all posts an empty value.
            If Not selected.Success Then selected = Regex.Match(m.Value, "<option[^>]*>")
            fields.Add(New KeyValuePair(Of String, String)(Attribute(m.Value, "name"), If(selected.Success, Attribute(selected.Value, "value"), "")))
        Next
        ' changes are read in name/value pairs, so an odd count runs past the end of the array;
        ' removing every field of that name first makes a change replace the page's value, and a
        ' Nothing value leaves the field removed.
        For i As Integer = 0 To changes.Length - 1 Step 2
            Dim name As String = FieldName(changes(i))
            fields.RemoveAll(Function(f) f.Key = name)
            If changes(i + 1) IsNot Nothing Then fields.Add(New KeyValuePair(Of String, String)(name, changes(i + 1)))
        Next
        Dim buttonName As String = FieldName(button)
        ' A submit input with that name (its type attribute written before its name) is posted as
        ' the clicked button; anything else is treated as a control that posts back through
        ' __EVENTTARGET.
        If Regex.IsMatch(Html, "<input[^>]*type=""submit""[^>]*name=""" & Regex.Escape(buttonName) & """") Then
            fields.Add(New KeyValuePair(Of String, String)(buttonName, ""))
        Else
            ' The hidden __EVENTTARGET field read from the page is dropped first, so only one
            ' value for it is sent.
            fields.RemoveAll(Function(f) f.Key = "__EVENTTARGET")
            fields.Add(New KeyValuePair(Of String, String)("__EVENTTARGET", buttonName))
        End If
        ' The target is the action of the first form tag, resolved against the current Url, so a
        ' relative action posts back to the current folder.
        Dim target As String = New Uri(New Uri(Url), WebUtility.HtmlDecode(Attribute(Regex.Match(Html, "<form\b[^>]*>").Value, "action"))).ToString()
        If fileInput Is Nothing Then
            ' Every key and value is URL-encoded and the pairs are joined with ampersands, in list
            ' order.
            Request("POST", target, String.Join("&", fields.Select(Function(f) WebUtility.UrlEncode(f.Key) & "=" & WebUtility.UrlEncode(f.Value))))
            Return Me
        End If
        Dim body As New StringBuilder()
        For Each f As KeyValuePair(Of String, String) In fields
            ' Each field becomes a part under the fixed boundary; values are written as they are,
            ' so none may contain the boundary line.
            body.Append("--" & Boundary & vbCrLf & "Content-Disposition: form-data; name=""" & f.Key & """" & vbCrLf & vbCrLf & f.Value & vbCrLf)
        Next
        ' The file part always comes last, is named extract.csv and typed text/csv, and the
        ' closing boundary ends the body.
        body.Append("--" & Boundary & vbCrLf & "Content-Disposition: form-data; name=""" & FieldName(fileInput) & """; filename=""extract.csv""" & vbCrLf &
                    "Content-Type: text/csv" & vbCrLf & vbCrLf & content & vbCrLf & "--" & Boundary & "--" & vbCrLf)
        Request("POST", target, body.ToString(), "multipart/form-data; boundary=" & Boundary)
        Return Me
    End Function

    ''' <summary>The rendered text of the element whose ID ends with id (a label's text, an input's value).</summary>
    Public Function Text(id As String) As String
        ' Matches the first tag whose id is exactly the given one or ends with an underscore
        ' prefix plus it; the closing quote keeps lblP1 from matching lblP15, and id goes into the
        ' pattern unescaped.
        Dim m As Match = Regex.Match(Html, "<(\w+)\b[^>]*\bid=""(\w+_)?" & id & """[^>]*>")
        If Not m.Success Then Return Nothing
        ' For an input the result is its value attribute, or an empty string when it has none.
        If m.Groups(1).Value = "input" Then Return WebUtility.HtmlDecode(If(Attribute(m.Value, "value"), ""))
        ' For any other element the result is the raw markup up to the first closing tag of the
        ' same name, so inner tags such as BR come back as text; a missing closing tag makes
        ' IndexOf return -1 and Substring throw.
        Dim close As Integer = Html.IndexOf("</" & m.Groups(1).Value & ">", m.Index + m.Length)
        Return WebUtility.HtmlDecode(Html.Substring(m.Index + m.Length, close - m.Index - m.Length))
    End Function

    ''' <summary>True when the input with this ID may be typed into.</summary>
    Public Function Editable(id As String) As Boolean
        Dim m As Match = Regex.Match(Html, "<input\b[^>]*\bid=""(\w+_)?" & id & """[^>]*>")
        ' A missing input counts as not editable; readonly is tested as a substring of the tag.
        Return m.Success AndAlso Not m.Value.Contains("readonly")
    End Function

    Private Function FieldName(id As String) As String
        ' Names that begin with two underscores, such as __EVENTTARGET, are posted exactly as
        ' given.
        If id.StartsWith("__") Then Return id
        Dim m As Match = Regex.Match(Html, "\bname=""([^""]*\$)?" & Regex.Escape(id) & """")
        ' The match starts at name=" (six characters) and ends with a quote, so the substring is
        ' the full posted name, for example a name attribute ctl00$Main$ddlBrand gives
        ' ctl00$Main$ddlBrand.
        If m.Success Then Return m.Value.Substring(6, m.Value.Length - 7)
        m = Regex.Match(Html, "\bid=""(\w+_)?" & Regex.Escape(id) & """")
        ' With no name attribute (a file input read before its name, for instance) the id prefix
        ' is used with its underscores turned into dollar signs, so ctl00_Main_fuFile gives
        ' ctl00$Main$fuFile; failing both, the id is used as it is.
        Return If(m.Success, m.Groups(1).Value.Replace("_", "$") & id, id)
    End Function

    Private Shared Function Attribute(tag As String, name As String) As String
        ' Only double-quoted values are found; \b stops value from matching inside a longer word
        ' such as datavalue, and a missing attribute gives Nothing.
        Dim m As Match = Regex.Match(tag, "\b" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    Private Const Boundary As String = "----StockControlTests"

    Private Sub Request(method As String, target As String, body As String, Optional contentType As String = "application/x-www-form-urlencoded")
        ' Redirects are followed by hand so that each hop goes through this browser's cookies and
        ' Authorization header, and so that Url ends on the last address; only a 302 is followed.
        Do
            Dim req As HttpWebRequest = CType(WebRequest.Create(target), HttpWebRequest)
            req.Method = method
            req.AllowAutoRedirect = False
            req.CookieContainer = cookies
            If authorization IsNot Nothing Then req.Headers("Authorization") = authorization
            If body IsNot Nothing Then
                req.ContentType = contentType
                ' UTF8Encoding(False) writes no byte order mark, which would otherwise be glued to
                ' the first field name of the body.
                Using w As New StreamWriter(req.GetRequestStream(), New UTF8Encoding(False))
                    w.Write(body)
                End Using
            End If
            Dim resp As HttpWebResponse
            Try
                resp = CType(req.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                ' Error statuses such as 401 or 500 arrive as exceptions carrying the response,
                ' which is read like any other so that tests can check Status; a failure with no
                ' response is not caught.
                resp = CType(ex.Response, HttpWebResponse)
            End Try
            Using resp
                Status = CInt(resp.StatusCode)
                Url = target
                Disposition = resp.Headers("Content-Disposition")
                Using r As New StreamReader(resp.GetResponseStream())
                    Html = r.ReadToEnd()
                End Using
                ' Every hop overwrites Status, Url, Disposition and Html, so a 302's own body is
                ' read and then replaced by the next page.
                If Status <> 302 Then Return
                ' Location may be relative, so it is resolved against the address just requested;
                ' the next hop is a GET with no body, as a browser does after a form post.
                target = New Uri(New Uri(target), resp.Headers("Location")).ToString()
                method = "GET"
                body = Nothing
            End Using
        Loop
    End Sub
End Class
