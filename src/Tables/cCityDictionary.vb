Partial Public Class AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Held on the page, so all page objects of the page share one instance.
    ''' </summary>
    Public CityDictionary As cCityDictionary

    ''' <summary>
    ''' Table object of [dbo].[CityDictionary]; the column Name is the field zName.
    ''' </summary>
    Public Class cCityDictionary
        Inherits cTable
        ''' <summary>
        ''' Each field is filled by AddField in the constructor below under its column name.
        ''' </summary>
        Public DictionaryID, CityID, LanguageID, zName, Summary, Details, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            ' The page and table name go to the base constructor before any field is added.
            MyBase.New(page, "CityDictionary")
            DictionaryID = AddField("DictionaryID")
            CityID = AddField("CityID")
            LanguageID = AddField("LanguageID")
            zName = AddField("Name")
            Summary = AddField("Summary")
            Details = AddField("Details")
            UserID_Add = AddField("UserID_Add")
            Date_Add = AddField("Date_Add")
            UserID_Edit = AddField("UserID_Edit")
            Date_Edit = AddField("Date_Edit")
            ' The key is DictionaryID alone, not CityID with LanguageID.
            KeyField = DictionaryID
        End Sub
    End Class
End Class
