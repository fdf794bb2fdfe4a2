Partial Public Class AspNetMaker9_Travel_System_Centralized
    Public CompanyTerms As cCompanyTerms

    ''' <summary>
    ''' Table object of [dbo].[CompanyTerms].
    ''' </summary>
    Public Class cCompanyTerms
        Inherits cTable
        ''' <summary>
        ''' Only these two columns are added; CompanyID is the key.
        ''' </summary>
        Public CompanyID, Name_Unused As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New(page, "CompanyTerms")
            CompanyID = AddField("CompanyID")
            Name_Unused = AddField("Name_Unused")
            ' CompanyID alone identifies a record, as the delete page relies on.
            KeyField = CompanyID
        End Sub
    End Class
End Class
