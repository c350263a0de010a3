<%@ WebHandler Class="Tests.Probe" %>
