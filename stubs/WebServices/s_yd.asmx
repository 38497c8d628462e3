<%-- Stands in for the web service S_YD of DCLASS001; the class is in S_YD.vb, built into bin. --%>
<%@ WebService Class="WebServices.S_YD" %>
