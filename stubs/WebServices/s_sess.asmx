<%-- Stands in for the web service S_SESS of DCLASS001; the class is in S_SESS.vb, built into bin. --%>
<%@ WebService Class="WebServices.S_SESS" %>
