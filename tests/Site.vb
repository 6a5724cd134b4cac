Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Xunit

' The sites are started one at a time, each on its own ports.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts one site through serve.sh on a free loopback port and drives its page as a browser
''' does: a GET, then POSTs back of the page's hidden fields with the clicked link's event target.
''' </summary>
Public MustInherit Class Site
    Implements IDisposable

    Private ReadOnly server As Process
    Private ReadOnly client As New HttpClient()
    Private ReadOnly url As String

    Protected Sub New(ByVal folder As String)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim root As String = AppContext.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(root, "serve.sh"))
            root = IO.Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim start As New ProcessStartInfo("bash") With {.WorkingDirectory = root}
        start.ArgumentList.Add("serve.sh")
        start.ArgumentList.Add(folder)
        start.ArgumentList.Add(port.ToString())
        server = Process.Start(start)
        url = "http://127.0.0.1:" & port & "/src/WebForm1.aspx"
        ' nginx refuses or answers 502 until both servers are up.
        For i As Integer = 1 To 240
            Try
                If client.GetAsync(url).Result.StatusCode <> HttpStatusCode.BadGateway Then Return
            Catch ex As AggregateException
            End Try
            Threading.Thread.Sleep(500)
        Next
        Throw New TimeoutException(folder & " did not start")
    End Sub

    Public Function Open() As String
        Return client.GetStringAsync(url).Result
    End Function

    ''' <summary>Clicks the __doPostBack link whose text is linkText.</summary>
    Public Function Click(ByVal page As String, ByVal linkText As String) As String
        Dim link As Match = Regex.Match(page, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">" & Regex.Escape(linkText) & "</a>")
        Assert.True(link.Success, "no link " & linkText)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(page, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            fields(input.Groups(1).Value) = WebUtility.HtmlDecode(input.Groups(2).Value)
        Next
        fields("__EVENTTARGET") = link.Groups(1).Value
        Dim response As HttpResponseMessage = client.PostAsync(url, New FormUrlEncodedContent(fields)).Result
        Dim body As String = response.Content.ReadAsStringAsync().Result
        Assert.True(response.IsSuccessStatusCode, body)
        Return body
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", {"-TERM", server.Id.ToString()}).WaitForExit()
        server.WaitForExit()
    End Sub

    ''' <summary>The author links of DataGrid2, up to its footer.</summary>
    Public Shared Function Authors(ByVal page As String) As String()
        Dim grid As String = page.Substring(page.IndexOf("id=""DataGrid2"""))
        grid = grid.Substring(0, grid.IndexOf("text-align:right"))
        Return Regex.Matches(grid, "\)"">([^<]*)</a>").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Public Shared Function Footer(ByVal page As String) As String
        Return Regex.Match(page, "text-align:right;"">([^<]*)<").Groups(1).Value
    End Function

    ''' <summary>The author of DataGrid2's row that carries the selected style.</summary>
    Public Shared Function Selected(ByVal page As String) As String
        Return Regex.Match(page, "<tr style=""background-color:[^>]*>\s*<td>\s*<a [^>]*>([^<]*)<").Groups(1).Value
    End Function

    Public Shared Function Label(ByVal page As String) As String
        Return Regex.Match(page, "<span id=""Label1"">([^<]*)<").Groups(1).Value
    End Function

    ''' <summary>The rows of DataGrid1, header included, each as its cells joined by "|".</summary>
    Public Shared Function Articles(ByVal page As String) As String()
        Dim grid As Match = Regex.Match(page, "id=""DataGrid1""(.*?)</table>", RegexOptions.Singleline)
        Return Regex.Matches(grid.Groups(1).Value, "<tr>(.*?)</tr>", RegexOptions.Singleline).
            Select(Function(row) String.Join("|", Regex.Matches(row.Groups(1).Value, "<td>([^<]*)</td>").Select(Function(c) c.Groups(1).Value))).ToArray()
    End Function

End Class
