<%@ Page ClassName="Company_Aboutlist" Language="vb" MasterPageFile="masterpage.master" CodePage="65001" CodeFile="Company_Aboutlist.aspx.vb" Inherits="Company_Aboutlist" %>
<asp:Content ID="MainContent" ContentPlaceHolderID="Content" Runat="Server">
<%If ew_Empty(Company_About.Export) Then%>
<script type="text/javascript">
<!--
Company_About_list.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<script type="text/javascript" language="javascript">
<!--

// Form object
var CurrentSearchForm = fCompany_Aboutlistsrch;

// Validate function for search
function ew_Validate(f) {
	//f = f || CurrentSearchForm; // Get search form if not specified
	return true;
}

// Form_CustomValidate function
function Form_CustomValidate(fobj) { // DO NOT CHANGE THIS LINE!
 // Your custom validation code, return false if invalid.
 return true;
}
//-->
</script>
<%End If%><% 
If Not ew_Empty(Company_About.Export) AndAlso Company_About.Export = "print" Then
End If

' Load recordset
Company_About_list.Recordset = Company_About_list.LoadRecordset()
Company_About_list.StartRec = 1 ' Initialize start position
If Company_About_list.DisplayRecs <= 0 Then ' Display all records
	Company_About_list.DisplayRecs = Company_About_list.TotalRecs
End If
If Not (Company_About.ExportAll AndAlso ew_NotEmpty(Company_About.Export)) Then
	Company_About_list.SetUpStartRec() ' Set up start position
End If
%>
<p class="aspnetmaker ewTitle" style="white-space: nowrap;"><%=Language.Phrase("TblTypeTABLE")%><%=Company_About.TableCaption%>
&nbsp;&nbsp;<% Company_About_list.ExportOptions.Render("body") %>
</p>
<% Company_About_list.ShowPageHeader() %><% Company_About_list.ShowMessage %>
<br />
<table cellspacing="0" class="ewGrid"><tr><td class="ewGridContent">
<% If ew_Empty(Company_About.Export) Then %>
<div class="ewGridUpperPanel">
<% If Company_About.CurrentAction <> "gridadd" AndAlso Company_About.CurrentAction <> "gridedit" Then%>
<form name="ewpagerform" id="ewpagerform" class="ewForm">
<table border="0" cellspacing="0" cellpadding="0" class="ewPager">
	<tr>
		<td>
<%
If Company_About_list.Pager Is Nothing Then
	Company_About_list.Pager = New cPrevNextPager(Company_About_list.StartRec, Company_About_list.DisplayRecs, Company_About_list.TotalRecs)
End If
If Company_About_list.Pager.RecordCount > 0 Then
%>
	<table border="0" cellspacing="0" cellpadding="0"><tr><td><span class="aspnetmaker"><%=Language.Phrase("Page")%>&nbsp;</span></td>
<!--first page button-->
	<% If Company_About_list.Pager.FirstButton.Enabled Then%>
	<td><a href="<%=Company_About_list.PageUrl%>start=<%=Company_About_list.Pager.FirstButton.Start%>"><img src="aspximages/first.gif" alt="<%=Language.Phrase("PagerFirst")%>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/firstdisab.gif" alt="<%=Language.Phrase("PagerFirst")%>" width="16" height="16" border="0"></td>
	<% End If%>
<!--previous page button-->
	<% If Company_About_list.Pager.PrevButton.Enabled Then%>
	<td><a href="<%=Company_About_list.PageUrl%>start=<%=Company_About_list.Pager.PrevButton.Start%>"><img src="aspximages/prev.gif" alt="<%=Language.Phrase("PagerPrevious")%>" width="16" height="16" border="0"></a></td>
	<% Else%>
	<td><img src="aspximages/prevdisab.gif" alt="<%=Language.Phrase("PagerPrevious")%>" width="16" height="16" border="0"></td>
	<% End If%>
<!--current page number-->
	<td><input type="text" name="<%="pageno"%>" id="<%="pageno"%>" value="<%=Company_About_list.Pager.CurrentPage%>" size="4" /></td>
