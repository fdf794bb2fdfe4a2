<%@ page Language="vb" masterpagefile="~/admin/masterpage.master" autoeventwireup="true" CodeFile="CityDictionaryview.aspx.vb" inherits="CityDictionaryview" CodePage="65001" %>
<asp:Content id="Content" ContentPlaceHolderID="Content" Runat="Server">
<%
If ew_Empty(CityDictionary.Export) Then
%>
<%' Paging sub-template ' %>

<%' Load Language object for Client Script ' %>
<script language="JavaScript" type="text/javascript">
<!--
var Language = new ew_Language();
//-->
</script>
<script type="text/javascript">
<!--
var CityDictionary_view = new ew_FormObject("CityDictionary", "view");
CityDictionary_view.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<% End If %>
<p class="aspnetmaker ewTitle"><%= Language.Phrase("View") %>&nbsp;<%= Language.Phrase("TblTypeVIEW") %><%= CityDictionary.TableCaption %>
&nbsp;&nbsp;<% CityDictionary_view.ExportOptions.Render("body") %>
</p>
<% 
If ew_Empty(CityDictionary.Export) Then
%>
<p class="aspnetmaker">
<a href="<%= CityDictionary_view.ListUrl %>"><%= Language.Phrase("BackToList") %></a>&nbsp;
<% If Security.CanAdd Then %>
<a href="<%= CityDictionary_view.AddUrl %>"><%= Language.Phrase("ViewPageAddLink") %></a>&nbsp;
<% End If %>
<% If Security.CanEdit Then %>
<a href="<%= CityDictionary_view.EditUrl %>"><%= Language.Phrase("ViewPageEditLink") %></a>&nbsp;
<% End If %>
<% If Security.CanDelete Then %>
<a href="<%= CityDictionary_view.DeleteUrl %>"><%= Language.Phrase("ViewPageDeleteLink") %></a>&nbsp;
<% End If %>
<%
End If 
%>
</p>
<% CityDictionary_view.ShowPageHeader() %>
<% CityDictionary_view.ShowMessage() %>
<p />
<table cellspacing="0" class="ewGrid"><tr><td class="ewGridContent">
<div class="ewGridMiddlePanel">
<table cellspacing="0" class="ewTable">
<%If CityDictionary.DictionaryID.Visible Then%>
	<tr id="r_DictionaryID"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.DictionaryID.FldCaption %></td>
		<td<%= CityDictionary.DictionaryID.CellAttributes %>>
<div<%= CityDictionary.DictionaryID.ViewAttributes %>><%= CityDictionary.DictionaryID.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.CityID.Visible Then%>
	<tr id="r_CityID"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.CityID.FldCaption %></td>
		<td<%= CityDictionary.CityID.CellAttributes %>>
<div<%= CityDictionary.CityID.ViewAttributes %>><%= CityDictionary.CityID.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.LanguageID.Visible Then%>
	<tr id="r_LanguageID"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.LanguageID.FldCaption %></td>
		<td<%= CityDictionary.LanguageID.CellAttributes %>>
<div<%= CityDictionary.LanguageID.ViewAttributes %>><%= CityDictionary.LanguageID.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.zName.Visible Then%>
	<tr id="r_zName"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.zName.FldCaption %></td>
		<td<%= CityDictionary.zName.CellAttributes %>>
<div<%= CityDictionary.zName.ViewAttributes %>><%= CityDictionary.zName.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.Summary.Visible Then%>
	<tr id="r_Summary"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.Summary.FldCaption %></td>
		<td<%= CityDictionary.Summary.CellAttributes %>>
<div<%= CityDictionary.Summary.ViewAttributes %>><%= CityDictionary.Summary.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.Details.Visible Then%>
	<tr id="r_Details"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.Details.FldCaption %></td>
		<td<%= CityDictionary.Details.CellAttributes %>>
<div<%= CityDictionary.Details.ViewAttributes %>><%= CityDictionary.Details.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.UserID_Add.Visible Then%>
	<tr id="r_UserID_Add"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.UserID_Add.FldCaption %></td>
		<td<%= CityDictionary.UserID_Add.CellAttributes %>>
<div<%= CityDictionary.UserID_Add.ViewAttributes %>><%= CityDictionary.UserID_Add.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.Date_Add.Visible Then%>
	<tr id="r_Date_Add"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.Date_Add.FldCaption %></td>
		<td<%= CityDictionary.Date_Add.CellAttributes %>>
<div<%= CityDictionary.Date_Add.ViewAttributes %>><%= CityDictionary.Date_Add.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.UserID_Edit.Visible Then%>
	<tr id="r_UserID_Edit"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.UserID_Edit.FldCaption %></td>
		<td<%= CityDictionary.UserID_Edit.CellAttributes %>>
<div<%= CityDictionary.UserID_Edit.ViewAttributes %>><%= CityDictionary.UserID_Edit.ViewValue %></div>
</td>
	</tr>
<%End If%>
<%If CityDictionary.Date_Edit.Visible Then%>
	<tr id="r_Date_Edit"<%= CityDictionary.RowAttributes %>>
		<td class="ewTableHeader"><%= CityDictionary.Date_Edit.FldCaption %></td>
		<td<%= CityDictionary.Date_Edit.CellAttributes %>>
<div<%= CityDictionary.Date_Edit.ViewAttributes %>><%= CityDictionary.Date_Edit.ViewValue %></div>
</td>
	</tr>
<%End If%>
</table>
</div>
</td></tr></table>
<p />
<% CityDictionary_view.ShowPageFooter() %>

<% 
If ew_Empty(CityDictionary.Export) Then
%>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
<%
End If 
%>
</asp:Content>
