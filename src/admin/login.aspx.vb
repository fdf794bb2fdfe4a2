''' <summary>
''' Sign-in page: a login name and password checked against the Users table, optionally
''' remembered. Success returns to the URL saved before the redirect here.
''' </summary>
Partial Class login
    Inherits AspNetMaker9_Travel_System_Centralized
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Created in Page_Load and disposed in Page_Unload.
    ''' </summary>
    Public Login_page As cLogin

    Public Class cLogin
        Inherits AspNetMakerPage
        Public UserName As String = ""

        ''' <summary>
        ''' The pageID "page" makes the page object name Login_page.
        ''' </summary>
        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            MyBase.New(APage, "Login", "page")
            ' Created here because this page does not run CheckSecurity, which would make one.
            Security = New cAdvancedSecurity(Me)
        End Sub

        Public Overrides Sub Page_Main()
            ' A GET only shows the form; all checks run on a POST.
            If HttpContext.Current.Request.HttpMethod <> "POST" Then Exit Sub
            UserName = ew_Post("username")
            ' Empty name, then empty password, are rejected before ValidateUser, so it only sees
            ' both filled.
            If ew_Empty(UserName) Then
                FailureMessage = Language.Phrase("EnterUid")
            ElseIf ew_Empty(ew_Post("password")) Then
                FailureMessage = Language.Phrase("EnterPwd")
            ElseIf Security.ValidateUser(UserName, ew_Post("password"), ew_NotEmpty(ew_Post("rememberme"))) Then
                ' Goes to the URL saved before the redirect here, else to
                ' TransportCompanylist.aspx; the redirect ends the response.
                Page_Terminate(If(ew_NotEmpty(Security.LastUrl), Security.LastUrl, "TransportCompanylist.aspx"))
            Else
                ' Appended to any failure message already pending in the session.
                FailureMessage = Language.Phrase("InvalidUidPwd")
            End If
        End Sub
    End Class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Login_page = New cLogin(Me)
        RunPage(Login_page)
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If Login_page IsNot Nothing Then Login_page.Dispose()
    End Sub
End Class
