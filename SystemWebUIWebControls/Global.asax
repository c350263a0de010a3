<%@ Application CodeBehind="Global.asax.vb" Inherits="System.Web.UI.WebControls.Global_asax" %>
