Partial Public Class AspNetMaker9_Travel_System_Centralized
    Public Company_AboutDictionary As cCompany_AboutDictionary

    ''' <summary>
    ''' Table object of Company_AboutDictionary, the detail table of Company_About: the list of
    ''' Company_About reads only its caption and whether a detail may be added with its master.
    ''' </summary>
    Public Class cCompany_AboutDictionary
        Inherits cTable
        Public DetailAdd As Boolean = True

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New(page, "Company_AboutDictionary")
        End Sub
    End Class
End Class
