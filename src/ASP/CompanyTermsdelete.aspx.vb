' Renders a delete-confirmation screen for CompanyTerms records inside the master page's "Content"
' area. The constructor fills shared fields once per type: a string resource and a wrapped
' dependency list. FrameworkInitialize then points the page at that resource, builds the control
' tree and registers the dependencies. BuildControlTree hands BuildControlContent to the master
' page as the content template, and that method attaches RenderContent as the render delegate.
' RenderContent loads the selected records, posts their keys back as hidden fields, lists each
' row's CompanyID and Name_Unused, and ends with a delete button.
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Runtime.CompilerServices
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP

''' <summary>
''' Page class that adds the rendering and control-tree setup to Global.CompanyTermsdelete, whose
''' members (CompanyTerms_delete, CompanyTerms, Language) supply the data and text.
''' </summary>
<CompilerGlobalScope()>
Public Class CompanyTermsdelete
   Inherits Global.CompanyTermsdelete

   ''' <summary>
   ''' Shared flag so the resource read and dependency wrapping run once for the type, not once per
   ''' request.
   ''' </summary>
   Private Shared initialized As Boolean
   Private Shared stringResource As Object
   Private Shared fileDependencies As Object

   <DebuggerNonUserCode()>
   Public Sub New()
      Me.AppRelativeVirtualPath = "~/admin/CompanyTermsdelete.aspx"
      ' Only the first instance fills these fields: the resource plus the six file paths the page
      ' depends on. Later instances reuse them.
      If Not initialized Then
         stringResource = Me.ReadStringResource()
         Dim dependencies(5) As String
         dependencies(0) = "~/admin/CompanyTermsdelete.aspx"
         dependencies(1) = "~/admin/ewmenu.ascx"
         dependencies(2) = "~/admin/ewmenu.ascx.vb"
         dependencies(3) = "~/admin/masterpage.master"
         dependencies(4) = "~/admin/masterpage.master.vb"
         dependencies(5) = "~/admin/CompanyTermsdelete.aspx.vb"
         fileDependencies = Me.GetWrappedFileDependencies(dependencies)
         initialized = True
      End If
      ' ScriptTimeout is in seconds, and it is set again on every construction.
      Me.Server.ScriptTimeout = 30000000
   End Sub

   <DebuggerNonUserCode()>
   Private Sub BuildControlContent(ByVal container As Control)
      ' The container renders through RenderContent instead of through child controls.
      container.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
   End Sub

   Private Sub RenderContent(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
      ' Writes a slice of the shared string resource, given as an offset and a length.
      Me.WriteUTF8ResourceString(writer, 6895, 567, True)
      writer.Write(vbCrLf & "CompanyTerms_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
      Me.WriteUTF8ResourceString(writer, 7462, 348, True)
      ' The recordset must be loaded before TotalRecs is checked and before the rows are read
      ' further down.
      CompanyTerms_delete.Recordset = CompanyTerms_delete.LoadRecordset()
      ' With no records, the recordset is released and the list page URL is passed to
      ' Page_Terminate.
      If CompanyTerms_delete.TotalRecs <= 0 Then
         If CompanyTerms_delete.Recordset IsNot Nothing Then
            CompanyTerms_delete.Recordset.Close()
            CompanyTerms_delete.Recordset.Dispose()
         End If
         CompanyTerms_delete.Page_Terminate("CompanyTermslist.aspx")
      End If
      writer.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
      writer.Write(Language.Phrase("Delete"))
      writer.Write("&nbsp;")
      writer.Write(Language.Phrase("TblTypeTABLE"))
      writer.Write(CompanyTerms.TableCaption)
      writer.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
      writer.Write(CompanyTerms.ReturnUrl)
      writer.Write(""">")
      writer.Write(Language.Phrase("GoBack"))
      writer.Write("</a></p>" & vbCrLf)
      CompanyTerms_delete.ShowPageHeader()
      CompanyTerms_delete.ShowMessage()
      ' The form posts back to the same page with the table name and a_delete set to "D".
      writer.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CompanyTerms"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)
      Dim key As Object
      Dim keyValue As String
      ' Each record key becomes its own hidden key_m field. A compound key is comma-joined, so
      ' {"3","7"} gives "3,7". The value is HTML-encoded before it is written.
      For Each key In CompanyTerms_delete.RecKeys
         If IsArray(key) Then
            keyValue = String.Join(",", CType(key, String()))
         Else
            keyValue = Convert.ToString(key)
         End If
         writer.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
         writer.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(keyValue))
         writer.Write(""" />" & vbCrLf)
      Next
      writer.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
      writer.Write(CompanyTerms.TableCustomInnerHtml)
      writer.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
      writer.Write(CompanyTerms.CompanyID.FldCaption)
      writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
      writer.Write(CompanyTerms.Name_Unused.FldCaption)
      writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)
      ' RecCnt counts the rows actually read, starting from zero.
      CompanyTerms_delete.RecCnt = 0
      Do While CompanyTerms_delete.Recordset.Read()
         CompanyTerms_delete.RecCnt += 1
         ' Attributes are reset and RowType is set before LoadRowValues and RenderRow, so one
         ' row's attributes do not carry into the next.
         CompanyTerms.ResetAttrs()
         CompanyTerms.RowType = 1
         CompanyTerms_delete.LoadRowValues(CompanyTerms_delete.Recordset)
         CompanyTerms_delete.RenderRow()
         writer.Write(vbCrLf & vbTab & "<tr")
         writer.Write(CompanyTerms.RowAttributes)
         writer.Write(">" & vbCrLf & vbTab & vbTab & "<td")
         writer.Write(CompanyTerms.CompanyID.CellAttributes)
         writer.Write(">" & vbCrLf & "<div")
         writer.Write(CompanyTerms.CompanyID.ViewAttributes)
         writer.Write(">")
         writer.Write(CompanyTerms.CompanyID.ListViewValue)
         writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
         writer.Write(CompanyTerms.Name_Unused.CellAttributes)
         writer.Write(">" & vbCrLf & "<div")
         writer.Write(CompanyTerms.Name_Unused.ViewAttributes)
         writer.Write(">")
         writer.Write(CompanyTerms.Name_Unused.ListViewValue)
         writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
      Loop
      ' Closed only after all rows are written, because the loop reads from it directly.
      CompanyTerms_delete.Recordset.Close()
      CompanyTerms_delete.Recordset.Dispose()
      writer.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
      writer.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("DeleteBtn")))
      writer.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
      CompanyTerms_delete.ShowPageFooter()
      writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
   End Sub

   <DebuggerNonUserCode()>
   Private Sub BuildControlTree(ByVal page As CompanyTermsdelete)
      ' Code page 65001 is UTF-8, and this page uses masterpage.master.
      page.CodePage = 65001
      page.MasterPageFile = "masterpage.master"
      Me.InitializeCulture()
      ' Content for the master page's "Content" placeholder is built by BuildControlContent.
      Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent)))
      Dim parser As IParserAccessor = page
      parser.AddParsedSubObject(New LiteralControl(vbCrLf))
   End Sub

   <DebuggerNonUserCode()>
   Protected Overrides Sub FrameworkInitialize()
      MyBase.FrameworkInitialize()
      ' The resource pointer is set before the tree is built, so RenderContent's resource writes
      ' read from the shared resource.
      Me.SetStringResourcePointer(stringResource, 0)
      BuildControlTree(Me)
      ' Re-adds the dependencies wrapped once in the constructor.
      Me.AddWrappedFileDependencies(fileDependencies)
   End Sub

   <DebuggerNonUserCode()>
   Public Overrides Function GetTypeHashCode() As Integer
      Return -867592442
   End Function

   <DebuggerNonUserCode()>
   Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
      MyBase.ProcessRequest(context)
   End Sub

End Class

End Namespace
