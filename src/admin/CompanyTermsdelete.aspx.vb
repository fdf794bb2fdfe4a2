''' <summary>
''' This page deletes the CompanyTerms records whose keys it is given, after showing them. The work is
''' done by the nested page class; the precompiled ASP.CompanyTermsdelete writes the page.
''' </summary>
Public Class CompanyTermsdelete
    Inherits AspNetMaker9_Travel_System_Centralized
    Implements System.Web.SessionState.IRequiresSessionState

    Public CompanyTerms_delete As cCompanyTerms_delete

    ' ---
    ' Page class
    ' ---
    Public Class cCompanyTerms_delete
        Inherits cDeletePage

        ' Page constructor
        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            MyBase.New(APage, "CompanyTerms")
            If ParentPage.CompanyTerms Is Nothing Then ParentPage.CompanyTerms = New cCompanyTerms(Me)
            m_Table = ParentPage.CompanyTerms
        End Sub
    End Class
    ' End Page class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        CompanyTerms_delete = New cCompanyTerms_delete(Me)
        RunPage(CompanyTerms_delete)
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If CompanyTerms_delete IsNot Nothing Then CompanyTerms_delete.Dispose()
    End Sub
End Class