<!--next page button-->
	<% If Company_About_list.Pager.NextButton.Enabled Then%>
	<td><a href="<%=Company_About_list.PageUrl%>start=<%=Company_About_list.Pager.NextButton.Start%>"><img src="aspximages/next.gif" alt="<%=Language.Phrase("PagerNext")%>" width="16" height="16" border="0"></a></td>
	<% Else%>
	<td><img src="aspximages/nextdisab.gif" alt="<%=Language.Phrase("PagerNext")%>" width="16" height="16" border="0"></td>
	<% End If%>
<!--last page button-->
	<% If Company_About_list.Pager.LastButton.Enabled Then%>
	<td><a href="<%=Company_About_list.PageUrl%>start=<%=Company_About_list.Pager.LastButton.Start%>"><img src="aspximages/last.gif" alt="<%=Language.Phrase("PagerLast")%>" width="16" height="16" border="0"></a></td>	
	<% Else%>
	<td><img src="aspximages/lastdisab.gif" alt="<%=Language.Phrase("PagerLast")%>" width="16" height="16" border="0"></td>
	<% End If%>
	<td><span class="aspnetmaker">&nbsp;<%=Language.Phrase("Of")%>&nbsp;<%=Company_About_list.Pager.PageCount%></span></td>
	</tr></table>
	</td>	
	<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
	<td>
	<span class="aspnetmaker"><%=Language.Phrase("Record")%>&nbsp;<%=Company_About_list.Pager.FromIndex%>&nbsp;<%=Language.Phrase("To")%>&nbsp;<%=Company_About_list.Pager.ToIndex%>&nbsp;<%=Language.Phrase("Of")%>&nbsp;<%=Company_About_list.Pager.RecordCount%></span>
<% Else %>
	<% If Security.CanList Then%>
	<% If Company_About_list.SearchWhere = "0=101" Then%>
	<span class="aspnetmaker"><%=Language.Phrase("EnterSearchCriteria")%></span>
	<% Else%>
	<span class="aspnetmaker"><%=Language.Phrase("NoRecord")%></span>
	<% End If%>
	<% Else%>
	<span class="aspnetmaker"><%=Language.Phrase("NoPermission")%></span>
	<% End If%>
<% End If %>
		</td>
<% If Company_About_list.TotalRecs > 0 Then %>
		<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
		<td><table border="0" cellspacing="0" cellpadding="0"><tr><td><%=Language.Phrase("RecordsPerPage")%>&nbsp;</td><td>
<input type="hidden" id="t" name="t" value="Company_About" />
<select name="<%="RecPerPage"%>" id="<%="RecPerPage"%>" onchange="this.form.submit();" class="aspnetmaker">
<option value="20"<% If Company_About_list.DisplayRecs = 20 Then%> selected="selected"<% End If %>>20</option>
<option value="50"<% If Company_About_list.DisplayRecs = 50 Then%> selected="selected"<% End If %>>50</option>
<option value="100"<% If Company_About_list.DisplayRecs = 100 Then%> selected="selected"<% End If %>>100</option>
</select></td></tr></table>
		</td>
<% End If%>
	</tr>
</table>
</form>
<% End If%>
<div class="aspnetmaker">
<% If Security.CanAdd Then%>
<a class="ewGridLink" href="<%=Company_About_list.AddUrl%>"><%=Language.Phrase("AddLink")%></a>&nbsp;&nbsp;
<% If Company_AboutDictionary.DetailAdd AndAlso Security.AllowAdd("Company_AboutDictionary") Then%>
<a class="ewGridLink" href="<%=Company_About.AddUrl & "?showdetail=Company_AboutDictionary"%>"><%=Language.Phrase("AddLink")%>&nbsp;<%=Company_About.TableCaption%>/<%=Company_AboutDictionary.TableCaption%></a>&nbsp;&nbsp;
<% End If%>
<% End If%>
</div>
</div>
<% End If%>
<form name="fCompany_Aboutlist" id="fCompany_Aboutlist" class="ewForm" method="post">
<input type="hidden" name="t" id="t" value="Company_About" />
<div id="gmp_Company_About" class="ewGridMiddlePanel">
<% If Company_About_list.TotalRecs > 0 Then %>
<table cellspacing="0" data-rowhighlightclass="ewTableHighlightRow" data-rowselectclass="ewTableSelectRow" data-roweditclass="ewTableEditRow" class="ewTable ewTableSeparate">
<%=Company_About.TableCustomInnerHtml%>
<thead><!-- Table header -->
	<tr class="ewTableHeader">
