<%@ WebService Class="Services.AdminConfigService" %>
