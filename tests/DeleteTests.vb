''' <summary>
''' Checks the CompanyTerms and HomeSection delete pages through HTTP against the shared site. A GET
''' or a POST without a_delete shows a confirm page for the chosen keys. A POST with a_delete=D
''' removes exactly the posted key_m rows and redirects to the list. An unknown key, or a user
''' without the right, changes nothing. The constructor seeds two users and ten rows once, and each
''' test touches only its own keys (7101-7105, 7201-7205).
''' </summary>
<Collection("site")>
Public Class DeleteTests
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.Site = site
        ' xUnit builds a new instance for each test, so the seeding is guarded by the deleter
        ' user's existence and runs only once per shared database; deleter gets 2 on both tables
        ' and keeper gets 8 + 32 on CompanyTerms alone, which the last test relies on not allowing
        ' a delete.
        If Site.Scalar("SELECT COUNT(*) FROM [dbo].[Users] WHERE [UserName] = 'deleter'") = 0 Then
            Site.AddUser("deleter", "pw", 70, "CompanyTerms", 2, "HomeSection", 2)
            Site.AddUser("keeper", "pw", 71, "CompanyTerms", 8 + 32)
            Site.Sql("INSERT INTO [dbo].[CompanyTerms] VALUES (7101, 'Terms 7101'), (7102, 'Terms 7102'), (7103, 'Terms 7103'), (7104, 'Terms 7104'), (7105, 'Terms 7105')")
            Site.Sql("INSERT INTO [dbo].[HomeSection] VALUES (7201, 'Title 7201', 'EN 7201', 3, 4, 1, 0, 0, 1), (7202, 'Title 7202', 'EN 7202', 5, 6, 0, 1, 1, 0), " &
                     "(7203, 'Title 7203', 'EN 7203', 0, 0, 0, 0, 0, 0), (7204, 'Title 7204', 'EN 7204', 0, 0, 0, 0, 0, 0), (7205, 'Title 7205', 'EN 7205', 0, 0, 0, 0, 0, 0)")
        End If
    End Sub

    ''' <summary>
    ''' The table and key are put straight into the SQL, so they must be the plain table and column
    ''' names from the test data.
    ''' </summary>
    Private Function Count(ByVal table As String, ByVal key As String, ByVal id As Integer) As Integer
        Return Site.Scalar("SELECT COUNT(*) FROM [dbo].[" & table & "] WHERE [" & key & "] = " & id)
    End Function

    ' Where a response redirects to, as a path
    Private Shared Function Target(ByVal r As HttpResponseMessage) As String
        ' Location is resolved against the request URI, so a relative or an absolute redirect
        ' gives the same path, without its query string.
        Return New Uri(r.RequestMessage.RequestUri, r.Headers.Location).AbsolutePath
    End Function

    <Fact>
    Public Sub CompanyTermsConfirmPageListsTheRecordOfTheQueryString()
        Dim r = SiteFixture.GetPage(Site.SignedIn("deleter", "pw"), "CompanyTermsdelete.aspx?CompanyID=7101")
        Dim html = SiteFixture.Text(r)
        Assert.Equal(HttpStatusCode.OK, r.StatusCode)
        Assert.Contains("<div>Terms 7101</div>", html)
        Assert.Contains("name=""key_m"" id=""key_m"" value=""7101""", html)
        Assert.DoesNotContain("Terms 7102", html)
    End Sub

    <Fact>
    Public Sub HomeSectionConfirmPageListsThePostedRecordsWithTheirFlags()
        Dim html = SiteFixture.Text(SiteFixture.Post(Site.SignedIn("deleter", "pw"), "HomeSectiondelete.aspx", "key_m", "7201", "key_m", "7202"))
        Assert.Contains("<div>Title 7201</div>", html)
        Assert.Contains("<div>EN 7202</div>", html)
        Assert.DoesNotContain("Title 7203", html)
        ' Show_AR, Show_EN, Special_AR, Special_EN of 7201 then 7202
        Dim boxes = Text.RegularExpressions.Regex.Matches(html, "<input type=""checkbox"" value=""(\d)""( checked)?").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value & m.Groups(2).Value)
        Assert.Equal({"1 checked", "0", "0", "1 checked", "0", "1 checked", "1 checked", "0"}, boxes)
    End Sub

    <Theory>
    <InlineData("CompanyTerms", "CompanyID", 7103, 7104, 7105)>
    <InlineData("HomeSection", "SectionID", 7203, 7204, 7205)>
    Public Sub PostedFormDeletesExactlyThoseAndReturnsToTheList(ByVal table As String, ByVal key As String, ByVal first As Integer, ByVal second As Integer, ByVal kept As Integer)
        Dim c = Site.SignedIn("deleter", "pw")
        Dim r = SiteFixture.Post(c, table & "delete.aspx?" & key & "=" & first, "a_delete", "D", "key_m", first.ToString(), "key_m", second.ToString())
        Assert.Equal("/admin/" & table & "list.aspx", Target(r))
        Assert.Equal(0, Count(table, key, first) + Count(table, key, second))
        Assert.Equal(1, Count(table, key, kept))
        ' The redirect is not followed, so the success message is expected on the next page this
        ' client fetches.
        Assert.Contains("<p class=""ewSuccessMessage"">Delete succeeded</p>", SiteFixture.Text(SiteFixture.GetPage(c, "login.aspx")))
    End Sub

    <Theory>
    <InlineData("CompanyTerms", "CompanyID")>
    <InlineData("HomeSection", "SectionID")>
    Public Sub UnknownKeyDeletesNothingAndReturnsToTheList(ByVal table As String, ByVal key As String)
        Dim c = Site.SignedIn("deleter", "pw")
        Dim before = Site.Scalar("SELECT COUNT(*) FROM [dbo].[" & table & "]")
        Assert.Equal("/admin/" & table & "list.aspx", Target(SiteFixture.GetPage(c, table & "delete.aspx?" & key & "=9999")))
        Assert.Equal("/admin/" & table & "list.aspx", Target(SiteFixture.Post(c, table & "delete.aspx", "a_delete", "D", "key_m", "9999")))
        Assert.Equal(before, Site.Scalar("SELECT COUNT(*) FROM [dbo].[" & table & "]"))
    End Sub

    <Fact>
    Public Sub UserWithoutDeletePermissionGoesToTheListAndDeletesNothing()
        ' 7102 is deleted by no other test, so it must still be there afterwards.
        Dim r = SiteFixture.Post(Site.SignedIn("keeper", "pw"), "CompanyTermsdelete.aspx", "a_delete", "D", "key_m", "7102")
        Assert.Equal("/admin/CompanyTermslist.aspx", Target(r))
        Assert.Equal(1, Count("CompanyTerms", "CompanyID", 7102))
    End Sub
End Class
