' Builds the list of stylesheet and script URLs a page should emit, appending ResourceURL entries
' to a list the caller owns rather than keeping any state. Every URL is rooted at
' Services.GetBaseURL plus the trimmed virtual directory of the EDMS module, which is looked up
' from the admin config service on each construction. One constructor adds the shared CSS and
' JavaScript for all pages, and the other adds extra scripts for one named page.
Imports System.Web.Script.Serialization
Imports System.Security

Public Class ResourceFactory

    ''' <summary>
    ''' Only the page name "HighriseDocumentManagement" adds anything; any other name leaves the
    ''' list unchanged. The two scripts are appended at the current end of the list, so their place
    ''' relative to the shared scripts depends on which constructor runs first.
    ''' </summary>
    Public Sub New(ByVal PageName As String, ByVal ResourceURLS As List(Of ResourceURL))

        If PageName = "HighriseDocumentManagement" Then
            Dim AdminConfig As New AdminConfigServiceProxy.AdminConfigService
            Dim ModuleBasePath As String = AdminConfig.GetModuleVirtualDirectory(Services.Modules.EDMS)

            ' Appending DateTime.Now as the v query value makes the URL differ on each request, so
            ' browsers fetch these scripts fresh instead of from cache.
            ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/document/HighriseDocumentManagement.js?v=" + DateTime.Now))
            ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/document/HighriseDocumentManagementTableInline.js?v=" + DateTime.Now))
        End If
    End Sub


    ''' <summary>
    ''' Stylesheets are added before scripts, and script order matters. jQuery comes first because
    ''' jQuery UI and the jQuery plugins after it need it loaded.
    ''' </summary>
    Public Sub New(ByVal ResourceURLS As List(Of ResourceURL))
        'Common for All Pages
        'Style and Plug ins
        Dim AdminConfig As New AdminConfigServiceProxy.AdminConfigService
        ' The module directory is trimmed before use so that surrounding whitespace from the
        ' config service does not end up inside the URLs.
        Dim ModuleBasePath As String = AdminConfig.GetModuleVirtualDirectory(Services.Modules.EDMS)
        ' Each ResourceURL gets a MIME type, a rel value and the URL. Stylesheets use rel
        ' "stylesheet" and scripts an empty rel.
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Header/jqueryUI/jquery-ui.css"))
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Header/sweetalert/sweetalert.css"))
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Header/sumoselect/sumoselect.css")) 'for multi select
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Header/bootstrap/bootstrap.min.css"))
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Header/select2/select2.min.css"))
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Header/toastrAlerts/toastr.css")) ' for Notifications or confirmation
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Header/scrollbar/jquery.scrollbar.css"))

        'All custom styles
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Stylesheet/CSS/style.css")) 'All custom style
        ResourceURLS.Add(New ResourceURL("text/css", "stylesheet", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Stylesheet/CSS/color-skins.css")) 'Themes

        'Jquery
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Header/jquery/jquery-1.9.1.js"))
        'Jquery UI
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Footer/jqueryUI/jquery-ui.js"))
        'Sweet Alerts
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Footer/sweetalert/sweetalert.min.js"))
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Footer/sumoselect/jquery.sumoselect.js"))
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Footer/bootstrap/bootstrap.min.js"))
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Footer/select2/select2.full.min.js"))
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Footer/toastrAlerts/toastr.js"))
        'Fast click plugin
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Footer/fastclick/fastclick.js"))
        'SlimScroll
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Plugins/Footer/slimscroll/jquery.slimscroll.min.js"))


        ' Only these custom scripts carry the changing v value, so the third-party plugin files
        ' keep fixed URLs and may be served from cache.
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Scripts/JS/common.js?v=" + DateTime.Now)) 'This is Global javascript used for all Common functions
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Scripts/JS/Theme.js?v=" + DateTime.Now)) 'JS for adding default theme to global variable
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "/Resources/Style/Scripts/JS/alertnotification.js?v=" + DateTime.Now)) 'Animation delete confirmation


        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "//Resources/Style/Plugins/Footer/scrollbar/jquery.scrollbar.min.js"))


        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "//Resources/Style/Plugins/Footer/livestamp/moment.js"))
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "//Resources/Style/Plugins/Footer/livestamp/moment-with-locales.js"))
        ' livestamp comes after the moment files and jQuery because it relies on both being
        ' loaded.
        ResourceURLS.Add(New ResourceURL("text/javascript", "", Services.GetBaseURL + "/" + ModuleBasePath.Trim + "//Resources/Style/Plugins/Footer/livestamp/livestamp.js"))
    End Sub
End Class
