<%@ Page Language="vb" MasterPageFile="masterpage.master" CodeFile="login.aspx.vb" Inherits="login" CodePage="65001" %>
<asp:Content ID="Content" ContentPlaceHolderID="Content" Runat="Server">
<p class="aspnetmaker ewTitle"><%= Language.Phrase("Login") %></p>
<% Login_page.ShowMessage() %>
<form name="flogin" id="flogin" method="post">
<table class="ewTable">
<tr><td class="ewTableHeader"><%= Language.Phrase("Username") %></td><td><input type="text" name="username" id="username" value="<%= ew_HtmlEncode(Login_page.UserName) %>" /></td></tr>
<tr><td class="ewTableHeader"><%= Language.Phrase("Password") %></td><td><input type="password" name="password" id="password" /></td></tr>
<tr><td></td><td><label><input type="checkbox" name="rememberme" id="rememberme" value="a" /><%= Language.Phrase("RememberMe") %></label></td></tr>
</table>
<input type="submit" name="btnsubmit" id="btnsubmit" value="<%= ew_BtnCaption(Language.Phrase("Login")) %>" />
</form>
</asp:Content>
