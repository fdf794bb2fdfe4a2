''' <summary>
''' This page lists the Company_About records, with the link that adds one together with its
''' Company_AboutDictionary detail. The work is done by the nested page class.
''' </summary>
Partial Class Company_Aboutlist
    Inherits AspNetMaker9_Travel_System_Centralized
    Implements System.Web.SessionState.IRequiresSessionState

    Public Company_About_list As cCompany_About_list

    ' ---
    ' Page class
    ' ---
    Public Class cCompany_About_list
        Inherits cListPage

        ' Company_About table object
        Public ReadOnly Property Company_About() As cCompany_About
            Get
                Return ParentPage.Company_About
            End Get
        End Property

        ' Page constructor
        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            MyBase.New(APage, "Company_About")

            ' Initialize table objects
            If Company_About Is Nothing Then ParentPage.Company_About = New cCompany_About(Me)
            If ParentPage.Company_AboutDictionary Is Nothing Then ParentPage.Company_AboutDictionary = New cCompany_AboutDictionary(Me)
            m_Table = Company_About
        End Sub
    End Class
    ' End Page class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Company_About_list = New cCompany_About_list(Me)
        RunPage(Company_About_list)
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If Company_About_list IsNot Nothing Then Company_About_list.Dispose()
    End Sub
End Class
