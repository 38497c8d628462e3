<%-- The example's home page; its code is DefaultPage in Default.aspx.vb, built into bin. --%>
<%@ Page Inherits="DCLASS001Web.DefaultPage" AutoEventWireup="false" %>
<html>
<head><meta charset="utf-8" /><title>DCLASS001 示例</title></head>
<body>
<form runat="server">
  <p>用户:<asp:Label id="lblUser" runat="server" />,<asp:Label id="lblPower" runat="server" /></p>
  <p>计量单位:<asp:DropDownList id="ddlUnit" runat="server" /></p>
  <p>文档:<asp:DropDownList id="ddlTree" runat="server" /> <asp:DropDownList id="ddlTree2" runat="server" /></p>
</form>
</body>
</html>
