''' <summary>
''' Base class of every page of the site. It holds the objects a request shares (language,
''' security, connection and table objects), the request globals and the shared ew_* helpers.
''' </summary>
Partial Public Class AspNetMaker9_Travel_System_Centralized
    Inherits System.Web.UI.Page

    ' Objects shared by the page and its page object
    Public Language As cLanguage
    Public Security As cAdvancedSecurity
    Public Conn As cConnection

    ' Request globals, kept per request
    Private Shared Property RequestItem(ByVal name As String) As Object
        Get
            Return HttpContext.Current.Items(name)
        End Get
        Set(ByVal value As Object)
            HttpContext.Current.Items(name) = value
        End Set
    End Property

    Public Shared Property gsExport() As String
        Get
            Return Convert.ToString(RequestItem("gsExport"))
        End Get
        Set(ByVal value As String)
            RequestItem("gsExport") = value
        End Set
    End Property

    Public Shared Property gsExportFile() As String
        Get
            Return Convert.ToString(RequestItem("gsExportFile"))
        End Get
        Set(ByVal value As String)
            RequestItem("gsExportFile") = value
        End Set
    End Property

    Public Shared Property CurrentPage() As AspNetMakerPage
        Get
            Return RequestItem("CurrentPage")
        End Get
        Set(ByVal value As AspNetMakerPage)
            RequestItem("CurrentPage") = value
        End Set
    End Property

    Public Shared Property CurrentTable() As cTable
        Get
            Return RequestItem("CurrentTable")
        End Get
        Set(ByVal value As cTable)
            RequestItem("CurrentTable") = value
        End Set
    End Property

    ' Run a page object's steps: the work of a page's Page_Load
    Protected Sub RunPage(ByVal pageObj As AspNetMakerPage)
        CurrentPage = pageObj
        pageObj.Page_Init()
        Response.Buffer = True
        ew_Header(False)
        pageObj.Page_Main()
    End Sub

    ' Page Loading event
    Public Sub Page_Loading()
    End Sub

    ' Page Unloaded event
    Public Sub Page_Unloaded()
    End Sub

    ' The precompiled pages read their static markup from a string resource that the site does not
    ' carry; these let those calls pass and write nothing.
    Protected Shadows Function ReadStringResource() As Object
        Return Nothing
    End Function

    Protected Shadows Sub SetStringResourcePointer(ByVal stringResource As Object, ByVal maxResourceOffset As Integer)
    End Sub

    Protected Shadows Sub WriteUTF8ResourceString(ByVal output As HtmlTextWriter, ByVal offset As Integer, ByVal size As Integer, ByVal fAsciiOnly As Boolean)
    End Sub

    ' ---
    ' Shared helpers
    ' ---
    Public Shared Function ew_Empty(ByVal value As Object) As Boolean
        Return value Is Nothing OrElse IsDBNull(value) OrElse Convert.ToString(value) = ""
    End Function

    Public Shared Function ew_NotEmpty(ByVal value As Object) As Boolean
        Return Not ew_Empty(value)
    End Function

    Public Shared Function ew_Get(ByVal name As String) As String
        Return Convert.ToString(HttpContext.Current.Request.QueryString(name))
    End Function

    Public Shared Function ew_Post(ByVal name As String) As String
        Return Convert.ToString(HttpContext.Current.Request.Form(name))
    End Function

    Public Shared Property ew_Session(ByVal name As String) As Object
        Get
            Return HttpContext.Current.Session(name)
        End Get
        Set(ByVal value As Object)
            HttpContext.Current.Session(name) = value
        End Set
    End Property

    Public Shared Sub ew_Write(ByVal value As Object)
        HttpContext.Current.Response.Write(value)
    End Sub

    Public Shared Sub ew_End()
        HttpContext.Current.Response.End()
    End Sub

    Public Shared Function ew_ConvertToInt(ByVal value As Object) As Integer
        Dim result As Integer
        If Integer.TryParse(Convert.ToString(value), result) Then Return result
        Return 0
    End Function

    ' Append a message to the pending one
    Public Shared Sub ew_AddMessage(ByRef msg As String, ByVal msgtoadd As String)
        If ew_Empty(msgtoadd) Then Exit Sub
        If ew_NotEmpty(msg) Then msg &= "<br />"
        msg &= msgtoadd
    End Sub

    ' Make a value safe inside a quoted SQL literal
    Public Shared Function ew_AdjustSql(ByVal value As Object) As String
        Return Convert.ToString(value).Trim().Replace("'", "''")
    End Function

    Public Shared Sub ew_SetAttr(ByVal attrs As Hashtable, ByVal values As String(,))
        For i As Integer = 0 To values.GetUpperBound(0)
            attrs(values(i, 0)) = values(i, 1)
        Next
    End Sub

    Public Shared Function ew_HtmlEncode(ByVal value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    Public Shared Function ew_UrlEncode(ByVal value As Object) As String
        Return HttpUtility.UrlEncode(Convert.ToString(value))
    End Function

    Public Shared Function ew_BtnCaption(ByVal caption As String) As String
        Return ew_HtmlEncode(caption)
    End Function

    ' Format a date; 11 is date and time (yyyy/MM/dd HH:mm:ss)
    Public Shared Function ew_FormatDateTime(ByVal value As Object, ByVal namedFormat As Integer) As Object
        If Not IsDate(value) Then Return value
        Dim dt As Date = Convert.ToDateTime(value)
        Select Case namedFormat
            Case 11
                Return dt.ToString("yyyy\/MM\/dd HH:mm:ss")
            Case Else
                Return dt.ToString()
        End Select
    End Function

    ' Key values as a JSON object, encoded for an HTML attribute
    Public Shared Function ew_ArrayToJsonAttr(ByVal values As Hashtable) As String
        Dim items As New List(Of String)
        For Each entry As DictionaryEntry In values
            items.Add("""" & Convert.ToString(entry.Key) & """:""" & Convert.ToString(entry.Value).Replace("\", "\\").Replace("""", "\""") & """")
        Next
        Return ew_HtmlEncode("{" & String.Join(",", items.ToArray()) & "}")
    End Function

    ' Response headers of a page; no caching unless asked
    Public Shared Sub ew_Header(ByVal cache As Boolean)
        Dim response As HttpResponse = HttpContext.Current.Response
        If Not cache Then
            response.Cache.SetCacheability(HttpCacheability.NoCache)
            response.Cache.SetNoStore()
        End If
        response.ContentType = "text/html"
        response.Charset = "utf-8"
    End Sub

    ' Remove the images written to the session's temporary folder
    Public Shared Sub ew_DeleteTmpImages()
        Dim folder As String = HttpContext.Current.Server.MapPath("~/admin/tmp/" & HttpContext.Current.Session.SessionID)
        If System.IO.Directory.Exists(folder) Then System.IO.Directory.Delete(folder, True)
    End Sub

    ' Current URL (path and query string)
    Public Shared Function ew_CurrentUrl() As String
        Return HttpContext.Current.Request.RawUrl
    End Function

    ' Current page file name
    Public Shared Function ew_CurrentPage() As String
        Return System.IO.Path.GetFileName(HttpContext.Current.Request.Path)
    End Function
End Class
