Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Sign-in state (kept in Session) and the current user's permissions on the current table.
    ''' Permissions are bits per user level and table in [dbo].[UserLevelPermissions]; the
    ''' administrator level (-1) has every permission.
    ''' </summary>
    Public Class cAdvancedSecurity
        ''' <summary>
        ''' Each flag is tested with And against a table's permission value. For example, 13 (1 + 4
        ''' + 8) allows add, edit and list, but not delete or view.
        ''' </summary>
        Public Const AllowAddBit As Integer = 1, AllowDeleteBit As Integer = 2, AllowEditBit As Integer = 4, AllowListBit As Integer = 8, AllowViewBit As Integer = 32
        ''' <summary>
        ''' TablePermission returns -1 for this level without a query. Every bit of -1 is set, so
        ''' every Can and Allow test passes.
        ''' </summary>
        Public Const AdminLevel As Integer = -1
        Private Const SessionPrefix As String = "Travel_System_Centralized_"
        Private Const AutoLoginCookie As String = "Travel_System_Centralized_AutoLogin"
        Private ReadOnly Page As AspNetMakerPage
        ''' <summary>
        ''' After LoadCurrentUserLevel this holds the permission bits for the current table, not the
        ''' user's level number. It stays 0 until then, so every Can test returns False before the
        ''' load.
        ''' </summary>
        Public CurrentUserLevel As Integer
        ''' <summary>
        ''' Filled only by LoadUserID from the Session value that ValidateUser stores.
        ''' </summary>
        Public CurrentUserID As Object

        Public Sub New(ByVal page As AspNetMakerPage)
            Me.Page = page
        End Sub

        Public Function IsLoggedIn() As Boolean
            ' ValidateUser is the only method here that writes this status, so this is True only
            ' after a successful sign-in in this session.
            Return ew_Session(SessionPrefix & "Status") = "login"
        End Function

        ' Sign in with a login name and password; remember sets the auto login cookie
        Public Function ValidateUser(ByVal userName As String, ByVal password As String, ByVal remember As Boolean) As Boolean
            ' An empty name or password fails before any query is run, so such an account cannot
            ' sign in.
            If ew_Empty(userName) OrElse ew_Empty(password) Then Return False
            ' The lookup runs on the temporary reader, which closes any temporary reader that is
            ' still open. The name is passed as a parameter.
            Dim dr As SqlDataReader = Page.Conn.GetTempDataReader("SELECT [UserID], [UserLevel], [Password] FROM [dbo].[Users] WHERE [UserName] = @UserName", "@UserName", userName)
            Try
                ' Fails when no user has that name or the stored password differs. The Return
                ' still runs the Finally block, so the reader is closed on every path.
                If Not dr.Read() OrElse Convert.ToString(dr("Password")) <> password Then Return False
                ' The Session values are copied while the reader is still open, because the reader
                ' cannot be read after CloseTempDataReader in the Finally block.
                ew_Session(SessionPrefix & "Status") = "login"
                ew_Session(SessionPrefix & "UserName") = userName
                ew_Session(SessionPrefix & "UserID") = dr("UserID")
                ew_Session(SessionPrefix & "UserLevel") = dr("UserLevel")
            Finally
                Page.Conn.CloseTempDataReader()
            End Try
            ' The cookie is written only after the password matched.
            If remember Then
                Dim cookie As New HttpCookie(AutoLoginCookie)
                cookie("username") = userName
                cookie("token") = LoginToken(userName, password)
                ' Expires a year from midnight today, not from the current time.
                cookie.Expires = Date.Today.AddDays(365)
                ' HttpOnly keeps the cookie out of reach of page script.
                cookie.HttpOnly = True
                HttpContext.Current.Response.Cookies.Add(cookie)
            End If
            Return True
        End Function

        ' The remembered token: a hash of the login name and password, so the cookie carries
        ' no password and stops working when the password changes
        Private Shared Function LoginToken(ByVal userName As String, ByVal password As String) As String
            Using sha As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
                ' The null character between name and password keeps the two parts apart, so
                ' "ab"+"c" and "a"+"bc" hash different input.
                Return Convert.ToBase64String(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(userName & ControlChars.NullChar & password)))
            End Using
        End Function

        ' Sign in from the remembered sign-in cookie
        Public Sub AutoLogin()
            ' Recomputes the token from the stored password and compares it with the cookie. When
            ' they match, it signs in through ValidateUser with remember False, so the cookie is
            ' neither reissued nor extended.
            Dim cookie As HttpCookie = HttpContext.Current.Request.Cookies(AutoLoginCookie)
            If cookie Is Nothing OrElse ew_Empty(cookie("username")) Then Exit Sub
            Dim dr As SqlDataReader = Page.Conn.GetTempDataReader("SELECT [Password] FROM [dbo].[Users] WHERE [UserName] = @UserName", "@UserName", cookie("username"))
            ' An unknown user name gives Nothing, and the method then ends without signing in.
            Dim password As String = If(dr.Read(), Convert.ToString(dr("Password")), Nothing)
            Page.Conn.CloseTempDataReader()
            ' After a password change the recomputed token no longer equals the cookie's token, so
            ' the old cookie stops signing in.
            If password IsNot Nothing AndAlso LoginToken(cookie("username"), password) = cookie("token") Then ValidateUser(cookie("username"), password, False)
        End Sub

        ' Save the URL to return to after signing in
        Public Sub SaveLastUrl()
            ew_Session(SessionPrefix & "LastUrl") = ew_CurrentUrl()
        End Sub

        Public ReadOnly Property LastUrl() As String
            Get
                ' Convert.ToString turns a missing Session value into "", so this is "" until
                ' SaveLastUrl has run.
                Return Convert.ToString(ew_Session(SessionPrefix & "LastUrl"))
            End Get
        End Property

        ' Permission bits of the current user level on a table
        Private Function TablePermission(ByVal tableName As String) As Integer
            ' A visitor who is not signed in gets 0, so every Can and Allow test fails.
            If Not IsLoggedIn() Then Return 0
            Dim level As Integer = ew_Session(SessionPrefix & "UserLevel")
            If level = AdminLevel Then Return -1
            ' ExecuteScalar runs on the lookup connection and first closes any open temporary
            ' reader. Do not call this while such a reader is still being read.
            Return ew_ConvertToInt(Page.Conn.ExecuteScalar("SELECT [Permission] FROM [dbo].[UserLevelPermissions] WHERE [UserLevelID] = @UserLevelID AND [TableName] = @TableName", "@UserLevelID", level, "@TableName", tableName))
        End Function

        Public Sub LoadCurrentUserLevel(ByVal tableName As String)
            ' Must run before the Can functions; each call queries the permissions again.
            CurrentUserLevel = TablePermission(tableName)
        End Sub

        Public Function CanAdd() As Boolean
            Return (CurrentUserLevel And AllowAddBit) <> 0
        End Function

        Public Function CanDelete() As Boolean
            Return (CurrentUserLevel And AllowDeleteBit) <> 0
        End Function

        Public Function CanEdit() As Boolean
            Return (CurrentUserLevel And AllowEditBit) <> 0
        End Function

        Public Function CanList() As Boolean
            Return (CurrentUserLevel And AllowListBit) <> 0
        End Function

        Public Function CanView() As Boolean
            Return (CurrentUserLevel And AllowViewBit) <> 0
        End Function

        ' Add permission on another table
        Public Function AllowAdd(ByVal tableName As String) As Boolean
            ' Queries the other table directly and leaves CurrentUserLevel unchanged.
            Return (TablePermission(tableName) And AllowAddBit) <> 0
        End Function

        Public Sub LoadUserID()
            CurrentUserID = ew_Session(SessionPrefix & "UserID")
        End Sub

        ' Hooks
        Public Sub TablePermission_Loading()
        End Sub

        Public Sub TablePermission_Loaded()
        End Sub

        Public Sub UserID_Loading()
        End Sub

        Public Sub UserID_Loaded()
        End Sub
    End Class
End Class
