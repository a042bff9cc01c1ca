Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' One browser session on the site that start.sh started: it keeps the session cookie and posts the page back
''' the way the page's own script does.
''' </summary>
Public Class Browser
    Public Const PageUrl As String = "/LabResult/ResultEditLog.aspx"
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False}) With {
        .BaseAddress = New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080"))}
    Public Html As String

    Public Function Open(ByVal url As String) As HttpResponseMessage
        Dim response As HttpResponseMessage = client.GetAsync(url).Result
        Html = response.Content.ReadAsStringAsync().Result
        Return response
    End Function

    Public Shared Function SignedIn(ByVal userCode As String, ByVal hoCode As String, ByVal counterCode As String) As Browser
        Dim b As New Browser
        b.client.PostAsync("/SignIn.ashx", New FormUrlEncodedContent(New Dictionary(Of String, String) From {
            {"UserCode", userCode}, {"HoCode", hoCode}, {"CounterCode", counterCode}})).Wait()
        b.Open(PageUrl)
        Return b
    End Function

    ''' <summary>The inputs of the last page, name and value, in order.</summary>
    Public Function Inputs() As List(Of KeyValuePair(Of String, String))
        Return (From m As Match In Regex.Matches(Html, "<input [^>]*>")
                Where Not Regex.IsMatch(m.Value, "type=""(button|submit)""")
                Select New KeyValuePair(Of String, String)(Attribute(m.Value, "name"), Attribute(m.Value, "value"))).ToList()
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, " " & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    Public Function Value(ByVal name As String) As String
        Return Inputs().Single(Function(i) i.Key = name).Value
    End Function

    ''' <summary>The values of one hidden field in each row of a repeater.</summary>
    Public Function Column(ByVal repeater As String, ByVal field As String) As String()
        Return Inputs().Where(Function(i) Regex.IsMatch(i.Key, "^" & repeater & "\$ctl\d+\$" & field & "$")).Select(Function(i) i.Value).ToArray()
    End Function

    ''' <summary>Posts the form back with the given fields changed, as a click on the target control.</summary>
    Public Sub PostBack(ByVal target As String, ByVal ParamArray fields() As String)
        Dim form As Dictionary(Of String, String) = Inputs().ToDictionary(Function(i) i.Key, Function(i) i.Value)
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        form("__EVENTTARGET") = target
        Html = client.PostAsync(PageUrl, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
    End Sub

    Public Sub Search(ByVal ParamArray fields() As String)
        PostBack("btnSearch", fields)
    End Sub
End Class
