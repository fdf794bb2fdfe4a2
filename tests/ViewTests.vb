''' <summary>
''' Checks the CityDictionary view page through signed-in clients. It covers the rendered fields
''' with their lookups and date format, and the export views. It also covers redirects to the list
''' for a missing record, a failing query, or missing view permission. The constructor seeds users,
''' a language and one record once per shared database. Messages set during a redirect are read back
''' from the next page the same client loads.
''' </summary>
<Collection("site")>
Public Class ViewTests
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.Site = site
        ' Only the viewer user is checked, so every row below goes in together on the first
        ' instance and never again.
        If Site.Scalar("SELECT COUNT(*) FROM [dbo].[Users] WHERE [UserName] = 'viewer'") = 0 Then
            Site.AddUser("viewer", "pw", 20, "CityDictionary", 32)
            ' The lister level gets other bits on the same table;
            ' UserWithoutViewPermissionGoesToTheList shows they do not permit viewing.
            Site.AddUser("lister", "pw", 21, "CityDictionary", 8)
            Site.Sql("INSERT INTO [dbo].[Language] ([LanguageID], [LanguageName]) VALUES (3, 'Arabic')")
            Dim adder = Site.Scalar("SELECT [UserID] FROM [dbo].[Users] WHERE [UserName] = 'viewer'")
            ' Record 41 refers to language 3 seeded above and to viewer as the adding user. 9999
            ' matches no user, so the page shows it unchanged.
            Site.Sql("INSERT INTO [dbo].[CityDictionary] VALUES (41, 5, 3, 'Cairo', 'On the Nile', 'Details here', @a, @d, 9999, NULL)", "@a", adder, "@d", New DateTime(2024, 3, 5, 14, 7, 0))
        End If
    End Sub

    <Fact>
    Public Sub ViewShowsTheRecordWithLookupsAndDates()
        Dim r = SiteFixture.GetPage(Site.SignedIn("viewer", "pw"), "CityDictionaryview.aspx?DictionaryID=41")
        Dim html = SiteFixture.Text(r)
        Assert.Equal(HttpStatusCode.OK, r.StatusCode)
        Assert.Contains(">Cairo</div>", html)
        Assert.Contains(">Arabic</div>", html)
        Assert.Contains(">Full viewer</div>", html)
        Assert.Contains(">9999</div>", html) ' an unknown user id stays as it is
        ' The date parameter comes back as year/month/day with 24-hour time and seconds.
        Assert.Contains(">2024/03/05 14:07:00</div>", html)
        Assert.Contains("class=""ewMenu""", html)
        Assert.Contains("CityDictionarylist.aspx", html)
        Assert.DoesNotContain("CityDictionaryedit.aspx", html) ' no edit permission
    End Sub

    <Fact>
    Public Sub UnknownOrMissingIdReturnsToTheListWithTheMessagePending()
        Dim c = Site.SignedIn("viewer", "pw")
        Assert.Equal("/admin/CityDictionarylist.aspx", SiteFixture.GetPage(c, "CityDictionaryview.aspx").Headers.Location.OriginalString)
        Assert.Equal("/admin/CityDictionarylist.aspx", SiteFixture.GetPage(c, "CityDictionaryview.aspx?DictionaryID=404").Headers.Location.OriginalString)
        ' The no-record message waits for the next page this client loads, here the login page.
        Assert.Contains("<p class=""ewErrorMessage"">No records found</p>", SiteFixture.Text(SiteFixture.GetPage(c, "login.aspx")))
    End Sub

    <Fact>
    Public Sub AFailingQueryShowsItsErrorNotNoRecord()
        Dim c = Site.SignedIn("viewer", "pw")
        ' Renaming the table makes the view's query fail. Finally restores it even when the assert
        ' fails, so later tests still find the table.
        Site.Sql("ALTER TABLE [dbo].[CityDictionary] RENAME TO [CityDictionaryAway]")
        Try
            Assert.Equal("/admin/CityDictionarylist.aspx", SiteFixture.GetPage(c, "CityDictionaryview.aspx?DictionaryID=41").Headers.Location.OriginalString)
        Finally
            Site.Sql("ALTER TABLE [dbo].[CityDictionaryAway] RENAME TO [CityDictionary]")
        End Try
        Dim html = SiteFixture.Text(SiteFixture.GetPage(c, "login.aspx"))
        ' The failure still redirects to the list, but the pending message must be the query's
        ' error, not the no-record text.
        Assert.Contains("<p class=""ewErrorMessage"">", html)
        Assert.DoesNotContain("No records found", html)
    End Sub

    <Fact>
    Public Sub UserWithoutViewPermissionGoesToTheList()
        Dim r = SiteFixture.GetPage(Site.SignedIn("lister", "pw"), "CityDictionaryview.aspx?DictionaryID=41")
        Assert.Equal("/admin/CityDictionarylist.aspx", r.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub PrinterFriendlyExportHasNoMenuOrLinks()
        Dim c = Site.SignedIn("viewer", "pw")
        Dim html = SiteFixture.Text(SiteFixture.GetPage(c, "CityDictionaryview.aspx?DictionaryID=41&export=print"))
        Assert.Contains(">Cairo</div>", html)
        Assert.DoesNotContain("class=""ewMenu""", html)
        ' Print export drops every link.
        Assert.DoesNotContain("<a ", html)
        Dim r = SiteFixture.GetPage(c, "CityDictionaryview.aspx?DictionaryID=41&export=excel")
        ' Excel export comes as a download named after the table and the record key.
        Assert.Equal("attachment; filename=CityDictionary_41.xls", r.Content.Headers.ContentDisposition.ToString())
    End Sub
End Class
