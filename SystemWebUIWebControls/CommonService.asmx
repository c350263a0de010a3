<%@ WebService CodeBehind="CommonService.asmx.vb" Class="System.Web.UI.WebControls.CommonService" %>
