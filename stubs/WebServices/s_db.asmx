<%-- Stands in for the web service S_DB of DCLASS001; the class is in S_DB.vb, built into bin. --%>
<%@ WebService Class="WebServices.S_DB" %>
