<%@ WebService Class="Services.UserRightService" %>
