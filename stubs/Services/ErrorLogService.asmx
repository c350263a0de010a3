<%-- Stand-in of the product's web service of this name (stubs/Services, README.md). --%>
<%@ WebService Class="Services.ErrorLogService" %>
