<%-- Where clsTUser sends a user without the right 权限级别. --%>
<%@ Page %>
<html>
<head><meta charset="utf-8" /><title>没有权限</title></head>
<body><p>没有权限</p></body>
</html>
