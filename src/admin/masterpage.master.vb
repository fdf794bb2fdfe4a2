''' <summary>
''' Layout of every admin page. It applies the export the page object set: printer-friendly and
''' downloads without the menu and scripts, excel, word and html as files named from
''' gsExportFile, pdf through the page object's ExportPDF.
''' </summary>
Partial Class masterpage
    Inherits System.Web.UI.MasterPage

    Protected ReadOnly Property Export() As String
        Get
            Return AspNetMaker9_Travel_System_Centralized.gsExport
        End Get
    End Property

    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs)
        Menu.Visible = (Export = "")
        Dim ext As String = Nothing
        Select Case Export
            Case "excel"
                Response.ContentType = "application/vnd.ms-excel"
                ext = ".xls"
            Case "word"
                Response.ContentType = "application/vnd.ms-word"
                ext = ".doc"
            Case "html"
                ext = ".html"
        End Select
        If ext IsNot Nothing Then Response.AddHeader("Content-Disposition", "attachment; filename=" & AspNetMaker9_Travel_System_Centralized.gsExportFile & ext)
    End Sub

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        If Export <> "pdf" Then
            MyBase.Render(writer)
            Exit Sub
        End If
        Dim html As New System.IO.StringWriter
        MyBase.Render(New HtmlTextWriter(html))
        Response.Clear()
        CObj(AspNetMaker9_Travel_System_Centralized.CurrentPage).ExportPDF(html.ToString())
    End Sub
End Class