<%
Company_About_list.RenderListOptions()

' Render list options (header, left)
Company_About_list.ListOptions.Render("header", "left")
%>
<% If Company_About.Title_Unused.Visible Then ' Title_Unused %>
<% If Company_About.SortUrl(Company_About.Title_Unused) = "" Then%>
		<td><%=Company_About.Title_Unused.FldCaption%></td>
<% Else%>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= Company_About.SortUrl(Company_About.Title_Unused)%>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= Company_About.Title_Unused.FldCaption%></td><td style="width: 10px;"><% If Company_About.Title_Unused.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf Company_About.Title_Unused.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If%>
<% End If %>
<% If Company_About.Sort.Visible Then ' Sort %>
<% If Company_About.SortUrl(Company_About.Sort) = "" Then%>
		<td><%=Company_About.Sort.FldCaption%></td>
<% Else%>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= Company_About.SortUrl(Company_About.Sort)%>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= Company_About.Sort.FldCaption%></td><td style="width: 10px;"><% If Company_About.Sort.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf Company_About.Sort.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If%>
<% End If %>
<% If Company_About.Show.Visible Then ' Show %>
<% If Company_About.SortUrl(Company_About.Show) = "" Then%>
		<td><%=Company_About.Show.FldCaption%></td>
<% Else%>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= Company_About.SortUrl(Company_About.Show)%>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= Company_About.Show.FldCaption%></td><td style="width: 10px;"><% If Company_About.Show.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf Company_About.Show.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If%>
<% End If %>
<%

' Render list options (header, right)
Company_About_list.ListOptions.Render("header", "right")
%>
	</tr>
</thead>
<tbody><!-- Table body -->
<%

' Set the last record to display
If Company_About.ExportAll AndAlso ew_NotEmpty(Company_About.Export) Then
	Company_About_list.StopRec = Company_About_list.TotalRecs
Else
	If Company_About_list.TotalRecs > Company_About_list.StartRec + Company_About_list.DisplayRecs - 1 Then
		Company_About_list.StopRec = Company_About_list.StartRec + Company_About_list.DisplayRecs - 1
	Else
		Company_About_list.StopRec = Company_About_list.TotalRecs
	End If
End If

If Not (Company_About_list.Recordset Is Nothing) AndAlso Company_About_list.Recordset.HasRows Then
	For i As Integer = 1 To Company_About_list.StartRec - 1
		If Company_About_list.Recordset.Read() Then
			Company_About_list.RecCnt = Company_About_list.RecCnt + 1
		End If
	Next
Else
	If Not Company_About.AllowAddDeleteRow AndAlso Company_About_list.StopRec = 0 Then
		Company_About_list.StopRec = Company_About.GridAddRowCount
	End If
End If

