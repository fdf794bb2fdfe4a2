Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Phrases and table and field captions, from admin/lang/english.xml.
    ''' </summary>
    Public Class cLanguage
        ''' <summary>
        ''' Shared, so the file is loaded once and reused by every instance and request. Edits to
        ''' the file are not seen while it stays loaded.
        ''' </summary>
        Private Shared Phrases As System.Xml.XmlDocument

        Public Sub New(ByVal page As AspNetMakerPage)
            ' The document is assigned only after Load succeeds. A failed load leaves Phrases as
            ' Nothing, and the next construction tries again.
            If Phrases Is Nothing Then
                Dim doc As New System.Xml.XmlDocument
                doc.Load(HttpContext.Current.Server.MapPath("~/admin/lang/english.xml"))
                Phrases = doc
            End If
        End Sub

        Private Function Find(ByVal xpath As String, ByVal attr As String) As String
            Dim node As System.Xml.XmlElement = Phrases.SelectSingleNode(xpath)
            ' A missing phrase, table or field gives "", as does a missing attribute through
            ' GetAttribute, so callers get empty text instead of an error.
            If node Is Nothing Then Return ""
            Return node.GetAttribute(attr)
        End Function

        Public Function Phrase(ByVal id As String) As String
            Return Find("/ew-language/phrase[@id='" & id & "']", "value")
        End Function

        Public Function TableCaption(ByVal tbl As String) As String
            Return Find("/ew-language/table[@id='" & tbl & "']", "caption")
        End Function

        Public Function FieldCaption(ByVal tbl As String, ByVal fld As String) As String
            Return Find("/ew-language/table[@id='" & tbl & "']/field[@id='" & fld & "']", "caption")
        End Function
    End Class
End Class
