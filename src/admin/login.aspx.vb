''' <summary>
''' Sign-in page: a login name and password checked against the Users table, optionally
''' remembered. Success returns to the URL saved before the redirect here.
''' </summary>
Partial Class login
    Inherits AspNetMaker9_Travel_System_Centralized
    Implements System.Web.SessionState.IRequiresSessionState

    Public Login_page As cLogin

    Public Class cLogin
        Inherits AspNetMakerPage
        Public UserName As String = ""

        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "login"
            m_PageObjName = "Login_page"
            m_PageObjTypeName = "cLogin"
            Language = New cLanguage(Me)
            Conn = New cConnection
            Security = New cAdvancedSecurity(Me)
        End Sub

        Sub Page_Main()
            If HttpContext.Current.Request.HttpMethod <> "POST" Then Exit Sub
            UserName = ew_Post("username")
            If ew_Empty(UserName) Then
                FailureMessage = Language.Phrase("EnterUid")
            ElseIf ew_Empty(ew_Post("password")) Then
                FailureMessage = Language.Phrase("EnterPwd")
            ElseIf Security.ValidateUser(UserName, ew_Post("password"), ew_NotEmpty(ew_Post("rememberme"))) Then
                Page_Terminate(If(ew_NotEmpty(Security.LastUrl), Security.LastUrl, "TransportCompanylist.aspx"))
            Else
                FailureMessage = Language.Phrase("InvalidUidPwd")
            End If
        End Sub
    End Class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Login_page = New cLogin(Me)
        CurrentPage = Login_page
        ew_Header(False)
        Login_page.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If Login_page IsNot Nothing Then Login_page.Page_Terminate("")
    End Sub
End Class
