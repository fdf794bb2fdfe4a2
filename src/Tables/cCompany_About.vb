Partial Public Class AspNetMaker9_Travel_System_Centralized
    Public Company_About As cCompany_About

    ''' <summary>
    ''' Table object of [dbo].[Company_About].
    ''' </summary>
    Public Class cCompany_About
        Inherits cTable
        ''' <summary>
        ''' Sort and Show are kept as plain fields; AboutID is the key.
        ''' </summary>
        Public AboutID, Title_Unused, Sort, Show As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New(page, "Company_About")
            AboutID = AddField("AboutID")
            Title_Unused = AddField("Title_Unused")
            Sort = AddField("Sort")
            Show = AddField("Show")
            ' AboutID alone identifies a record of this table.
            KeyField = AboutID
        End Sub
    End Class
End Class
