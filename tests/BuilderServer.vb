Imports System.Collections.Specialized
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Starts the program the way the README does (./serve start PORT) on a free loopback port, and
''' stops it after the tests. Its state goes to a temporary folder.
''' </summary>
Public Class BuilderServer
    Implements IDisposable

    ''' <summary>
    ''' Directory that holds the serve script, found by climbing from the test binary's base
    ''' directory; Shell and Serve both run there.
    ''' </summary>
    Public ReadOnly Root As String
    Public ReadOnly BaseUrl As String
    Private ReadOnly runFolder As String

    Public Sub New()
        Root = AppDomain.CurrentDomain.BaseDirectory
        ' Each pass trims the trailing slash first so GetDirectoryName drops a whole segment, e.g.
        ' "/repo/tests/bin/" becomes "/repo/tests", then "/repo".
        Do Until File.Exists(Path.Combine(Root, "serve"))
            Root = Path.GetDirectoryName(Root.TrimEnd("/"c))
        Loop
        ' A fresh GUID-named folder per fixture keeps each run's state apart; Serve hands it to
        ' the script through PANELBUILDER_RUN, and Dispose deletes it.
        runFolder = Path.Combine(Path.GetTempPath(), "panelbuilder-tests-" & Guid.NewGuid().ToString("N"))
        Dim port As Integer = FreePortPair()
        ' Throws if the script exits non-zero, so BaseUrl is only set once the server has started.
        Serve("start " & port)
        BaseUrl = "http://127.0.0.1:" & port & "/BelleviaPanelBuilder/"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stop comes before the delete so the server is no longer using the run folder; the delete
        ' is recursive.
        Serve("stop")
        Directory.Delete(runFolder, True)
    End Sub

    Public Function Open(ByVal page As String) As BuilderPage
        Return New BuilderPage(BaseUrl & page)
    End Function

    ''' <summary>
    ''' Runs a shell command line in the repository and returns what it printed.
    ''' </summary>
    Public Function Shell(ByVal commandLine As String) As String
        ' The whole line goes to bash -c inside single quotes; each ' becomes '\'' (close quote,
        ' escaped quote, reopen), so echo 'a' runs unchanged.
        Dim start As New ProcessStartInfo("bash", "-c '" & commandLine.Replace("'", "'\''") & "'")
        start.WorkingDirectory = Root
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        Using process As Process = Process.Start(start)
            ' Standard output is read to the end before waiting, so a child that fills the pipe is
            ' not left blocked; standard error is not captured and is absent from the returned
            ' text and the exception.
            Dim output As String = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            If process.ExitCode <> 0 Then
                Throw New Exception(commandLine & " failed: " & output)
            End If
            Return output
        End Using
    End Function

    Private Sub Serve(ByVal arguments As String)
        ' Output is not redirected here, so the script prints straight to the test run's console.
        Dim start As New ProcessStartInfo("bash", "serve " & arguments)
        start.WorkingDirectory = Root
        start.UseShellExecute = False
        start.EnvironmentVariables("PANELBUILDER_RUN") = runFolder
        Using process As Process = Process.Start(start)
            process.WaitForExit()
            If process.ExitCode <> 0 Then
                Throw New Exception("./serve " & arguments & " failed")
            End If
        End Using
    End Sub

    ' ./serve takes PORT for nginx and PORT + 1 for fastcgi-mono-server4.
    Private Shared Function FreePortPair() As Integer
        ' Retries until both the chosen port and the one above it can be bound on loopback.
        Do
            ' Port 0 lets the operating system pick a free port.
            Dim first As New TcpListener(IPAddress.Loopback, 0)
            first.Start()
            Dim port As Integer = CType(first.LocalEndpoint, IPEndPoint).Port
            Try
                ' If PORT + 1 is taken, Start throws a SocketException, which is swallowed so the
                ' loop tries a new port.
                Dim second As New TcpListener(IPAddress.Loopback, port + 1)
                second.Start()
                second.Stop()
                Return port
            Catch ex As SocketException
            Finally
                ' Both listeners are stopped before returning, leaving the pair free for serve to
                ' bind.
                first.Stop()
            End Try
        Loop
    End Function
End Class

''' <summary>
''' xUnit gives every test class in the "Builder" collection one shared BuilderServer, built once
''' and disposed after the last of them.
''' </summary>
<CollectionDefinition("Builder")> _
Public Class BuilderCollection
    Implements ICollectionFixture(Of BuilderServer)
End Class

''' <summary>
''' One page as a browser holds it: each post sends the form's fields back with the changes made.
''' </summary>
Public Class BuilderPage
    Private ReadOnly url As String
    ''' <summary>
    ''' Replaced by the response of every post, so the properties below always read the latest page.
    ''' </summary>
    Public Html As String

    Public Sub New(ByVal url As String)
        Me.url = url
        ' The page is fetched with a GET at construction.
        Html = NewClient().DownloadString(url)
    End Sub

    Private Shared Function NewClient() As WebClient
        Dim client As New WebClient
        ' Without UTF8 the responses would be decoded with the client's default encoding.
        client.Encoding = Encoding.UTF8
        Return client
    End Function

    ''' <summary>
    ''' Posts the form with the name/value pairs changed, clicking the image button if one is named.
    ''' </summary>
    Public Function Submit(ByVal changes As String(), Optional ByVal button As String = Nothing) As BuilderPage
        ' Starts from every field on the current page, so hidden inputs go back exactly as the
        ' server rendered them.
        Dim form As NameValueCollection = Fields()
        ' changes is a flat list of name, value pairs; an odd length makes changes(i + 1) run past
        ' the end.
        For i As Integer = 0 To changes.Length - 1 Step 2
            ' Only names already on the page can be set, which guards against typos in tests;
            ' Change therefore needs __EVENTTARGET rendered as an input.
            If form(changes(i)) Is Nothing Then
                Throw New InvalidOperationException(changes(i) & " is not on the page")
            End If
            form(changes(i)) = changes(i + 1)
        Next
        If button IsNot Nothing Then
            ' An image button posts its click point as name.x and name.y; Fields leaves image
            ' inputs out, so only the named button counts as clicked.
            form(button & ".x") = "5"
            form(button & ".y") = "5"
        End If
        ' Posts form-encoded back to the same URL and returns Me so calls can chain.
        Html = Encoding.UTF8.GetString(NewClient().UploadValues(url, form))
        Return Me
    End Function

    Public Function Click(ByVal button As String) As BuilderPage
        Return Submit(New String() {}, button)
    End Function

    ''' <summary>
    ''' Changes an AutoPostBack input, which posts the form back with itself as the event target.
    ''' </summary>
    Public Function Change(ByVal name As String, ByVal value As String) As BuilderPage
        ' Change("txtName", "A") posts txtName=A and __EVENTTARGET=txtName.
        Return Submit(New String() {name, value, "__EVENTTARGET", name})
    End Function

    Public Function SelectNode(ByVal index As String) As BuilderPage
        ' Sets the tv field to the index and posts; SelectTab does the same with ts.
        Return Submit(New String() {"tv", index})
    End Function

    Public Function SelectTab(ByVal index As String) As BuilderPage
        Return Submit(New String() {"ts", index})
    End Function

    Public Function Fields() As NameValueCollection
        Dim form As New NameValueCollection
        ' Inputs without a name are skipped; a named input must carry a type attribute or the
        ' lookup throws KeyNotFoundException.
        For Each input As Match In Regex.Matches(Html, "<input([^>]*)>")
            Dim attributes As Dictionary(Of String, String) = AttributesOf(input.Groups(1).Value)
            If attributes.ContainsKey("name") AndAlso attributes("type") <> "image" Then
                ' An input with no value attribute posts an empty string.
                form(attributes("name")) = If(attributes.ContainsKey("value"), attributes("value"), "")
            End If
        Next
        ' One line break right after the opening tag is dropped, as browsers do, so a textarea's
        ' text round-trips unchanged.
        For Each area As Match In Regex.Matches(Html, "<textarea([^>]*)>\r?\n?(.*?)</textarea>", RegexOptions.Singleline)
            form(AttributesOf(area.Groups(1).Value)("name")) = WebUtility.HtmlDecode(area.Groups(2).Value)
        Next
        For Each list As Match In Regex.Matches(Html, "<select([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            Dim options As MatchCollection = Regex.Matches(list.Groups(2).Value, "<option([^>]*)>")
            Dim chosen As String = Nothing
            For Each item As Match In options
                ' The first option is kept by default, and any option whose tag text contains
                ' "selected" replaces it, so with a, b selected, c the result is b.
                If chosen Is Nothing OrElse item.Value.Contains("selected") Then
                    chosen = AttributesOf(item.Groups(1).Value)("value")
                End If
            Next
            ' A select with no options posts Nothing.
            form(AttributesOf(list.Groups(1).Value)("name")) = chosen
        Next
        Return form
    End Function

    Private Shared Function AttributesOf(ByVal tag As String) As Dictionary(Of String, String)
        Dim attributes As New Dictionary(Of String, String)
        ' Only double-quoted attributes are read; a repeated name keeps the last value.
        For Each attribute As Match In Regex.Matches(tag, "(\w+)=""([^""]*)""")
            attributes(attribute.Groups(1).Value) = WebUtility.HtmlDecode(attribute.Groups(2).Value)
        Next
        Return attributes
    End Function

    Public Function Field(ByVal name As String) As String
        ' Nothing when no field has that name.
        Return Fields()(name)
    End Function

    Public Function Has(ByVal id As String) As Boolean
        ' Matches the id text exactly as rendered in double quotes.
        Return Html.Contains("id=""" & id & """")
    End Function

    Public ReadOnly Property Status() As String
        Get
            ' Empty string when the status label is not on the page.
            Return WebUtility.HtmlDecode(Regex.Match(Html, "id=""lblStatus"">(.*?)</span>").Groups(1).Value)
        End Get
    End Property

    Public ReadOnly Property Modified() As Boolean
        Get
            Return Has("lblPanelModified")
        End Get
    End Property

    ''' <summary>
    ''' The tree's captions, each node's children in brackets: "[Panel[Item A,Item B]]".
    ''' </summary>
    Public ReadOnly Property Tree() As String
        Get
            ' Takes the markup between the self-closing tv input and the next input tag.
            Dim nodes As String = Regex.Match(Html, "name=""tv""[^>]*/>(.*?)\s*<input", RegexOptions.Singleline).Groups(1).Value
            ' "<ul><li>Panel<ul><li>Item A</li><li>Item B</li></ul></li></ul>" becomes
            ' "[<li>Panel[<li>Item A,Item B</li>]</li>]", and stripping tags leaves "[Panel[Item
            ' A,Item B]]".
            nodes = nodes.Replace("</li><li>", ",").Replace("<ul>", "[").Replace("</ul>", "]")
            ' Decoding comes after stripping, so an encoded < in a caption is not taken for a tag.
            Return WebUtility.HtmlDecode(Regex.Replace(nodes, "<[^>]*>", ""))
        End Get
    End Property

    Public ReadOnly Property SelectedNode() As String
        Get
            ' The closing </a> must follow the strong, so a selected strong not closed that way,
            ' such as the selected tab, is not matched.
            Return WebUtility.HtmlDecode(Regex.Match(Html, "<strong class=""selected"">([^<]*)</strong></a>").Groups(1).Value)
        End Get
    End Property

    Public ReadOnly Property SelectedTab() As String
        Get
            ' Without Singleline the dot stops at line ends, so the selected tab must sit on the
            ' tabstrip's line; only word characters are captured.
            Return Regex.Match(Html, "class=""tabstrip"">.*?<strong class=""selected"">(\w+)</strong>").Groups(1).Value
        End Get
    End Property

    Public Function TabEnabled(ByVal tab As String) As Boolean
        ' A tab counts as enabled when its caption is a link or the selected strong on the
        ' tabstrip's line; tab is put into the pattern unescaped.
        Return Regex.IsMatch(Html, "class=""tabstrip"">[^\n]*(<a [^>]*>|<strong class=""selected"">)" & tab & "<")
    End Function

    Public ReadOnly Property Preview() As String
        Get
            ' The lazy match ends at the first </div>, so only markup before any nested closing
            ' div is returned.
            Return Regex.Match(Html, "<div id=""up"">(.*?)</div>", RegexOptions.Singleline).Groups(1).Value
        End Get
    End Property
End Class
