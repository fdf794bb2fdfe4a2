''' <summary>
''' Starts the whole site with start.sh on a fresh database for the tests, and gives them a
''' database connection and HTTP clients. The tests run one after another in one collection.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    ''' <summary>
    ''' Four folders up from the test output folder, taken as the root that holds start.sh, src and
    ''' var.
    ''' </summary>
    Public Shared ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
    Public Const SitePort As Integer = 18080
    Public ReadOnly ConnectionString As String

    Public Sub New()
        ' File.Delete does nothing when the file is absent, so the first run also works; start.sh
        ' then receives this same path through DB.
        IO.File.Delete(IO.Path.Combine(Root, "var/test.db"))
        RunStart("")
        Dim config = XDocument.Load(IO.Path.Combine(Root, "src/web.config"))
        ' Reads the connectionString attribute of the first add element under any
        ' connectionStrings element, so the tests use the site's own database.
        ConnectionString = config...<connectionStrings>.<add>.@connectionString
    End Sub

    Private Shared Sub RunStart(ByVal args As String)
        ' Runs start.sh through bash from the root with the given argument, empty to start and
        ' stop to shut down, and waits for it. A nonzero exit throws, so the fixture fails instead
        ' of tests running with no site.
        Dim psi As New ProcessStartInfo("bash", "start.sh " & args) With {.WorkingDirectory = Root, .UseShellExecute = False}
        psi.EnvironmentVariables("SITE_PORT") = SitePort.ToString()
        psi.EnvironmentVariables("FASTCGI_PORT") = "19000"
        psi.EnvironmentVariables("DB") = IO.Path.Combine(Root, "var/test.db")
        Using p = Process.Start(psi)
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("start.sh " & args & " failed")
        End Using
    End Sub

    ' Run SQL with name, value parameter pairs
    Public Function Sql(ByVal text As String, ByVal ParamArray params As Object()) As Integer
        Using conn As New SqlConnection(ConnectionString), cmd As New SqlCommand(text, conn)
            ' params holds name, value pairs; an odd count makes params(i + 1) throw. The return
            ' value is the count of affected rows.
            For i = 0 To params.Length - 1 Step 2
                cmd.Parameters.AddWithValue(params(i), params(i + 1))
            Next
            conn.Open()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(ByVal text As String) As Object
        Using conn As New SqlConnection(ConnectionString), cmd As New SqlCommand(text, conn)
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' A user of a level with the given permission bits on tables (name, bits pairs)
    Public Sub AddUser(ByVal userName As String, ByVal password As String, ByVal level As Integer, ByVal ParamArray permissions As Object())
        ' The full name is "Full " plus the user name, which ViewTests expects on the view page.
        Sql("INSERT INTO [dbo].[Users] ([FullName], [UserName], [Password], [UserLevel]) VALUES (@f, @u, @p, @l)", "@f", "Full " & userName, "@u", userName, "@p", password, "@l", level)
        For i = 0 To permissions.Length - 1 Step 2
            ' One row for each table name and bits pair, keyed by level and not by user, so users
            ' sharing a level share permissions.
            Sql("INSERT INTO [dbo].[UserLevelPermissions] VALUES (@l, @t, @p)", "@l", level, "@t", permissions(i), "@p", permissions(i + 1))
        Next
    End Sub

    ' A client that keeps cookies and does not follow redirects
    Public Function Client() As HttpClient
        ' Redirects are not followed, so tests can read each 302 and its Location. Every client
        ' gets its own cookie container, so sessions are never shared.
        Dim handler As New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer}
        Return New HttpClient(handler) With {.BaseAddress = New Uri("http://127.0.0.1:" & SitePort & "/admin/")}
    End Function

    Public Shared Function Post(ByVal client As HttpClient, ByVal url As String, ByVal ParamArray fields As String()) As HttpResponseMessage
        Dim values As New List(Of KeyValuePair(Of String, String))
        For i = 0 To fields.Length - 1 Step 2
            values.Add(New KeyValuePair(Of String, String)(fields(i), fields(i + 1)))
        Next
        ' Fields are sent as a form body, read in name, value pairs; .Result blocks until the
        ' reply arrives.
        Return client.PostAsync(url, New FormUrlEncodedContent(values)).Result
    End Function

    Public Shared Function GetPage(ByVal client As HttpClient, ByVal url As String) As HttpResponseMessage
        Return client.GetAsync(url).Result
    End Function

    Public Shared Function Text(ByVal response As HttpResponseMessage) As String
        Return response.Content.ReadAsStringAsync().Result
    End Function

    ' A client signed in as the user
    Public Function SignedIn(ByVal userName As String, ByVal password As String) As HttpClient
        Dim c = Client()
        Dim r = Post(c, "login.aspx", "username", userName, "password", password)
        ' A successful sign-in answers with Found; anything else throws with the page text, which
        ' carries the reason.
        If r.StatusCode <> HttpStatusCode.Found Then Throw New Exception("sign-in failed: " & Text(r))
        Return c
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops the site once, after all tests in the collection finish.
        RunStart("stop")
    End Sub
End Class

''' <summary>
''' Ties the "site" collection name to one shared SiteFixture, so the site starts once and the
''' collection's tests run one after another.
''' </summary>
<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class
