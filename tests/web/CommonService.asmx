<%@ WebService Class="System.Web.UI.WebControls.CommonService" %>
