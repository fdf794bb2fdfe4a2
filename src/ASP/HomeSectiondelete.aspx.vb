Imports System.Web
Imports System.Web.UI

Namespace ASP

    ''' <summary>
    ''' Admin page class at "~/admin/HomeSectiondelete.aspx" that builds on Global.HomeSectiondelete
    ''' and renders the selected HomeSection records as a read-only table inside a post form, so the
    ''' user confirms before the delete is submitted; its markup fills the master page's "Content"
    ''' template.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class HomeSectiondelete
        Inherits Global.HomeSectiondelete

        ''' <summary>
        ''' Shared across every instance in the application, so the string resource and dependency
        ''' list are built once by the first constructor and reused by every later request.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Holds the page's static markup text; WriteUTF8ResourceString copies slices of it by
        ''' start offset and length, so those offsets depend on this resource's exact contents.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Wrapped dependency list that FrameworkInitialize attaches to each instance, tying the
        ''' page to its own files and to the menu control and master page it uses.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/admin/HomeSectiondelete.aspx"
            ' Only the first construction fills the shared fields; later instances skip straight
            ' to the timeout setting.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' VB array bounds are inclusive, so dependencies(5) gives six slots, indices 0 to
                ' 5, one per listed file.
                Dim dependencies(5) As String
                dependencies(0) = "~/admin/HomeSectiondelete.aspx"
                dependencies(1) = "~/admin/ewmenu.ascx"
                dependencies(2) = "~/admin/ewmenu.ascx.vb"
                dependencies(3) = "~/admin/masterpage.master"
                dependencies(4) = "~/admin/masterpage.master.vb"
                dependencies(5) = "~/admin/HomeSectiondelete.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds and is set on every construction, not only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent(ByVal __ctrl As Control)
            ' The content is not built from child controls: rendering this control calls
            ' __RenderContent, which writes all its HTML directly.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the whole delete confirmation in a fixed order: static markup, recordset load,
        ''' title and back link, the form with one hidden key per selected record, a header row of
        ''' field captions, one row per record read, and the submit button. The recordset is opened
        ''' here and closed after the row loop, so nothing else may read it after rendering.
        ''' </summary>
        Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' The two static slices are contiguous: bytes 0 to 559, then 346 bytes starting at
            ' 560, ending before offset 906.
            Me.WriteUTF8ResourceString(__w, 0, 560, True)
            __w.Write(vbCrLf & "HomeSection_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 560, 346, True)
            ' Loaded before TotalRecs is checked and before the row loop, which both depend on it.
            HomeSection_delete.Recordset = HomeSection_delete.LoadRecordset()
            ' With no records, the recordset is closed and disposed before Page_Terminate is
            ' handed the list page name.
            If HomeSection_delete.TotalRecs <= 0 Then
                If HomeSection_delete.Recordset IsNot Nothing Then
                    HomeSection_delete.Recordset.Close()
                    HomeSection_delete.Recordset.Dispose()
                End If
                HomeSection_delete.Page_Terminate("HomeSectionlist.aspx")
            End If
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            __w.Write(Language.Phrase("Delete"))
            __w.Write("&nbsp;")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(HomeSection.TableCaption)
            __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
            __w.Write(HomeSection.ReturnUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("GoBack"))
            __w.Write("</a></p>" & vbCrLf)
            HomeSection_delete.ShowPageHeader()
            HomeSection_delete.ShowMessage()
            ' Besides the key fields below, every post carries t set to "HomeSection" and a_delete
            ' set to "D".
            __w.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""HomeSection"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)
            Dim key As Object
            Dim keyValue As String
            For Each key In HomeSection_delete.RecKeys
                ' Composite keys arrive as string arrays and are joined with commas, so {"3","7"}
                ' is posted as "3,7"; a single key such as 5 becomes "5".
                If IsArray(key) Then keyValue = String.Join(",", CType(key, String())) Else keyValue = Convert.ToString(key)
                __w.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
                ' Encoded because the key is placed inside a double-quoted attribute value.
                __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(keyValue))
                __w.Write(""" />" & vbCrLf)
            Next
            __w.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
            __w.Write(HomeSection.TableCustomInnerHtml)
            __w.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(HomeSection.Title_AR.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(HomeSection.Title_EN.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(HomeSection.Sort_AR.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(HomeSection.Sort_EN.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(HomeSection.Show_AR.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(HomeSection.Show_EN.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(HomeSection.Special_AR.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(HomeSection.Special_EN.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)
            ' Counts only the rows rendered in this pass; it is incremented before each row's
            ' values are loaded.
            HomeSection_delete.RecCnt = 0
            While HomeSection_delete.Recordset.Read()
                HomeSection_delete.RecCnt += 1
                ' Attributes are reset so styling from the previous row does not carry over, and
                ' RowType and the row values are set before RenderRow, because the attribute and
                ' view properties written below reflect whatever RenderRow prepared.
                HomeSection.ResetAttrs()
                HomeSection.RowType = 1
                HomeSection_delete.LoadRowValues(HomeSection_delete.Recordset)
                HomeSection_delete.RenderRow()
                __w.Write(vbCrLf & vbTab & "<tr")
                __w.Write(HomeSection.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(HomeSection.Title_AR.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(HomeSection.Title_AR.ViewAttributes)
                __w.Write(">")
                __w.Write(HomeSection.Title_AR.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(HomeSection.Title_EN.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(HomeSection.Title_EN.ViewAttributes)
                __w.Write(">")
                __w.Write(HomeSection.Title_EN.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(HomeSection.Sort_AR.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(HomeSection.Sort_AR.ViewAttributes)
                __w.Write(">")
                __w.Write(HomeSection.Sort_AR.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(HomeSection.Sort_EN.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(HomeSection.Sort_EN.ViewAttributes)
                __w.Write(">")
                __w.Write(HomeSection.Sort_EN.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(HomeSection.Show_AR.CellAttributes)
                __w.Write(">" & vbCrLf)
                ' The value is compared as a string, so 1 or "1" checks the box while Nothing
                ' gives "" and True gives "True", both unchecked; the box is disabled and its
                ' onclick resets the form, so it only displays the state.
                If Convert.ToString(HomeSection.Show_AR.CurrentValue) = "1" Then
                    __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    __w.Write(HomeSection.Show_AR.ListViewValue)
                    __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                Else
                    __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    __w.Write(HomeSection.Show_AR.ListViewValue)
                    __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                End If
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(HomeSection.Show_EN.CellAttributes)
                __w.Write(">" & vbCrLf)
                ' Same string test against "1" as the Arabic column, applied to Show_EN.
                If Convert.ToString(HomeSection.Show_EN.CurrentValue) = "1" Then
                    __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    __w.Write(HomeSection.Show_EN.ListViewValue)
                    __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                Else
                    __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    __w.Write(HomeSection.Show_EN.ListViewValue)
                    __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                End If
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(HomeSection.Special_AR.CellAttributes)
                __w.Write(">" & vbCrLf)
                ' Same disabled, display-only checkbox, checked when Special_AR's current value
                ' converts to "1".
                If Convert.ToString(HomeSection.Special_AR.CurrentValue) = "1" Then
                    __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    __w.Write(HomeSection.Special_AR.ListViewValue)
                    __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                Else
                    __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    __w.Write(HomeSection.Special_AR.ListViewValue)
                    __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                End If
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(HomeSection.Special_EN.CellAttributes)
                __w.Write(">" & vbCrLf)
                ' Same rule for Special_EN, the last column of each row.
                If Convert.ToString(HomeSection.Special_EN.CurrentValue) = "1" Then
                    __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    __w.Write(HomeSection.Special_EN.ListViewValue)
                    __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                Else
                    __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    __w.Write(HomeSection.Special_EN.ListViewValue)
                    __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                End If
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End While
            ' On the normal path the recordset is closed only after the loop has read every row.
            HomeSection_delete.Recordset.Close()
            HomeSection_delete.Recordset.Dispose()
            __w.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
            ' The delete caption goes through ew_BtnCaption before being written into the value
            ' attribute.
            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("DeleteBtn")))
            __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
            HomeSection_delete.ShowPageFooter()
            __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As HomeSectiondelete)
            ' 65001 is the UTF-8 code page, matching the UTF-8 resource writes in the render
            ' method.
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            ' The render delegate is attached through a template registered under the name
            ' "Content", to be placed by the master page set on the line above.
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent)))
            Dim parser As IParserAccessor = __ctrl
            ' A single line break is the only direct child added to the page itself.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed value, the same for every instance of this page type.
            Return -1213791805
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Request handling is left entirely to the base Page, which drives the lifecycle that
            ' calls FrameworkInitialize and later the content render delegate.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
