Partial Public Class AspNetMaker9_Travel_System_Centralized
    Public HomeSection As cHomeSection

    ''' <summary>
    ''' Table object of [dbo].[HomeSection]; the Show and Special columns are bit flags.
    ''' </summary>
    Public Class cHomeSection
        Inherits cTable
        ''' <summary>
        ''' Title, Sort, Show and Special each come as a pair of _AR and _EN fields, so each side
        ''' keeps its own title, order and flags.
        ''' </summary>
        Public SectionID, Title_AR, Title_EN, Sort_AR, Sort_EN, Show_AR, Show_EN, Special_AR, Special_EN As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New(page, "HomeSection")
            SectionID = AddField("SectionID")
            Title_AR = AddField("Title_AR")
            Title_EN = AddField("Title_EN")
            Sort_AR = AddField("Sort_AR")
            Sort_EN = AddField("Sort_EN")
            Show_AR = AddField("Show_AR")
            Show_EN = AddField("Show_EN")
            Special_AR = AddField("Special_AR")
            Special_EN = AddField("Special_EN")
            ' SectionID alone is the key, shared by both sides of each pair.
            KeyField = SectionID
        End Sub
    End Class
End Class
