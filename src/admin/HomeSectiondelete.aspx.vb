''' <summary>
''' This page deletes the HomeSection records whose keys it is given, after showing them. The work is
''' done by the nested page class; the precompiled ASP.HomeSectiondelete writes the page.
''' </summary>
Public Class HomeSectiondelete
    Inherits AspNetMaker9_Travel_System_Centralized
    Implements System.Web.SessionState.IRequiresSessionState

    Public HomeSection_delete As cHomeSection_delete

    ' ---
    ' Page class
    ' ---
    Public Class cHomeSection_delete
        Inherits cDeletePage

        ' Page constructor
        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            MyBase.New(APage, "HomeSection")
            If ParentPage.HomeSection Is Nothing Then ParentPage.HomeSection = New cHomeSection(Me)
            m_Table = ParentPage.HomeSection
        End Sub
    End Class
    ' End Page class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        HomeSection_delete = New cHomeSection_delete(Me)
        RunPage(HomeSection_delete)
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If HomeSection_delete IsNot Nothing Then HomeSection_delete.Dispose()
    End Sub
End Class
