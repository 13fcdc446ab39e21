Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' What a browser does for the tests: keeps the session cookie, reads the form's fields from the last response
''' (a whole page or an UpdatePanel's delta) and posts them back as the UpdatePanel does.
''' </summary>
Public Class PageClient
    Implements IDisposable

    ''' <summary>
    ''' The TELEADVICE_URL environment variable chooses the site; without it, a local address is
    ''' used.
    ''' </summary>
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("TELEADVICE_URL"), "http://127.0.0.1:8080")
    ''' <summary>
    ''' The cookie container carries the session cookie between calls, so the session that SignIn
    ''' sets up applies to later pages. Redirects are not followed, so tests can see the redirect to
    ''' the sign-in page itself.
    ''' </summary>
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False})
    ''' <summary>
    ''' This is the page that GetPage last opened, and PostBack posts to it, so a page must be
    ''' opened before any PostBack.
    ''' </summary>
    Private _url As String
    Public Property LastResponse As String

    ''' <summary>
    ''' Blocks on each task. The body is kept as LastResponse, from which the next PostBack reads
    ''' the form fields.
    ''' </summary>
    Public Function GetPage(ByVal query As String) As HttpResponseMessage
        _url = BaseUrl & "/EMR/TeleAdviceNotes.aspx" & query
        Dim response As HttpResponseMessage = _client.GetAsync(_url).Result
        LastResponse = response.Content.ReadAsStringAsync().Result
        Return response
    End Function

    Public Function Open(ByVal query As String) As String
        GetPage(query)
        Return LastResponse
    End Function

    ''' <summary>
    ''' Posts the four session fields that the sign-in handler stores. No ReturnUrl is sent, and the
    ''' handler's redirect is not followed, so the response is only disposed.
    ''' </summary>
    Public Sub SignIn(ByVal doCode As String)
        _client.PostAsync(BaseUrl & "/Login.aspx", New FormUrlEncodedContent(New Dictionary(Of String, String) From {
            {"UserCode", "TU1"}, {"UserName", "test user"}, {"DoCode", doCode}, {"HoCode", "H1"}})).Result.Dispose()
    End Sub

    ''' <summary>Posts the form back for the control as an UpdatePanel partial postback; changes are name, value, name, value...</summary>
    Public Function PostBack(ByVal eventTarget As String, ByVal ParamArray changes() As String) As String
        ' Starts from the fields of the last response, then applies the changes in pairs, so
        ' changes needs an even length. A Nothing value removes the field, which is how a checkbox
        ' is unchecked. For example, ("chkDeptWise", "on") checks that box.
        Dim fields As Dictionary(Of String, String) = FormFields(LastResponse)
        For i As Integer = 0 To changes.Length - 1 Step 2
            If changes(i + 1) Is Nothing Then fields.Remove(changes(i)) Else fields(changes(i)) = changes(i + 1)
        Next
        ' These fields, together with the X-MicrosoftAjax header, make the server answer with an
        ' UpdatePanel delta rather than a whole page.
        fields("ScriptManager1") = "UpdatePanel1|" & eventTarget
        fields("__EVENTTARGET") = eventTarget
        fields("__EVENTARGUMENT") = ""
        fields("__ASYNCPOST") = "true"
        Dim request As New HttpRequestMessage(HttpMethod.Post, _url) With {.Content = New FormUrlEncodedContent(fields)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        ' The delta becomes LastResponse, so the next PostBack takes its fields, including the new
        ' hidden fields, from the delta.
        LastResponse = _client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
        Return LastResponse
    End Function

    ''' <summary>The fields that a browser would post: enabled inputs (checkboxes when checked), text areas and the delta's hidden fields.</summary>
    Private Shared Function FormFields(ByVal html As String) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        ' Only double-quoted attributes are read, so a single-quoted or unquoted name, value,
        ' disabled or checked is not seen.
        For Each input As Match In Regex.Matches(html, "<input\b[^>]*>")
            Dim attributes As New Dictionary(Of String, String)
            For Each attribute As Match In Regex.Matches(input.Value, "\b(name|value|type|disabled|checked)=""([^""]*)""")
                attributes(attribute.Groups(1).Value) = WebUtility.HtmlDecode(attribute.Groups(2).Value)
            Next
            ' An input with no type counts as text, as in a browser. Submit, radio and every other
            ' type are skipped.
            Dim type As String = If(attributes.ContainsKey("type"), attributes("type"), "text")
            If attributes.ContainsKey("name") AndAlso Not attributes.ContainsKey("disabled") AndAlso
                    (type = "text" OrElse type = "hidden" OrElse (type = "checkbox" AndAlso attributes.ContainsKey("checked"))) Then
                ' A checked checkbox without a value posts "on", as a browser does.
                fields(attributes("name")) = If(attributes.ContainsKey("value"), attributes("value"), If(type = "checkbox", "on", ""))
            End If
        Next
        ' Leading line breaks are trimmed, since a browser drops the line break that follows the
        ' opening textarea tag.
        For Each area As Match In Regex.Matches(html, "<textarea\b[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            fields(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value).TrimStart(ChrW(10), ChrW(13))
        Next
        ' A delta lists hidden fields as "|hiddenField|name|value|". They are read last, so they
        ' override the values read from inputs, and they are not HTML-decoded.
        For Each hidden As Match In Regex.Matches(html, "\|hiddenField\|([^|]*)\|([^|]*)\|")
            fields(hidden.Groups(1).Value) = hidden.Groups(2).Value
        Next
        Return fields
    End Function

    ''' <summary>
    ''' Disposes the HttpClient, and with it the client's connections.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _client.Dispose()
    End Sub

End Class
