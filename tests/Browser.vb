Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' Drives the running site as a browser does: a cookie jar for the session, GET of the page, and
' postbacks that carry every field of the form the last answer held.
Public Class Browser
    Public Shared ReadOnly SiteUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Public Const PagePath As String = "/EMR/MedicineMap.aspx"
    Private ReadOnly _client As HttpClient
    Private _url As String
    Public Html As String
    Public Fields As New List(Of KeyValuePair(Of String, String))

    Public Sub New(Optional ByVal signIn As Boolean = True)
        _client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(SiteUrl)}
        If signIn Then Send(HttpMethod.Post, "/Login.aspx", {New KeyValuePair(Of String, String)("UserCode", "U7"), New KeyValuePair(Of String, String)("HoCode", "H3")})
    End Sub

    Public Function Send(ByVal method As HttpMethod, ByVal url As String, Optional ByVal form As IEnumerable(Of KeyValuePair(Of String, String)) = Nothing) As HttpResponseMessage
        Dim request As New HttpRequestMessage(method, url)
        If form IsNot Nothing Then request.Content = New FormUrlEncodedContent(form)
        Dim response As HttpResponseMessage = _client.Send(request)
        _url = response.RequestMessage.RequestUri.PathAndQuery
        Html = response.Content.ReadAsStringAsync().Result
        Fields = (From m As Match In Regex.Matches(Html, "<input [^>]*>")
                  Where Attr(m.Value, "name") IsNot Nothing AndAlso Attr(m.Value, "type") <> "image"
                  Select New KeyValuePair(Of String, String)(Attr(m.Value, "name"), If(Attr(m.Value, "value"), ""))).ToList()
        Return response
    End Function

    Public Sub Open(ByVal medCode As String, Optional ByVal medName As String = "Test medicine")
        Send(HttpMethod.Get, PagePath & "?MedCode=" & Uri.EscapeDataString(medCode) & "&MedName=" & Uri.EscapeDataString(medName))
    End Sub

    Private Shared Function Attr(ByVal tag As String, ByVal name As String) As String
        Dim m As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ' The full name of the form field of that list whose id ends in id; with row, that row's.
    Public Function Name(ByVal list As String, ByVal id As String, Optional ByVal row As Integer = -1) As String
        Dim names As List(Of String) = (From m As Match In Regex.Matches(Html, "name=""(" & list & "\$ctl\d+\$" & id & ")""") Select m.Groups(1).Value).ToList()
        Return If(row < 0, names.Last(), names(row))
    End Function

    Public Function Value(ByVal list As String, ByVal id As String) As String
        Dim sName As String = Name(list, id)
        Return Fields.First(Function(f) f.Key = sName).Value
    End Function

    Public Sub SetValue(ByVal list As String, ByVal id As String, ByVal sValue As String)
        Dim sName As String = Name(list, id)
        Fields = Fields.Select(Function(f) If(f.Key = sName, New KeyValuePair(Of String, String)(f.Key, sValue), f)).ToList()
    End Sub

    ' Fills the footer of a list: pairs of the field's id and its value.
    Public Sub Fill(ByVal list As String, ParamArray ByVal idsAndValues() As String)
        For i As Integer = 0 To idsAndValues.Length - 1 Step 2
            SetValue(list, idsAndValues(i), idsAndValues(i + 1))
        Next
    End Sub

    ' Clicks an image button of a list (imgAdd in the footer, imgEdit or imgDelete on a row).
    Public Sub Click(ByVal list As String, ByVal id As String, Optional ByVal row As Integer = -1)
        Dim sButton As String = Name(list, id, row)
        Send(HttpMethod.Post, _url, Fields.Concat({New KeyValuePair(Of String, String)(sButton & ".x", "5"), New KeyValuePair(Of String, String)(sButton & ".y", "5")}))
    End Sub

    Public Sub Save()
        Send(HttpMethod.Post, _url, Fields.Select(Function(f) If(f.Key = "__EVENTTARGET", New KeyValuePair(Of String, String)(f.Key, "cmdSave"), f)))
    End Sub

    ' The messages the answer's scripts show, as "title: message".
    Public Function Messages() As List(Of String)
        Return (From m As Match In Regex.Matches(Html, "Show(?:Error|Success)\('([^']*)','([^']*)'\)") Select m.Groups(1).Value & ": " & m.Groups(2).Value).ToList()
    End Function

    ' The rows a list shows: serial, then the values of its hidden fields, joined by "|".
    Public Function Rows(ByVal list As String) As List(Of String)
        Dim rowsFound As New List(Of String)
        For Each m As Match In Regex.Matches(Html, "<td style=""width: 2%"">\s*(\d+)\s*<input name=""" & list & "\$(ctl\d+)\$")
            Dim sPrefix As String = list & "$" & m.Groups(2).Value & "$"
            rowsFound.Add(m.Groups(1).Value & "|" & String.Join("|", From f In Fields Where f.Key.StartsWith(sPrefix) Select f.Value))
        Next
        Return rowsFound
    End Function

    Public Function PageMethod(ByVal sWord As String, ByVal controlId As String, ByVal itCode As String) As String
        Dim body As String = System.Text.Json.JsonSerializer.Serialize(New With {sWord, .ControlId = controlId, .sItCode = itCode})
        Dim response As HttpResponseMessage = _client.PostAsync(PagePath & "/FillDictionary", New StringContent(body, Text.Encoding.UTF8, "application/json")).Result
        Return System.Text.Json.JsonDocument.Parse(response.Content.ReadAsStringAsync().Result).RootElement.GetProperty("d").GetString()
    End Function
End Class
