Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Base of the page objects: what every page object of a page shares, read through its
    ''' parent page.
    ''' </summary>
    Public Class AspNetMakerPage
        Implements IDisposable
        ''' <summary>
        ''' The page that owns this page object; Language, Security and Conn below read and write
        ''' its fields, so every page object of that page shares one set of them.
        ''' </summary>
        Protected m_ParentPage As AspNetMaker9_Travel_System_Centralized
        ''' <summary>
        ''' Set to the object itself by the table constructor; the parameterless constructor leaves
        ''' it Nothing.
        ''' </summary>
        Protected m_Page As AspNetMakerPage
        Protected m_PageID As String
        ''' <summary>
        ''' Built by the table constructor; for table CompanyTerms and pageID delete the type name
        ''' below becomes cCompanyTerms_delete.
        ''' </summary>
        Protected m_PageObjName As String
        Protected m_PageObjTypeName As String
        Protected m_TableName As String
        ''' <summary>
        ''' Not set here: each derived page assigns it in its own constructor, and PageUrl,
        ''' IsPageRequest, LoadRowValues and RenderRow read it, so it must be set before they run.
        ''' </summary>
        Protected m_Table As cTable
        ''' <summary>
        ''' IsPageRequest reads the posted token through this only when it is not Nothing.
        ''' </summary>
        Public ObjForm As cFormObj
        ''' <summary>
        ''' Written by ShowPageHeader and ShowPageFooter after their hooks may change it; an empty
        ''' value writes nothing.
        ''' </summary>
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ''' <summary>
        ''' Sets no parent page, so the members that go through ParentPage need m_ParentPage
        ''' assigned by a derived class first.
        ''' </summary>
        Public Sub New()
        End Sub

        ' A page object of a table's page, e.g. ("CompanyTerms", "delete") for CompanyTerms_delete
        Protected Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized, ByVal table As String, ByVal pageID As String)
            ' Stored before the Language and Conn lines below, since those properties read and
            ' write through ParentPage.
            m_ParentPage = APage
            m_Page = Me
            m_PageID = pageID
            m_PageObjName = table & "_" & pageID
            m_PageObjTypeName = "c" & m_PageObjName
            m_TableName = table
            ' Only creates these when the parent page has none, so a second page object of the
            ' same page reuses the language and connection already there.
            If Language Is Nothing Then Language = New cLanguage(Me)
            If Conn Is Nothing Then Conn = New cConnection
        End Sub

        Public ReadOnly Property ParentPage() As AspNetMaker9_Travel_System_Centralized
            Get
                Return m_ParentPage
            End Get
        End Property

        Public ReadOnly Property TableName() As String
            Get
                Return m_TableName
            End Get
        End Property

        Public ReadOnly Property PageObjName() As String
            Get
                Return m_PageObjName
            End Get
        End Property

        ''' <summary>
        ''' Forwards to the parent page's field, so setting it on any page object changes it for all
        ''' of them.
        ''' </summary>
        Public Property Language() As cLanguage
            Get
                Return ParentPage.Language
            End Get
            Set(ByVal value As cLanguage)
                ParentPage.Language = value
            End Set
        End Property

        ''' <summary>
        ''' CheckSecurity and the login page object each store a new security object here.
        ''' </summary>
        Public Property Security() As cAdvancedSecurity
            Get
                Return ParentPage.Security
            End Get
            Set(ByVal value As cAdvancedSecurity)
                ParentPage.Security = value
            End Set
        End Property

        ''' <summary>
        ''' Page_Terminate disposes this shared connection.
        ''' </summary>
        Public Property Conn() As cConnection
            Get
                Return ParentPage.Conn
            End Get
            Set(ByVal value As cConnection)
                ParentPage.Conn = value
            End Set
        End Property

        ' Pending messages, kept in Session until shown
        Property Message() As String
            Get
                ' Returns all text added so far; the setter appends and never replaces.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal value As String)
                ' Setting appends: with "Saved" pending, setting "Done" stores "Saved<br />Done";
                ' an empty value leaves the pending text unchanged.
                Dim sv As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sv, value)
                ew_Session("Travel_System_Centralized_Message") = sv
            End Set
        End Property

        ''' <summary>
        ''' Appends the same way as Message, under its own session key, so the three kinds build up
        ''' separately.
        ''' </summary>
        Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal value As String)
                Dim sv As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sv, value)
                ew_Session("Travel_System_Centralized_Failure_Message") = sv
            End Set
        End Property

        Property SuccessMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal value As String)
                Dim sv As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sv, value)
                ew_Session("Travel_System_Centralized_Success_Message") = sv
            End Set
        End Property

        ' Write the pending messages and clear them
        Sub ShowMessage()
            ' Each row holds the kind passed to Message_Showing, the session key and the CSS
            ' class; the order writes plain, then success, then failure messages.
            Dim kinds As String(,) = {{"", "Travel_System_Centralized_Message", "ewMessage"}, {"success", "Travel_System_Centralized_Success_Message", "ewSuccessMessage"}, {"failure", "Travel_System_Centralized_Failure_Message", "ewErrorMessage"}}
            For i As Integer = 0 To kinds.GetUpperBound(0)
                Dim sMessage As String = Convert.ToString(ew_Session(kinds(i, 1)))
                ' The hook gets the text ByRef, so an override may change or blank it before the
                ' empty check; a blanked message is not written and its session value is left as
                ' it was.
                Message_Showing(sMessage, kinds(i, 0))
                If ew_NotEmpty(sMessage) Then
                    ew_Write("<p class=""" & kinds(i, 2) & """>" & sMessage & "</p>")
                    ew_Session(kinds(i, 1)) = ""
                End If
            Next
        End Sub

        ' Page URL, ending in "?" or "&"
        Public ReadOnly Property PageUrl() As String
            Get
                ' For example CompanyTermsdelete.aspx?, or with the URL token and a TableVar of X,
                ' CompanyTermsdelete.aspx?t=X&, so callers can append parameters directly.
                Dim sUrl As String = ew_CurrentPage() & "?"
                If m_Table.UseTokenInUrl Then sUrl = sUrl & "t=" & m_Table.TableVar & "&"
                Return sUrl
            End Get
        End Property

        Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            ' The hook may rewrite the header ByRef before the empty check.
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
        End Sub

        Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
        End Sub

        ' Validate page request
        Function IsPageRequest() As Boolean
            ' Without a URL token every request counts as a request for this page.
            If Not m_Table.UseTokenInUrl Then Return True
            Dim bPageRequest As Boolean = False
            If ObjForm IsNot Nothing Then bPageRequest = (m_Table.TableVar = ObjForm.GetValue("t"))
            ' A non-empty t in the query string overrides the posted one; with neither present the
            ' result stays False.
            If ew_Get("t") <> "" Then bPageRequest = (m_Table.TableVar = ew_Get("t"))
            Return bPageRequest
        End Function

        ' Check sign-in and the given permission of the current table; a user without it goes
        ' to deniedUrl
        Protected Sub CheckSecurity(ByVal allowed As Func(Of Boolean), ByVal deniedUrl As String)
            ' A new security object on every call, stored on the parent page for the other page
            ' objects.
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                ' One-argument Response.Redirect ends the response, so the steps below run only
                ' for a signed-in user; the URL saved just before is where the login page returns.
                Page_Terminate("login.aspx")
            End If
            ' The user level of this page's table is loaded between its two events before allowed
            ' is called, so the callback can read the loaded permissions.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not allowed() Then
                Security.SaveLastUrl()
                Page_Terminate(deniedUrl)
            End If
            ' The user id is loaded last, only for a user who passed the permission check.
            Security.UserID_Loading()
            Security.LoadUserID()
            Security.UserID_Loaded()
        End Sub

        ' Load the table's fields from the recordset's current row
        Public Sub LoadRowValues(ByVal dr As SqlDataReader)
            ' A Nothing reader leaves every field's value as it was.
            If dr Is Nothing Then Exit Sub
            Dim row As OrderedDictionary = Conn.GetRow(dr)
            ' The hook sees the row before any field is filled from it.
            m_Table.Row_Selected(row)
            For Each fld As cField In m_Table.Fields
                ' OrderedDictionary gives Nothing for a missing key, so a field with no column of
                ' its FldName in the row gets Nothing.
                fld.DbValue = row(fld.FldName)
            Next
        End Sub

        ' Render the row: a view row shows each field's value, then the page's own view values
        Public Sub RenderRow()
            m_Table.Row_Rendering()
            ' Only this row type copies values to ViewValue and calls RenderViewValues; other
            ' types get the events only.
            If m_Table.RowType = 1 Then
                For Each fld As cField In m_Table.Fields
                    ' Copied before RenderViewValues, so an override starts from the raw values
                    ' and replaces only the fields it formats.
                    fld.ViewValue = fld.CurrentValue
                Next
                RenderViewValues()
            End If
            ' Row_Rendered runs for every row type except 6.
            If m_Table.RowType <> 6 Then m_Table.Row_Rendered()
        End Sub

        ' View values of a page's own (lookups, formats)
        Protected Overridable Sub RenderViewValues()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Terminates with no redirect, so the unload hooks still run and the connection is
            ' disposed.
            Page_Terminate("")
        End Sub

        ' Dispose the page's objects and redirect when a URL is given
        Public Sub Page_Terminate(ByVal url As String)
            ' Order: the page object's unload, the page's, then the redirect hook, and the
            ' connection is disposed before any redirect.
            Page_Unload()
            ParentPage.Page_Unloaded()
            Dim sRedirectUrl As String = url
            ' The hook may change the URL or clear it; a cleared URL means no redirect.
            Page_Redirecting(sRedirectUrl)
            Conn.Dispose()
            If ew_NotEmpty(sRedirectUrl) Then
                ' Output buffered so far is dropped so only the redirect is sent; RunPage turns
                ' buffering on.
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(sRedirectUrl)
            End If
        End Sub

        ' Page steps, run by the page's RunPage
        Public Overridable Sub Page_Init()
        End Sub

        ''' <summary>
        ''' RunPage calls Page_Init, sets the headers, then calls this; overrides do the page's work
        ''' here.
        ''' </summary>
        Public Overridable Sub Page_Main()
        End Sub

        ' Page events
        Public Overridable Sub Page_Load()
        End Sub

        Public Overridable Sub Page_Unload()
        End Sub

        ''' <summary>
        ''' ByRef so an override can change or cancel the target URL.
        ''' </summary>
        Overridable Sub Page_Redirecting(ByRef url As String)
        End Sub

        ''' <summary>
        ''' ByRef so an override can change or blank a message before ShowMessage writes it.
        ''' </summary>
        Overridable Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        Overridable Sub Page_DataRendering(ByRef header As String)
        End Sub

        Overridable Sub Page_DataRendered(ByRef footer As String)
        End Sub
    End Class

    ''' <summary>
    ''' Posted form values of the request.
    ''' </summary>
    Public Class cFormObj
        ''' <summary>
        ''' Reads the posted form only, never the query string.
        ''' </summary>
        Public Function GetValue(ByVal name As String) As String
            Return ew_Post(name)
        End Function
    End Class
End Class
