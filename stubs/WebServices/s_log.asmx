<%-- Stands in for the web service S_LOG of DCLASS001; the class is in S_LOG.vb, built into bin. --%>
<%@ WebService Class="WebServices.S_LOG" %>
