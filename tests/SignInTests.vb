''' <summary>
''' Checks sign-in against the running site through HTTP clients from the shared site fixture. An
''' anonymous client is sent to login, then back to its saved page after signing in. Each listed bad
''' input stays on the login page with its reason. A remember-me cookie signs in a fresh client, and
''' a forged one does not.
''' </summary>
<Collection("site")>
Public Class SignInTests
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.Site = site
        ' xUnit builds a new instance for every test, but the fixture's database lasts for the
        ' whole collection, so the count check inserts the user only once.
        If Site.Scalar("SELECT COUNT(*) FROM [dbo].[Users] WHERE [UserName] = 'signin'") = 0 Then Site.AddUser("signin", "secret", 10, "CityDictionary", 32)
    End Sub

    <Fact>
    Public Sub SignInReturnsToTheSavedUrl()
        Dim c = Site.Client()
        ' The same cookie-keeping client is reused, so whatever this reply sets travels with the
        ' sign-in post that must return here.
        Dim r = SiteFixture.GetPage(c, "CityDictionaryview.aspx?DictionaryID=7")
        Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        Assert.Equal("/admin/login.aspx", r.Headers.Location.OriginalString)
        r = SiteFixture.Post(c, "login.aspx", "username", "signin", "password", "secret")
        Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        Assert.Equal("/admin/CityDictionaryview.aspx?DictionaryID=7", r.Headers.Location.OriginalString)
    End Sub

    <Theory>
    <InlineData("signin", "wrong", "Incorrect user ID or password")>
    <InlineData("nobody", "secret", "Incorrect user ID or password")>
    <InlineData("", "secret", "Please enter username")>
    <InlineData("signin", "", "Please enter password")>
    Public Sub FailedSignInShowsWhy(ByVal userName As String, ByVal password As String, ByVal message As String)
        Dim r = SiteFixture.Post(Site.Client(), "login.aspx", "username", userName, "password", password)
        Assert.Equal(HttpStatusCode.OK, r.StatusCode)
        Assert.Contains(message, SiteFixture.Text(r))
    End Sub

    <Fact>
    Public Sub RememberedSignInWorksOnALaterVisit()
        Dim first = Site.Client()
        Dim r = SiteFixture.Post(first, "login.aspx", "username", "signin", "password", "secret", "rememberme", "a")
        ' First throws when the sign-in reply set no auto-login cookie, which fails the test.
        Dim cookie = r.Headers.GetValues("Set-Cookie").First(Function(v) v.StartsWith("Travel_System_Centralized_AutoLogin="))
        Dim later = Site.Client()
        ' Only the name=value part before the first semicolon is sent, and this new client has no
        ' other cookies, so any sign-in must come from it.
        later.DefaultRequestHeaders.Add("Cookie", cookie.Split(";"c)(0))
        r = SiteFixture.GetPage(later, "CityDictionaryview.aspx?DictionaryID=999")
        ' Landing on the list rather than on login shows the cookie signed the client in.
        Assert.Equal("/admin/CityDictionarylist.aspx", r.Headers.Location.OriginalString)
        Dim forged = Site.Client()
        ' The same cookie shape with a made-up token must be refused.
        forged.DefaultRequestHeaders.Add("Cookie", "Travel_System_Centralized_AutoLogin=username=signin&token=x")
        Assert.Equal("/admin/login.aspx", SiteFixture.GetPage(forged, "CityDictionaryview.aspx?DictionaryID=999").Headers.Location.OriginalString)
    End Sub
End Class
