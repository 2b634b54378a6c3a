Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the running site (SITE_URL, laid out in SITE_DIR) as a browser does: GET the page, then post its form back.</summary>
Public Class Browser
    Public Shared ReadOnly PageUrl As String = Environment.GetEnvironmentVariable("SITE_URL") & "/setup/databasesettings_ha.aspx"
    Public Shared ReadOnly WebConfigPath As String = Path.Combine(Environment.GetEnvironmentVariable("SITE_DIR"), "web.config")
    Public Shared ReadOnly DbPassword As String = Environment.GetEnvironmentVariable("DB_PASSWORD")

    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.Timeout = TimeSpan.FromSeconds(5)}
    Public Property Status As HttpStatusCode
    Public Property Location As String
    Public Property Html As String = ""

    Public Function Open() As Browser
        Return Send(New HttpRequestMessage(HttpMethod.Get, PageUrl))
    End Function

    ''' <summary>Posts the form as a click on eventTarget does, with the page's own field values, less disabled ones, and then the given ones.</summary>
    Public Function Click(eventTarget As String, ParamArray fields As String()) As Browser
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input ([^>]*)>")
            Dim attributes = Regex.Matches(input.Groups(1).Value, "([\w-]+)=""([^""]*)""").ToDictionary(Function(a) a.Groups(1).Value, Function(a) WebUtility.HtmlDecode(a.Groups(2).Value))
            If Not attributes.ContainsKey("name") OrElse attributes.ContainsKey("disabled") Then Continue For
            If attributes("type") = "radio" AndAlso Not attributes.ContainsKey("checked") Then Continue For
            form(attributes("name")) = If(attributes.ContainsKey("value"), attributes("value"), "")
        Next
        form("__EVENTTARGET") = eventTarget
        For i = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Send(New HttpRequestMessage(HttpMethod.Post, PageUrl) With {.Content = New FormUrlEncodedContent(form)})
    End Function

    Private Function Send(request As HttpRequestMessage) As Browser
        Dim response = client.Send(request)
        Status = response.StatusCode
        Location = If(response.Headers.Location?.OriginalString, "")
        Html = response.Content.ReadAsStringAsync().Result
        Return Me
    End Function

    ''' <summary>The opening tag of the element with this id.</summary>
    Public Function Tag(id As String) As String
        Return Regex.Match(Html, "<[^>]* id=""" & id & """[^>]*>").Value
    End Function

    Public Function StatusText() As String
        Return Regex.Match(Html, "<span id=""StatusLabel""[^>]*>([^<]*)</span>").Groups(1).Value
    End Function

    ''' <summary>Puts the site's web.config back and waits for the site to answer the page again.</summary>
    Public Shared Sub RestoreWebConfig(original As String)
        File.WriteAllText(WebConfigPath, original)
        WaitFor(HttpStatusCode.OK)
    End Sub

    ''' <summary>Waits for the site to answer the page as expected three times running: after its web.config changed,
    ''' Mono restarts it, and a request that meets the restart gets a 502, a cut answer or none.</summary>
    Public Shared Sub WaitFor(expected As HttpStatusCode)
        Dim running = 0
        For i = 1 To 120
            Try
                running = If(New Browser().Open().Status = expected, running + 1, 0)
            Catch ex As Exception When TypeOf ex Is TaskCanceledException OrElse TypeOf ex Is HttpRequestException
                running = 0
            End Try
            If running = 3 Then Return
            Thread.Sleep(500)
        Next
        Throw New TimeoutException("The page did not answer " & expected.ToString())
    End Sub
End Class
