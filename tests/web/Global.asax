<%@ Application Inherits="System.Web.UI.WebControls.Global_asax" %>
