Partial Public Class AspNetMaker9_Travel_System_Centralized
    Public TransportCompany As cTransportCompany

    ''' <summary>
    ''' Table object of [dbo].[TransportCompany].
    ''' </summary>
    Public Class cTransportCompany
        Inherits cTable
        ''' <summary>
        ''' The adding and editing user ids and dates are fields here; the list page shows user full
        ''' names and formatted dates in their place.
        ''' </summary>
        Public TransportCompanyID, TransportCompanyName, Sort, Show, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New(page, "TransportCompany")
            TransportCompanyID = AddField("TransportCompanyID")
            TransportCompanyName = AddField("TransportCompanyName")
            Sort = AddField("Sort")
            Show = AddField("Show")
            UserID_Add = AddField("UserID_Add")
            Date_Add = AddField("Date_Add")
            UserID_Edit = AddField("UserID_Edit")
            Date_Edit = AddField("Date_Edit")
            ' TransportCompanyID alone is the key.
            KeyField = TransportCompanyID
        End Sub
    End Class
End Class
