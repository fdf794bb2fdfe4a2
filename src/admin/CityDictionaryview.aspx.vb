' Shows one CityDictionary record, picked by the DictionaryID query-string value, as a read-only
' page. The outer page's Page_Load builds the nested page object, runs Page_Init to check login
' and view permission and to set the export state, then runs Page_Main to load the row and turn
' each field into a display value. Page_Unload disposes the nested object, which runs
' Page_Terminate to close the connection and both table objects. Status text travels between
' requests under three session keys, which ShowMessage writes out and then clears. A missing key,
' a missing record or a token mismatch redirects to CityDictionarylist.aspx.
#If Not EW_MD5_PASSWORD Then
Imports System.Web.Configuration
#End If
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Code-behind for the view page. Implementing IRequiresSessionState gives the page session access,
''' which the message properties need.
''' </summary>
Public Class CityDictionaryview
    Inherits AspNetMaker9_Travel_System_Centralized
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Nested page object. Page_Load creates it and Page_Unload disposes it, so it lives for one
    ''' request.
    ''' </summary>
    Public CityDictionary_view As cCityDictionary_view

    ' ---
    ' Page class
    ' ---
    Public Class cCityDictionary_view
        Inherits AspNetMakerPage
        Implements IDisposable

        Private RsWrk As ArrayList
        ''' <summary>
        ''' Scratch state reused by every lookup in RenderRow. Each lookup rebuilds sFilterWrk,
        ''' sWhereWrk and sSqlWrk and reopens drWrk, so one lookup's leftovers never reach the next.
        ''' </summary>
        Private drWrk As DbDataReader
        Private sSqlWrk As String
        Private sWhereWrk As String
        Private sFilterWrk As String
        Private arwrk As String()
        Private alwrk As ArrayList
        Private odwrk As OrderedDictionary
        Private armultiwrk As String()

        ' Page properties
        Public AddUrl As String = ""
        ''' <summary>
        ''' AddUrl, EditUrl, CopyUrl, DeleteUrl and ListUrl are copied from the table object in
        ''' RenderRow. The Export URLs are built once in the constructor.
        ''' </summary>
        Public EditUrl As String = ""
        Public CopyUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ListUrl As String = ""
        Public ExportPrintUrl As String = ""
        Public ExportHtmlUrl As String = ""
        Public ExportExcelUrl As String = ""
        Public ExportWordUrl As String = ""
        Public ExportXmlUrl As String = ""
        Public ExportCsvUrl As String = ""
        Public ExportPdfUrl As String = ""
        Public InlineAddUrl As String = ""
        Public InlineCopyUrl As String = ""
        Public InlineEditUrl As String = ""
        Public GridAddUrl As String = ""
        Public GridEditUrl As String = ""
        Public MultiDeleteUrl As String = ""
        Public MultiUpdateUrl As String = ""
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' Paging counters read and adjusted only by SetUpStartRec.
        ''' </summary>
        Public DisplayRecs As Integer
        Public StartRec As Integer
        Public StopRec As Integer
        Public TotalRecs As Integer
        Public RecRange As Integer
        Public RecCnt As Integer
        ''' <summary>
        ''' Key of the record shown, filled from the DictionaryID query value in the constructor and
        ''' again in Page_Main. The email export link serializes it.
        ''' </summary>
        Public RecKey As Hashtable = New Hashtable()
        Public SearchWhere As String = ""
        Public DbMasterFilter As String
        Public DbDetailFilter As String
        Public MasterRecordExists As Boolean
        ''' <summary>
        ''' Export links built in SetupExportOptions and rendered as span items separated by two
        ''' non-breaking spaces.
        ''' </summary>
        Public ExportOptions As cListOptions ' Export options
        Public Pager ' Pager

        ' Message
        Property Message() As String
            Get
                ' Returns the raw session value, which may be Nothing before any message has been
                ' set.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set
                ' Setting does not store Value directly. The current session text is read into sv
                ' and handed to ew_AddMessage with Value, and sv is stored back, so the session
                ' ends up holding whatever ew_AddMessage leaves in sv.
                Dim sv As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sv, Value)
                ew_Session("Travel_System_Centralized_Message") = sv
            End Set
        End Property

        ' Failure Message
        Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set
                ' Same read, combine and store-back sequence as Message, kept under its own
                ' session key.
                Dim sv As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sv, Value)
                ew_Session("Travel_System_Centralized_Failure_Message") = sv
            End Set
        End Property

        ' Success Message
        Property SuccessMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set
                ' Same read, combine and store-back sequence as Message, kept under the success
                ' key.
                Dim sv As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sv, Value)
                ew_Session("Travel_System_Centralized_Success_Message") = sv
            End Set
        End Property

        ' Show message
        Sub ShowMessage()
            ' Each of the three messages is read, offered to the Message_Showing hook (which may
            ' change it by reference), written as a paragraph with its own CSS class, and then
            ' cleared. An empty message writes nothing and leaves its key untouched.
            Dim sMessage As String = Message
            Me.Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ' Clearing the key after writing makes a message appear on one page only.
                ew_Session("Travel_System_Centralized_Message") = ""
            End If
            Dim sSuccessMessage As String = SuccessMessage
            Me.Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = ""
            End If
            Dim sErrorMessage As String = FailureMessage
            Me.Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = ""
            End If
        End Sub

        ' Page URL
        Public ReadOnly Property PageUrl() As String
            Get
                ' The result always ends in "?" or "&", so callers can append "name=value"
                ' directly. With the token on it reads "page?t=<TableVar>&"; without it, just
                ' "page?".
                Dim sUrl As String = ew_CurrentPage() & "?"
                If CityDictionary.UseTokenInUrl Then sUrl = sUrl & "t=" & CityDictionary.TableVar & "&"
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Sub ShowPageHeader()
            ' The Page_DataRendering hook may replace the header by reference before it is
            ' written.
            Dim sHeader As String = PageHeader
            Me.Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        ' Show Page Footer
        Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            ' The Page_DataRendered hook may replace the footer by reference before it is written.
            Me.Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        ' Validate page request
        Function IsPageRequest() As Boolean
            ' With the URL token on, a request counts only if its "t" value equals TableVar. The
            ' query-string value overrides the form value, and with neither present the result is
            ' False. With the token off, every request passes.
            If CityDictionary.UseTokenInUrl Then
                Dim bPageRequest As Boolean = False
                If Me.ObjForm IsNot Nothing Then
                    bPageRequest = (CityDictionary.TableVar = Me.ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    bPageRequest = (CityDictionary.TableVar = ew_Get("t"))
                End If
                Return bPageRequest
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Shadows the base property to return the parent already cast to this page type.
        ''' </summary>
        Public Shadows ReadOnly Property AspNetPage() As CityDictionaryview
            Get
                Return DirectCast(m_ParentPage, CityDictionaryview)
            End Get
        End Property

        ' CityDictionary table object
        Public Property CityDictionary() As cCityDictionary
            Get
                ' Reads and writes go through the parent page, so the outer page and this object
                ' share one table instance.
                Return ParentPage.CityDictionary
            End Get
            Set
                ParentPage.CityDictionary = Value
            End Set
        End Property

        ' Users table object
        Public Property Users() As cUsers
            Get
                Return ParentPage.Users
            End Get
            Set
                ParentPage.Users = Value
            End Set
        End Property

        ' Page constructor
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized) ' Constructor
            ' The page identifiers are set first. The language and table objects are then created
            ' only when the parent does not already hold them, so existing instances are reused.
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "view"
            m_PageObjName = "CityDictionary_view"
            m_PageObjTypeName = "cCityDictionary_view"

            ' Initialize language object
            If Me.Language Is Nothing Then Me.Language = New cLanguage(Me)

            ' Initialize table object
            If CityDictionary Is Nothing Then _
                CityDictionary = New cCityDictionary(Me)

            ' Initialize table object
            If Users Is Nothing Then _
                Users = New cUsers(Me)

            ' Table name (for backward compatibility)
            m_TableName = "CityDictionary"

            ' Save reference to last table object
            m_Table = CityDictionary
            ' Registers CityDictionary as the current table for shared helpers.
            CurrentTable = CityDictionary

            ' Export URLs
            Dim qs As String = ""
            ' A DictionaryID in the query string is recorded in RecKey and URL-encoded into qs.
            ' For example, DictionaryID=15 with PageUrl "CityDictionaryview.aspx?" gives an
            ' ExportPrintUrl of "CityDictionaryview.aspx?export=print&DictionaryID=15".
            If ew_NotEmpty(ew_Get("DictionaryID")) Then
                RecKey("DictionaryID") = ew_Get("DictionaryID")
                qs &= "&DictionaryID=" & ew_UrlEncode(RecKey("DictionaryID"))
            End If
            ExportPrintUrl = PageUrl & "export=print" & qs
            ExportHtmlUrl = PageUrl & "export=html" & qs
            ExportExcelUrl = PageUrl & "export=excel" & qs
            ExportWordUrl = PageUrl & "export=word" & qs
            ExportXmlUrl = PageUrl & "export=xml" & qs
            ExportCsvUrl = PageUrl & "export=csv" & qs
            ExportPdfUrl = PageUrl & "export=pdf" & qs

            ' Open connection
            If Conn Is Nothing Then Conn = New cConnection

            ' Export options
            ExportOptions = New cListOptions
            ' Each export link is wrapped in a span, and the links are joined by two non-breaking
            ' spaces.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"

        End Sub

        ' Page_Init
        Public Sub Page_Init()

            ' Security
            Security = New cAdvancedSecurity(Me)
            ' Auto-login is tried once. If the user is still not logged in, the current URL is
            ' saved so login can return here, and the request is redirected to login.aspx.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' Loads the user level for this table between the loading and loaded hooks. Login is
            ' checked again afterwards, since those steps run after the first check.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(Me.TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If

            ' Check permission
            If Not Security.CanView Then
                ' A logged-in user without view permission is sent to the list page instead of
                ' login.
                Security.SaveLastUrl()
                Page_Terminate("CityDictionarylist.aspx")
            End If
            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in session, between its two hooks.
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()
            ' An "export" query value takes precedence over a posted "exporttype". When neither is
            ' given, the current URL is kept as the return URL for a later export.
            If ew_Get("export") <> "" Then
                CityDictionary.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                CityDictionary.Export = ew_Post("exporttype")
            Else
                CityDictionary.ExportReturnUrl = ew_CurrentUrl()
            End If
            ' These globals carry the export type and file name to the response header code.
            gsExport = CityDictionary.Export ' Get export parameter, used in header
            gsExportFile = CityDictionary.TableVar ' Get export file, used in header
            ' The record key is appended to the export file name, with an underscore only if a
            ' name already exists. A TableVar of X and DictionaryID 15 give "X_15".
            If ew_Get("DictionaryID") <> "" Then
                If gsExportFile <> "" Then gsExportFile &= "_"
                gsExportFile &= ew_Get("DictionaryID")
            End If

            ' Setup export options
            SetupExportOptions()
            ' SetupExportOptions must run after Export is set, because it hides every option when
            ' Export is non-empty. The parent's Page_Loading and then the local Page_Load hook
            ' follow.
            ParentPage.Page_Loading()
            Page_Load()
        End Sub

        ' Dispose
        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Passing an empty URL runs the full cleanup without redirecting.
            Page_Terminate("")
        End Sub

        ' Page_Terminate
        Public Sub Page_Terminate(ByVal url As String)
            ' The order is: unload hooks, then the Page_Redirecting hook (which may change the
            ' target by reference), then disposal of the connection and both table objects, and
            ' finally the redirect if a target remains.
            Page_Unload()
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Dim sRedirectUrl As String = url
            Page_Redirecting(sRedirectUrl)
            Conn.Dispose()
            CityDictionary.Dispose()
            Users.Dispose()
            If ew_NotEmpty(sRedirectUrl) Then
                ' Clearing first drops any buffered output, so only the redirect is sent.
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(sRedirectUrl)
            End If
        End Sub

        ' Page main processing
        Sub Page_Main()
            ' sReturnUrl gathers every reason to leave. If it is still empty after the checks, the
            ' row is rendered.
            Dim sReturnUrl As String = ""
            Dim bMatchRecord As Boolean = False
            If IsPageRequest() Then ' Validate request
                ' The key goes into the field's QueryStringValue, which LoadRow's key filter uses,
                ' and into RecKey. Without a key, the request returns to the list.
                If ew_Get("DictionaryID") <> "" Then
                    CityDictionary.DictionaryID.QueryStringValue = ew_Get("DictionaryID")
                    RecKey("DictionaryID") = CityDictionary.DictionaryID.QueryStringValue
                Else
                    sReturnUrl = "CityDictionarylist.aspx" ' Return to list
                End If

                ' Get action
                CityDictionary.CurrentAction = "I" ' Display form
                ' CurrentAction is forced to "I" just above, so this Select always takes the
                ' load-and-display branch.
                Select Case CityDictionary.CurrentAction
                    Case "I" ' Get a record to display
                        If Not LoadRow() Then ' Load record based on key
                            ' "NoRecord" is set only when no other message is pending, so an
                            ' exception message recorded by LoadRow is shown instead.
                            If ew_Empty(SuccessMessage) AndAlso ew_Empty(FailureMessage) Then _
                                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                            sReturnUrl = "CityDictionarylist.aspx" ' No matching record, return to list
                        End If
                End Select
            Else
                sReturnUrl = "CityDictionarylist.aspx" ' Not page request, return to list
            End If
            If sReturnUrl <> "" Then
                ' Leaves through Page_Terminate so cleanup and the redirect hook run before
                ' redirecting.
                Page_Terminate(sReturnUrl)
            End If

            ' Render row
            CityDictionary.RowType = 1 ' View row
            ' RowType must be 1 before RenderRow, because only that branch fills the view values.
            ' Attributes are reset first so earlier settings do not carry over.
            CityDictionary.ResetAttrs()
            RenderRow()
        End Sub

        ' Set up starting record parameters
        Sub SetUpStartRec()
            ' A zero DisplayRecs means all records are on one page, so no start position is
            ' computed.
            If DisplayRecs = 0 Then Exit Sub ' Display all records

            ' Check for a START parameter
            If IsPageRequest() Then
                ' A "start" value takes precedence over "pageno". Example with DisplayRecs 10 and
                ' TotalRecs 45: pageno 7 gives 61, which is at or past the last page start
                ' ((45-1)\10)*10+1 = 41, so it is clamped to 41.
                If ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start")) Then
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    CityDictionary.StartRecordNumber = StartRec
                ElseIf ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno")) Then ' Check for a PAGE parameter
                    Dim pageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    StartRec = (pageNo - 1) * DisplayRecs + 1
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    CityDictionary.StartRecordNumber = StartRec
                End If
            End If
            ' StartRec is re-read from the table even when no parameter arrived, so a previously
            ' stored position applies.
            StartRec = CityDictionary.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                ' Worked cases with DisplayRecs 10 and TotalRecs 45: 0 becomes 1; 50 exceeds 45
                ' and becomes 41; 23 is off a page boundary ((23-1) Mod 10 = 2) and becomes
                ' ((22)\10)*10+1 = 21.
                StartRec = 1 ' Reset start record counter
                CityDictionary.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to last page first record
                CityDictionary.StartRecordNumber = StartRec
            ElseIf ((StartRec - 1) Mod DisplayRecs) <> 0 Then
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to page boundary
                CityDictionary.StartRecordNumber = StartRec
            End If
        End Sub

        ' Load row based on key values
        Function LoadRow() As Boolean
            Dim dr As SqlDataReader = Nothing

            ' Set up filter (WHERE Clause)
            Dim sFilter As String = CityDictionary.KeyFilter
            ' The Row_Selecting hook may rewrite the key filter by reference before it becomes
            ' CurrentFilter, which is assigned before SQL is read.
            CityDictionary.Row_Selecting(sFilter)

            ' Load SQL based on filter
            CityDictionary.CurrentFilter = sFilter
            Dim sSql As String = CityDictionary.SQL
            Try
                dr = Conn.GetTempDataReader(sSql)
                ' Only the first row is used. An empty result returns False, so the caller sets
                ' "NoRecord" and redirects.
                If Not dr.Read() Then
                    Return False
                Else
                    LoadRowValues(dr)
                    Return True
                End If
            Catch e As Exception
                ' An error while reading is reported as False with its own message, which keeps
                ' the caller from adding "NoRecord".
                FailureMessage = e.Message
                Return False
            Finally
                ' The Finally block closes the temporary reader on every path, including the
                ' returns inside Try.
                Conn.CloseTempDataReader()
            End Try
        End Function

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            Dim row As OrderedDictionary
            ' A Nothing reader leaves the field values as they were.
            If dr Is Nothing Then Exit Sub
            ' Row_Selected receives the row dictionary before the values are copied, so it can
            ' alter them. The column "Name" maps to the field zName.
            row = Conn.GetRow(dr)

            ' Call Row Selected event
            CityDictionary.Row_Selected(row)
            CityDictionary.DictionaryID.DbValue = row("DictionaryID")
            CityDictionary.CityID.DbValue = row("CityID")
            CityDictionary.LanguageID.DbValue = row("LanguageID")
            CityDictionary.zName.DbValue = row("Name")
            CityDictionary.Summary.DbValue = row("Summary")
            CityDictionary.Details.DbValue = row("Details")
            CityDictionary.UserID_Add.DbValue = row("UserID_Add")
            CityDictionary.Date_Add.DbValue = row("Date_Add")
            CityDictionary.UserID_Edit.DbValue = row("UserID_Edit")
            CityDictionary.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()

            ' Initialize URLs
            AddUrl = CityDictionary.AddUrl
            ' The URLs are taken from the table object on each render, so they reflect the key
            ' just loaded.
            EditUrl = CityDictionary.EditUrl
            CopyUrl = CityDictionary.CopyUrl
            DeleteUrl = CityDictionary.DeleteUrl
            ListUrl = CityDictionary.ListUrl

            ' Call Row_Rendering event
            CityDictionary.Row_Rendering()

            ' Common render codes for all row types
            ' ---------
            ' Render row
            ' ---------

            If CityDictionary.RowType = 1 Then ' View row

                ' DictionaryID
                CityDictionary.DictionaryID.ViewValue = CityDictionary.DictionaryID.CurrentValue
                ' Plain fields show their current value unchanged, with no custom attributes.
                CityDictionary.DictionaryID.ViewCustomAttributes = ""

                ' CityID
                CityDictionary.CityID.ViewValue = CityDictionary.CityID.CurrentValue
                CityDictionary.CityID.ViewCustomAttributes = ""

                ' LanguageID
                If ew_NotEmpty(CityDictionary.LanguageID.CurrentValue) Then
                    ' For a LanguageID of 3 the query built is "SELECT [LanguageName] FROM
                    ' [dbo].[Language] WHERE ([LanguageID] = 3) ORDER BY [LanguageName] Asc". The
                    ' value, passed through ew_AdjustSql, is inserted unquoted.
                    sFilterWrk = "[LanguageID] = " & ew_AdjustSql(CityDictionary.LanguageID.CurrentValue) & ""
                    sSqlWrk = "SELECT [LanguageName] FROM [dbo].[Language]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then _
                            sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then _
                        sSqlWrk &= " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [LanguageName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' The first matching name is displayed. If no row matches, the raw ID is
                    ' shown, and an empty ID shows DBNull.
                    If drWrk.Read() Then
                        CityDictionary.LanguageID.ViewValue = drWrk("LanguageName")
                    Else
                        CityDictionary.LanguageID.ViewValue = CityDictionary.LanguageID.CurrentValue
                    End If
                    ' The temporary reader is closed before the next lookup opens one of its own.
                    Conn.CloseTempDataReader()
                Else
                    CityDictionary.LanguageID.ViewValue = System.DBNull.Value
                End If
                CityDictionary.LanguageID.ViewCustomAttributes = ""

                ' Name
                CityDictionary.zName.ViewValue = CityDictionary.zName.CurrentValue
                CityDictionary.zName.ViewCustomAttributes = ""

                ' Summary
                CityDictionary.Summary.ViewValue = CityDictionary.Summary.CurrentValue
                CityDictionary.Summary.ViewCustomAttributes = ""

                ' Details
                CityDictionary.Details.ViewValue = CityDictionary.Details.CurrentValue
                CityDictionary.Details.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(CityDictionary.UserID_Add.CurrentValue) Then
                    ' Resolves the creator's user ID to FullName. There is no ORDER BY, and an
                    ' unmatched ID falls back to the raw value.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(CityDictionary.UserID_Add.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then _
                            sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then _
                        sSqlWrk &= " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CityDictionary.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        CityDictionary.UserID_Add.ViewValue = CityDictionary.UserID_Add.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CityDictionary.UserID_Add.ViewValue = System.DBNull.Value
                End If
                CityDictionary.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                CityDictionary.Date_Add.ViewValue = CityDictionary.Date_Add.CurrentValue
                ' The raw date is copied first and then replaced by its ew_FormatDateTime
                ' rendering in format 11.
                CityDictionary.Date_Add.ViewValue = ew_FormatDateTime(CityDictionary.Date_Add.ViewValue, 11)
                CityDictionary.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(CityDictionary.UserID_Edit.CurrentValue) Then
                    ' Same FullName lookup as the creator, applied to the last editor's ID.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(CityDictionary.UserID_Edit.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then _
                            sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then _
                        sSqlWrk &= " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CityDictionary.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        CityDictionary.UserID_Edit.ViewValue = CityDictionary.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CityDictionary.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                CityDictionary.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                CityDictionary.Date_Edit.ViewValue = CityDictionary.Date_Edit.CurrentValue
                ' Same two-step formatting as Date_Add.
                CityDictionary.Date_Edit.ViewValue = ew_FormatDateTime(CityDictionary.Date_Edit.ViewValue, 11)
                CityDictionary.Date_Edit.ViewCustomAttributes = ""

                ' View refer script
                ' DictionaryID

                CityDictionary.DictionaryID.LinkCustomAttributes = ""
                ' Every field gets an empty href, tooltip and link attributes, so no value renders
                ' as a link.
                CityDictionary.DictionaryID.HrefValue = ""
                CityDictionary.DictionaryID.TooltipValue = ""

                ' CityID
                CityDictionary.CityID.LinkCustomAttributes = ""
                CityDictionary.CityID.HrefValue = ""
                CityDictionary.CityID.TooltipValue = ""

                ' LanguageID
                CityDictionary.LanguageID.LinkCustomAttributes = ""
                CityDictionary.LanguageID.HrefValue = ""
                CityDictionary.LanguageID.TooltipValue = ""

                ' Name
                CityDictionary.zName.LinkCustomAttributes = ""
                CityDictionary.zName.HrefValue = ""
                CityDictionary.zName.TooltipValue = ""

                ' Summary
                CityDictionary.Summary.LinkCustomAttributes = ""
                CityDictionary.Summary.HrefValue = ""
                CityDictionary.Summary.TooltipValue = ""

                ' Details
                CityDictionary.Details.LinkCustomAttributes = ""
                CityDictionary.Details.HrefValue = ""
                CityDictionary.Details.TooltipValue = ""

                ' UserID_Add
                CityDictionary.UserID_Add.LinkCustomAttributes = ""
                CityDictionary.UserID_Add.HrefValue = ""
                CityDictionary.UserID_Add.TooltipValue = ""

                ' Date_Add
                CityDictionary.Date_Add.LinkCustomAttributes = ""
                CityDictionary.Date_Add.HrefValue = ""
                CityDictionary.Date_Add.TooltipValue = ""

                ' UserID_Edit
                CityDictionary.UserID_Edit.LinkCustomAttributes = ""
                CityDictionary.UserID_Edit.HrefValue = ""
                CityDictionary.UserID_Edit.TooltipValue = ""

                ' Date_Edit
                CityDictionary.Date_Edit.LinkCustomAttributes = ""
                CityDictionary.Date_Edit.HrefValue = ""
                CityDictionary.Date_Edit.TooltipValue = ""
            End If

            ' Call Row Rendered event
            If CityDictionary.RowType <> 6 Then CityDictionary.Row_Rendered()
        End Sub

        ' Setup export options
        Sub SetupExportOptions()
            ' All eight options are built, but only print is visible. SetupExportOptions runs
            ' after the constructor has built the export URLs.
            Dim item As cListOption

            ' Printer friendly
            item = ExportOptions.Add("print")
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = True

            ' Export to Excel
            item = ExportOptions.Add("excel")
            item.Body = "<a href=""" & ExportExcelUrl & """>" & Language.Phrase("ExportToExcel") & "</a>"
            item.Visible = False

            ' Export to Word
            item = ExportOptions.Add("word")
            item.Body = "<a href=""" & ExportWordUrl & """>" & Language.Phrase("ExportToWord") & "</a>"
            item.Visible = False

            ' Export to Html
            item = ExportOptions.Add("html")
            item.Body = "<a href=""" & ExportHtmlUrl & """>" & Language.Phrase("ExportToHtml") & "</a>"
            item.Visible = False

            ' Export to Xml
            item = ExportOptions.Add("xml")
            item.Body = "<a href=""" & ExportXmlUrl & """>" & Language.Phrase("ExportToXml") & "</a>"
            item.Visible = False

            ' Export to Csv
            item = ExportOptions.Add("csv")
            item.Body = "<a href=""" & ExportCsvUrl & """>" & Language.Phrase("ExportToCsv") & "</a>"
            item.Visible = False

            ' Export to Pdf
            item = ExportOptions.Add("pdf")
            item.Body = "<a href=""" & ExportPdfUrl & """>" & Language.Phrase("ExportToPDF") & "</a>"
            item.Visible = False

            ' Export to Email
            item = ExportOptions.Add("email")
            ' The email link passes RecKey as JSON, so the dialog receives the DictionaryID
            ' captured in the constructor.
            item.Body = "<a name=""emf_CityDictionary"" id=""emf_CityDictionary"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_CityDictionary',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options for export
            If ew_NotEmpty(CityDictionary.Export) Then
                ' While an export is running, every option is hidden so no links appear in the
                ' exported output.
                ExportOptions.HideAllOptions()
            End If
        End Sub

        ' Export PDF
        Sub ExportPDF(ByVal html As String)

            ' Remove all images in temp folder after writing
            ew_DeleteTmpImages()
            ' Temporary images are deleted, a notice is written and the response is ended.
            ew_Write("Missing PDF Export extension.")
            ew_End()
        End Sub

        ' Page Load event
        Public Sub Page_Load()
        End Sub

        ' Page_Unload event
        Public Sub Page_Unload()
        End Sub

        ' Page Redirecting event
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        ' Message Showing event
        ' type = ""|"success"|"failure"
        Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        ' Page Data Rendering event
        Sub Page_DataRendering(ByRef header As String)
        End Sub

        ' Page Data Rendered event
        Sub Page_DataRendered(ByRef footer As String)
        End Sub
    End Class
    ' End Page class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The nested page must be built and registered as CurrentPage before Page_Init. Page_Init
        ' runs its login and permission redirects before any data is loaded in Page_Main.
        CityDictionary_view = New cCityDictionary_view(Me)
        CurrentPage = CityDictionary_view
        CityDictionary_view.Page_Init()
        ' Buffering is switched on before the header and body are written, so Page_Terminate's
        ' Response.Clear can drop that output before a redirect.
        Response.Buffer = True
        ew_Header(False)
        CityDictionary_view.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Nothing check covers a request that failed before the page object was created.
        ' Dispose runs Page_Terminate with no redirect to release the connection and tables.
        If Not CityDictionary_view Is Nothing Then
            CityDictionary_view.Dispose()
        End If
    End Sub
End Class
