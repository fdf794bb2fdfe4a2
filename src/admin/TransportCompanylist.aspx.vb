''' <summary>
''' This page lists the TransportCompany records. The precompiled page ASP.TransportCompanylist
''' writes the list; the work is done by the nested page class.
''' </summary>
Public Class TransportCompanylist
    Inherits AspNetMaker9_Travel_System_Centralized
    Implements System.Web.SessionState.IRequiresSessionState

    Public TransportCompany_list As cTransportCompany_list

    ' ---
    ' Page class
    ' ---
    Public Class cTransportCompany_list
        Inherits cListPage

        ' TransportCompany table object
        Public ReadOnly Property TransportCompany() As cTransportCompany
            Get
                Return ParentPage.TransportCompany
            End Get
        End Property

        ' Page constructor
        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            MyBase.New(APage, "TransportCompany")

            ' Initialize table object
            If TransportCompany Is Nothing Then ParentPage.TransportCompany = New cTransportCompany(Me)
            m_Table = TransportCompany
        End Sub

        ' The adding and editing users' full names in place of their ids, and the dates formatted
        Protected Overrides Sub RenderViewValues()
            TransportCompany.UserID_Add.ViewValue = UserFullName(TransportCompany.UserID_Add.CurrentValue)
            TransportCompany.Date_Add.ViewValue = ew_FormatDateTime(TransportCompany.Date_Add.CurrentValue, 11)
            TransportCompany.UserID_Edit.ViewValue = UserFullName(TransportCompany.UserID_Edit.CurrentValue)
            TransportCompany.Date_Edit.ViewValue = ew_FormatDateTime(TransportCompany.Date_Edit.CurrentValue, 11)
        End Sub

        ' Full name of a user; the id when no user has it
        Private Function UserFullName(ByVal id As Object) As Object
            If ew_Empty(id) Then Return System.DBNull.Value
            Dim dr As SqlDataReader = Conn.GetTempDataReader("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @UserID", "@UserID", id)
            Dim name As Object = If(dr.Read(), dr("FullName"), id)
            Conn.CloseTempDataReader()
            Return name
        End Function
    End Class
    ' End Page class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        TransportCompany_list = New cTransportCompany_list(Me)
        RunPage(TransportCompany_list)
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If TransportCompany_list IsNot Nothing Then TransportCompany_list.Dispose()
    End Sub
End Class
