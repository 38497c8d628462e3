<%-- The example's login page; its code is LoginPage in wfrmlogin.aspx.vb, built into bin. --%>
<%@ Page Inherits="DCLASS001Web.LoginPage" AutoEventWireup="false" %>
<html>
<head><meta charset="utf-8" /><title>登录</title></head>
<body>
<form runat="server">
  <p>员工ID:<asp:TextBox id="txtUser" runat="server" /> <asp:Button id="btnLogin" runat="server" Text="登录" /></p>
  <p><asp:Label id="lblMsg" runat="server" /></p>
</form>
</body>
</html>
