<%@ WebService Class="Services.GetFaith" %>
