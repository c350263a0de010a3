<%@ WebService Class="Services.DocumentManagementService" %>