' Initialize aggregate
Company_About.RowType = 6
Company_About.ResetAttrs()
Company_About_list.RenderRow()
Company_About_list.RowCnt = 0
Dim bEof As Boolean = False ' Set Eof to False
While Company_About_list.RecCnt < Company_About_list.StopRec
	If Company_About.CurrentAction <> "gridadd" AndAlso Not bEof Then
		bEof = Not Company_About_list.Recordset.Read
	End If
	Company_About_list.RecCnt = Company_About_list.RecCnt + 1
	If Company_About_list.RecCnt >= Company_About_list.StartRec Then
		Company_About_list.RowCnt = Company_About_list.RowCnt + 1
		Company_About_list.KeyCount = ew_ConvertToInt(Company_About_list.RowIndex)

		' Init row class and style
		Company_About.ResetAttrs()
		Company_About.CssClass = ""
		If Company_About.CurrentAction = "gridadd" Then ' Grid add
		Else
			Company_About_list.LoadRowValues(Company_About_list.Recordset) ' Load row values
		End If
		Company_About.RowType = 1 ' Render view

		' Set row properties
		ew_SetAttr(Company_About.RowAttrs, _
			New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
		Company_About_list.RenderRow() ' Render row

		' Render list options
		Company_About_list.RenderListOptions()
%>
	<tr<%=Company_About.RowAttributes%>>
<%

' Render list options (body, left)
Company_About_list.ListOptions.Render("body", "left")
%>
	<% If Company_About.Title_Unused.Visible Then ' Title_Unused %>
		<td<%= Company_About.Title_Unused.CellAttributes %>>
<div<%=Company_About.Title_Unused.ViewAttributes%>><%= Company_About.Title_Unused.ListViewValue%></div>
<a name="<%= Company_About_list.PageObjName & "_row_" & Company_About_list.RowCnt%>" id="<%= Company_About_list.PageObjName & "_row_" & Company_About_list.RowCnt%>"></a></td>
	<% End If %>
	<% If Company_About.Sort.Visible Then ' Sort %>
		<td<%= Company_About.Sort.CellAttributes %>>
<div<%=Company_About.Sort.ViewAttributes%>><%= Company_About.Sort.ListViewValue%></div>
</td>
	<% End If %>
	<% If Company_About.Show.Visible Then ' Show %>
		<td<%= Company_About.Show.CellAttributes %>>
<% If Convert.ToString(Company_About.Show.CurrentValue) = "1" Then %>
<input type="checkbox" value="<%= Company_About.Show.ListViewValue%>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else %>
<input type="checkbox" value="<%= Company_About.Show.ListViewValue%>" onclick="this.form.reset();" disabled="disabled" />
<% End If %>
</td>
	<% End If %>
<%

' Render list options (body, right)
Company_About_list.ListOptions.Render("body", "right")
%>
	</tr>
<%
	End If
End While
%>
</tbody>
</table>
<% End If %>
</div>
</form>
<%
	If Not Company_About_list.Recordset Is Nothing Then
		Company_About_list.Recordset.Close()
		Company_About_list.Recordset.Dispose()
	End If
%>
<% If Company_About_list.TotalRecs > 0 Then %>
<% If ew_Empty(Company_About.Export) Then %>
<div class="ewGridLowerPanel">
<% If Company_About.CurrentAction <> "gridadd" AndAlso Company_About.CurrentAction <> "gridedit" Then%>
<form name="ewpagerform" id="ewpagerform" class="ewForm">
<table border="0" cellspacing="0" cellpadding="0" class="ewPager">
	<tr>
		<td>
<%
If Company_About_list.Pager Is Nothing Then
	Company_About_list.Pager = New cPrevNextPager(Company_About_list.StartRec, Company_About_list.DisplayRecs, Company_About_list.TotalRecs)
End If
If Company_About_list.Pager.RecordCount > 0 Then
%>
	<table border="0" cellspacing="0" cellpadding="0"><tr><td><span class="aspnetmaker"><%=Language.Phrase("Page")%>&nbsp;</span></td>
<!--first page button-->
	<% If Company_About_list.Pager.FirstButton.Enabled Then%>
	<td><a href="<%=Company_About_list.PageUrl%>start=<%=Company_About_list.Pager.FirstButton.Start%>"><img src="aspximages/first.gif" alt="<%=Language.Phrase("PagerFirst")%>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/firstdisab.gif" alt="<%=Language.Phrase("PagerFirst")%>" width="16" height="16" border="0"></td>
	<% End If%>
<!--previous page button-->
	<% If Company_About_list.Pager.PrevButton.Enabled Then%>
	<td><a href="<%=Company_About_list.PageUrl%>start=<%=Company_About_list.Pager.PrevButton.Start%>"><img src="aspximages/prev.gif" alt="<%=Language.Phrase("PagerPrevious")%>" width="16" height="16" border="0"></a></td>
	<% Else%>
	<td><img src="aspximages/prevdisab.gif" alt="<%=Language.Phrase("PagerPrevious")%>" width="16" height="16" border="0"></td>
	<% End If%>
<!--current page number-->
	<td><input type="text" name="<%="pageno"%>" id="<%="pageno"%>" value="<%=Company_About_list.Pager.CurrentPage%>" size="4" /></td>
<!--next page button-->
	<% If Company_About_list.Pager.NextButton.Enabled Then%>
	<td><a href="<%=Company_About_list.PageUrl%>start=<%=Company_About_list.Pager.NextButton.Start%>"><img src="aspximages/next.gif" alt="<%=Language.Phrase("PagerNext")%>" width="16" height="16" border="0"></a></td>
	<% Else%>
	<td><img src="aspximages/nextdisab.gif" alt="<%=Language.Phrase("PagerNext")%>" width="16" height="16" border="0"></td>
	<% End If%>
<!--last page button-->
	<% If Company_About_list.Pager.LastButton.Enabled Then%>
	<td><a href="<%=Company_About_list.PageUrl%>start=<%=Company_About_list.Pager.LastButton.Start%>"><img src="aspximages/last.gif" alt="<%=Language.Phrase("PagerLast")%>" width="16" height="16" border="0"></a></td>	
	<% Else%>
	<td><img src="aspximages/lastdisab.gif" alt="<%=Language.Phrase("PagerLast")%>" width="16" height="16" border="0"></td>
	<% End If%>
	<td><span class="aspnetmaker">&nbsp;<%=Language.Phrase("Of")%>&nbsp;<%=Company_About_list.Pager.PageCount%></span></td>
	</tr></table>
	</td>	
	<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
	<td>
	<span class="aspnetmaker"><%=Language.Phrase("Record")%>&nbsp;<%=Company_About_list.Pager.FromIndex%>&nbsp;<%=Language.Phrase("To")%>&nbsp;<%=Company_About_list.Pager.ToIndex%>&nbsp;<%=Language.Phrase("Of")%>&nbsp;<%=Company_About_list.Pager.RecordCount%></span>
<% Else %>
	<% If Security.CanList Then%>
	<% If Company_About_list.SearchWhere = "0=101" Then%>
	<span class="aspnetmaker"><%=Language.Phrase("EnterSearchCriteria")%></span>
	<% Else%>
	<span class="aspnetmaker"><%=Language.Phrase("NoRecord")%></span>
	<% End If%>
	<% Else%>
	<span class="aspnetmaker"><%=Language.Phrase("NoPermission")%></span>
	<% End If%>
<% End If %>
		</td>
<% If Company_About_list.TotalRecs > 0 Then %>
		<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
		<td><table border="0" cellspacing="0" cellpadding="0"><tr><td><%=Language.Phrase("RecordsPerPage")%>&nbsp;</td><td>
<input type="hidden" id="t" name="t" value="Company_About" />
<select name="<%="RecPerPage"%>" id="<%="RecPerPage"%>" onchange="this.form.submit();" class="aspnetmaker">
<option value="20"<% If Company_About_list.DisplayRecs = 20 Then%> selected="selected"<% End If %>>20</option>
<option value="50"<% If Company_About_list.DisplayRecs = 50 Then%> selected="selected"<% End If %>>50</option>
<option value="100"<% If Company_About_list.DisplayRecs = 100 Then%> selected="selected"<% End If %>>100</option>
</select></td></tr></table>
		</td>
<% End If%>
	</tr>
</table>
</form>
<% End If%>
<div class="aspnetmaker">
<% If Security.CanAdd Then%>
<a class="ewGridLink" href="<%=Company_About_list.AddUrl%>"><%=Language.Phrase("AddLink")%></a>&nbsp;&nbsp;
<% If Company_AboutDictionary.DetailAdd AndAlso Security.AllowAdd("Company_AboutDictionary") Then%>
<a class="ewGridLink" href="<%=Company_About.AddUrl & "?showdetail=Company_AboutDictionary"%>"><%=Language.Phrase("AddLink")%>&nbsp;<%=Company_About.TableCaption%>/<%=Company_AboutDictionary.TableCaption%></a>&nbsp;&nbsp;
<% End If%>
<% End If%>
</div>
</div>
<% End If%>
<% End If%>
</td></tr></table>
<% If Company_About.Export = "" AndAlso Company_About.CurrentAction = "" Then %>
<% End If %>
<% Company_About_list.ShowPageFooter() %>
<% If ew_Empty(Company_About.Export) Then %>
<script type="text/javascript">
<!--
// Write your startup script here
// document.write("page loaded");
//-->
</script>
<% End If %></asp:Content>
