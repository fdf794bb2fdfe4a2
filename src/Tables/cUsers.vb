Partial Public Class AspNetMaker9_Travel_System_Centralized
    Public Users As cUsers

    ''' <summary>
    ''' Table object of [dbo].[Users], whose full names the pages show in place of user ids.
    ''' </summary>
    Public Class cUsers
        Inherits cTable
        Public UserID, FullName As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New(page, "Users")
            UserID = AddField("UserID")
            FullName = AddField("FullName")
            KeyField = UserID
        End Sub
    End Class
End Class
