<%@ WebService Class="Services.ErrorLogService" %>
