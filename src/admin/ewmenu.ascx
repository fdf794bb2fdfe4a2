<%@ Control Language="VB" CodeFile="ewmenu.ascx.vb" Inherits="ewmenu" %>
<ul class="ewMenu">
<li><a href="TransportCompanylist.aspx">Transport Companies</a></li>
<li><a href="Company_Aboutlist.aspx">About the Company</a></li>
</ul>
