''' <summary>
''' The TransportCompany and Company_About list pages, through HTTP.
''' Their users have levels 50 to 55; each test writes the rows it reads.
''' </summary>
<Collection("site")>
Public Class ListTests
    ''' <summary>
    ''' The fixture is shared by every class in the site collection, so the database outlives each
    ''' test.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.Site = site
    End Sub

    ' TransportCompany rows tc01..tcNN (keys 1..N, Sort (2 * key) Mod 5, the first one shown),
    ' added by the user on 2024/01/02 03:04:05
    Private Sub AddCompanies(ByVal count As Integer, ByVal addedBy As String)
        ' Emptying the table first keeps rows from other tests out; the insert takes UserID_Add
        ' from the named user's row, so a name not in Users inserts nothing.
        Site.Sql("DELETE FROM [dbo].[TransportCompany]")
        For i = 1 To count
            Site.Sql("INSERT INTO [dbo].[TransportCompany] ([TransportCompanyID], [TransportCompanyName], [Sort], [Show], [UserID_Add], [Date_Add]) " &
                     "SELECT @id, @name, @sort, @show, [UserID], @date FROM [dbo].[Users] WHERE [UserName] = @user",
                     "@id", i, "@name", "tc" & i.ToString("00"), "@sort", (2 * i) Mod 5, "@show", i = 1, "@date", New Date(2024, 1, 2, 3, 4, 5), "@user", addedBy)
        Next
    End Sub

    ''' <summary>
    ''' Returns the tc or about names in page order, joined by commas, or an empty string when the
    ''' page has none.
    ''' </summary>
    Private Shared Function Names(ByVal html As String) As String
        Return String.Join(",", Text.RegularExpressions.Regex.Matches(html, "<div>((?:tc|about)\d\d)</div>").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value))
    End Function

    Private Shared Function Page(ByVal client As HttpClient, ByVal url As String) As String
        Return SiteFixture.Text(SiteFixture.GetPage(client, url))
    End Function

    <Fact>
    Public Sub ListsRowsWithTheLinksThePermissionsAllow()
        ' With 8, 32 and 2 the page shows view and delete links but no edit or add link; only tc01
        ' has Show set, so exactly one checked box is expected.
        Site.AddUser("list50", "pw", 50, "TransportCompany", 8 Or 32 Or 2)
        AddCompanies(2, "list50")
        Dim html = Page(Site.SignedIn("list50", "pw"), "TransportCompanylist.aspx")
        Assert.Equal("tc01,tc02", Names(html))
        Assert.Contains("<div>Full list50</div>", html)
        Assert.Contains("<div>2024/01/02 03:04:05</div>", html)
        Assert.Single(Text.RegularExpressions.Regex.Matches(html, "<input type=""checkbox"" value=""1"" checked"))
        Assert.Contains("href=""TransportCompanyview.aspx?TransportCompanyID=2""", html)
        Assert.Contains("href=""TransportCompanydelete.aspx?TransportCompanyID=2""", html)
        Assert.DoesNotContain("TransportCompanyedit.aspx", html)
        Assert.DoesNotContain("TransportCompanyadd.aspx", html)
    End Sub

    <Fact>
    Public Sub PagesByStartPagenoAndRecordsPerPageKeptInTheSession()
        Site.AddUser("list51", "pw", 51, "TransportCompany", 8 Or 32)
        ' 25 rows at 20 per page leave tc21 to tc25 for the second page, reached both by start=21
        ' and by pageno=2; start=1 in between moves back to the first page, so the pageno request
        ' does not just reuse the stored start.
        AddCompanies(25, "list51")
        Dim client = Site.SignedIn("list51", "pw")
        Dim html = Page(client, "TransportCompanylist.aspx")
        Assert.Equal(20, Names(html).Split(","c).Length)
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;25", html)
        Assert.Equal("tc21,tc22,tc23,tc24,tc25", Names(Page(client, "TransportCompanylist.aspx?start=21")))
        Page(client, "TransportCompanylist.aspx?start=1")
        Assert.Equal("tc21,tc22,tc23,tc24,tc25", Names(Page(client, "TransportCompanylist.aspx?pageno=2")))
        ' RecPerPage is sent once, and the plain request that follows must still show 10 rows.
        Page(client, "TransportCompanylist.aspx?RecPerPage=10")
        html = Page(client, "TransportCompanylist.aspx")
        Assert.Equal(10, Names(html).Split(","c).Length)
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;10&nbsp;of&nbsp;25", html)
        ' Printer friendly: every record, without pager and row links
        html = Page(client, "TransportCompanylist.aspx?export=print")
        Assert.Equal(25, Names(html).Split(","c).Length)
        Assert.DoesNotContain("ewpagerform", html)
        Assert.DoesNotContain("TransportCompanyview.aspx", html)
    End Sub

    <Fact>
    Public Sub SortsByAColumnAndTheSecondClickTurnsItAround()
        Site.AddUser("list52", "pw", 52, "TransportCompany", 8)
        AddCompanies(3, "list52")
        Dim client = Site.SignedIn("list52", "pw")
        ' Sort values are 2, 4 and 1 for keys 1, 2 and 3, so ascending gives tc03, tc01, tc02.
        Dim html = Page(client, "TransportCompanylist.aspx?order=Sort&ordertype=ASC")
        Assert.Equal("tc03,tc01,tc02", Names(html))
        Assert.Contains("sortup.gif", html)
        ' The second request follows the URL the column header offers, whatever ordertype it
        ' carries, and expects the reverse order.
        Dim again = Text.RegularExpressions.Regex.Match(html, "ew_Sort\(event,'(TransportCompanylist\.aspx\?order=Sort&ordertype=\w+)'").Groups(1).Value
        html = Page(client, again)
        Assert.Equal("tc02,tc01,tc03", Names(html))
        Assert.Contains("sortdown.gif", html)
        ' The sort is kept in the session
        Assert.Equal("tc02,tc01,tc03", Names(Page(client, "TransportCompanylist.aspx")))
    End Sub

    <Fact>
    Public Sub ShowsNoPermissionWithoutTheListRight()
        ' Without 8 the page refuses, and Names returns an empty string because no row is
        ' rendered.
        Site.AddUser("list53", "pw", 53, "TransportCompany", 32 Or 1)
        AddCompanies(2, "list53")
        Dim html = Page(Site.SignedIn("list53", "pw"), "TransportCompanylist.aspx")
        Assert.Contains("You do not have permission to access this page", html)
        Assert.Equal("", Names(html))
    End Sub

    <Fact>
    Public Sub CompanyAboutListsRowsAndTheDetailAddLinkOnlyWithItsAddRight()
        Site.Sql("DELETE FROM [dbo].[Company_About]")
        ' Names matches about01 in the Title_Unused column; the row is written here after the
        ' table is cleared.
        Site.Sql("INSERT INTO [dbo].[Company_About] ([AboutID], [Title_Unused], [Sort], [Show]) VALUES (1, @t, 1, @s)", "@t", "about01", "@s", True)
        ' Both users have 8 Or 1 on Company_About; only list54 also has 1 on
        ' Company_AboutDictionary, and only its add link carries showdetail for that detail table.
        Site.AddUser("list54", "pw", 54, "Company_About", 8 Or 1, "Company_AboutDictionary", 1)
        Site.AddUser("list55", "pw", 55, "Company_About", 8 Or 1)
        Dim html = Page(Site.SignedIn("list54", "pw"), "Company_Aboutlist.aspx")
        Assert.Equal("about01", Names(html))
        Assert.Contains("href=""Company_Aboutadd.aspx?showdetail=Company_AboutDictionary""", html)
        html = Page(Site.SignedIn("list55", "pw"), "Company_Aboutlist.aspx")
        Assert.Equal("about01", Names(html))
        Assert.Contains("href=""Company_Aboutadd.aspx""", html)
        Assert.DoesNotContain("showdetail", html)
    End Sub
End Class
