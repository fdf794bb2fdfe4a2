''' <summary>
''' The admin menu, shown by the master page outside exports.
''' </summary>
Partial Class ewmenu
    Inherits System.Web.UI.UserControl
End Class
