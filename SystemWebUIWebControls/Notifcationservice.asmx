<%@ WebService CodeBehind="Notifcationservice.vb" Class="System.Web.UI.WebControls.Notifcationservice" %>
