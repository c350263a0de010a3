' Thin shared wrappers over the admin-config, user-right and error-log web service proxies and the
' enquiry data layer, plus request-level helpers for error handling, logout and base URLs. Most
' methods create a fresh proxy, forward their arguments and return the service's DataTable or
' value unchanged. State is shared through the ASP.NET session (the expiry flag, the error text,
' user and group values) and through SessionManager (GUID, user id, event list, build version).
' ErrorHandlingService and Logout both build their redirect targets from GetBaseURL plus the
' AdminTool module's virtual directory, then redirect without ending the response.
Imports AdminConfigServiceProxy
Imports UserRightService
Imports ErrorLogService
Imports UserMgmtService
Imports System.Net
Imports System.Net.Dns
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Configuration
Imports System.Web.HttpContext
Imports Constants
Imports System.Web.UI
Imports DataAccessLayer


''' <summary>
''' No proxy is held between calls. Each method creates its own, so nothing here carries state apart
''' from the session.
''' </summary>
Public Class Services
    ''' <summary>
    ''' Kept in the user's session, so one user's expiry does not reach another's logout. Logout
    ''' reads it to choose between the timeout page and the login page.
    ''' </summary>
    Public Shared Property IsSessionExpire As Boolean
        Get
            ' A missing key returns Nothing, and CBool(Nothing) is False, so a session that never
            ' set the flag reads as not expired.
            Return CBool(HttpContext.Current.Session("IsSessionExpire"))
        End Get
        Set(ByVal value As Boolean)
            HttpContext.Current.Session("IsSessionExpire") = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards the user id to the admin-config service and returns its table as is.
    ''' </summary>
    Public Shared Function CheckLoginStatus(ByVal UserID As String) As DataTable

        Dim objAdminConfigService As New AdminConfigService
        Return (objAdminConfigService.CheckLoginStatus(UserID))
    End Function



    ''' <summary>
    ''' Passes guid and RoleId to the admin-config service unchanged.
    ''' </summary>
    Public Shared Function GetSubscribedModules(ByVal guid As Integer, ByVal RoleId As String) As DataTable
        Dim objAdminConfigService As New AdminConfigService
        Return (objAdminConfigService.GetSubscribedModules(guid, RoleId))
    End Function

    '************************************************
    'Create By        : 
    'Create On        : 
    'Purpose          : 
    'Params           : 
    'Returns          : 
    '************************************************
    Public Sub ErrorHandlingService(ByVal message As String)

        ' This instance overload logs the given text as the whole description, with no exception
        ' message or stack trace, and it never redirects.
        Try
            'create an instance of the web service proxy..
            Dim objErrorLogService As New ErrorLogService.ErrorLogService
            Dim struct As ErrorLogService.ErrorMessage = New ErrorLogService.ErrorMessage
            'get host address of the current web server..
            Dim hostList As IPAddress() = GetHostAddresses(GetHostName())
            Dim ipAddr As String = ""
            ' When the host resolves to several addresses the second one is logged, otherwise the
            ' first. For example, three addresses give index 1.
            If hostList.Length > 1 Then
                ipAddr = hostList(1).ToString()
            Else
                ' An empty address list makes this index fail, and that exception is rethrown by
                ' the Catch below.
                ipAddr = hostList(0).ToString()
            End If

            struct.ErrorMessageID = 0
            struct.ErrorHostAddress = ipAddr
            struct.ErrorMessageDate = Now
            struct.ErrorMessageDescription = message

            ' This overload takes the module version from appSettings, while the shared overload
            ' takes it from SessionManager.BuildVersion.
            struct.ModuleName = System.Configuration.ConfigurationManager.AppSettings("ModuleName")
            struct.ModuleVersion = System.Configuration.ConfigurationManager.AppSettings("ModuleVersion")
            struct.ProductName = System.Configuration.ConfigurationManager.AppSettings("ProductName")
            struct.ProductVersion = System.Configuration.ConfigurationManager.AppSettings("ProductVersion")

            'log the error to the file using the error handling service..
            objErrorLogService.WriteErrorLog(struct, False)

        Catch ex As System.Exception
            ' Any failure, including a failed proxy call, reaches the caller. No fallback logging
            ' happens here.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Logs an exception with its message, the caller's debug text and its stack trace, then
    ''' returns text for the caller. The result is the SQL error message for user-defined SQL errors
    ''' and String.Empty otherwise. In the String.Empty cases it has already redirected or written
    ''' to the response.
    ''' </summary>
    Public Shared Function ErrorHandlingService(ByVal ex As System.Exception, ByVal additionalInfo As String) As String
        Try
            'create an instance of the web service proxy..
            Dim objErrorLogService As New ErrorLogService.ErrorLogService
            'get host address of the current web server..
            Dim hostList As IPAddress() = GetHostAddresses(GetHostName())
            Dim hostAddress As String
            ' The host address is chosen by the same rule as the instance overload: the second
            ' address when there are several, otherwise the first.
            If hostList.Length > 1 Then
                hostAddress = hostList(1).ToString()
            Else
                hostAddress = hostList(0).ToString()
            End If

            Dim struct As ErrorLogService.ErrorMessage = New ErrorLogService.ErrorMessage
            struct.ErrorMessageID = 0
            struct.ErrorHostAddress = hostAddress
            ' The description built next has three bracketed parts. For the message "Timeout" and
            ' the debug text "Page=X" it reads "[MSG:Timeout];  [DEBUG_INFO:Page=X]; [STACK_TRACE:
            ' ...]". An exception that was never thrown has a Nothing StackTrace, so Trim fails
            ' and control goes to the Catch.
            struct.ErrorMessageDate = Now

            'fill application specific information..
            struct.ErrorMessageDescription = "[MSG:" + ex.Message.Trim + "];  [DEBUG_INFO:" + additionalInfo + "]; " + "[STACK_TRACE: " + ex.StackTrace.Trim + "]"

            struct.ModuleName = System.Configuration.ConfigurationManager.AppSettings("ModuleName")
            ' Unlike the instance overload, the version comes from SessionManager rather than
            ' configuration.
            struct.ModuleVersion = SessionManager.BuildVersion
            struct.ProductName = System.Configuration.ConfigurationManager.AppSettings("ProductName")
            struct.ProductVersion = System.Configuration.ConfigurationManager.AppSettings("ProductVersion")

            Dim errSqlException As SqlException
            'Check Whether the exception raised is of type SQLException
            If ex.GetType().Name.Trim().ToUpper() = "SQLEXCEPTION" Then
                ' Only an exception whose type name is exactly SqlException reaches this branch.
                ' The stored procedure name is appended to the debug text and the description is
                ' rebuilt with it.
                errSqlException = ex
                additionalInfo = additionalInfo + " ;SPName= " + errSqlException.Procedure
                struct.ErrorMessageDescription = "[MSG:" + ex.Message.Trim + "];  [DEBUG_INFO:" + additionalInfo + "]; " + "[STACK_TRACE: " + ex.StackTrace.Trim + "]"

                If Not (errSqlException Is Nothing) Then
                    ' SQL Server numbers user-defined errors from 50000 up. For those errors the
                    ' message goes back to the caller for display, with no session write and no
                    ' redirect, even when logging fails.
                    If errSqlException.Number >= 50000 Then
                        'log the error to the file using the error handling service..
                        If Not (objErrorLogService.WriteErrorLog(struct, False)) Then
                            HttpContext.Current.Response.Write(Constants.errmsg_ErrorInErrorHandlingService)
                            Logger.GetInstance.WriteToFile(ex.ToString)
                        End If
                        ' The SQL error text is returned as is, for example the text passed to
                        ' RAISERROR.
                        Return errSqlException.Message
                    End If
                End If
            End If

            'log the error to the file using the error handling service..
            If objErrorLogService.WriteErrorLog(struct, False) Then
                'save the error in the session...
                HttpContext.Current.Session("ErrorMessage") = Nothing
                ' The description is kept in the session under "ErrorMessage", so later pages in
                ' the same session can read it.
                HttpContext.Current.Session("ErrorMessage") = struct.ErrorMessageDescription

                'redirect the user to a custom error page..
                Dim objAdminConfig As New AdminConfigService()
                ' The error page lives under the AdminTool module's directory (101), whatever
                ' module raised the error.
                Dim ModuleVirtualDirectory As String = objAdminConfig.GetModuleVirtualDirectory(Constants.MODULE_LIST.AdminTool)

                ' Redirect with False does not end the response. Execution comes back here and
                ' returns String.Empty, so the caller keeps running after this call.
                Dim strRedirectPage As String = GetBaseURL() & "/" & ModuleVirtualDirectory.Trim() & "/DordezoSupportDesk.aspx"

                'redirecting to custom page..
                HttpContext.Current.Response.Redirect(strRedirectPage, False)
            Else
                ' When the log service reports a failed write, the message goes into the page
                ' output and the full exception goes to the local log file, with no redirect.
                HttpContext.Current.Response.Write(Constants.errmsg_ErrorInErrorHandlingService)
                Logger.GetInstance.WriteToFile(ex.ToString)
            End If
            Return String.Empty

        Catch ex1 As Exception
            ' Any failure above, such as a proxy, configuration or Nothing StackTrace error, ends
            ' in the same support-page redirect without logging. If this lookup fails too, the
            ' exception leaves the method.
            Dim objAdminConfig As New AdminConfigService()
            Dim ModuleVirtualDirectory As String = objAdminConfig.GetModuleVirtualDirectory(Constants.MODULE_LIST.AdminTool)
            Dim strRedirectPage As String

            strRedirectPage = GetBaseURL() & "/" & ModuleVirtualDirectory.Trim() & "/DordezoSupportDesk.aspx"
            HttpContext.Current.Response.Redirect(strRedirectPage, False)
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Ends the session and redirects either to the timeout page, with an encrypted return query,
    ''' or to the login page, depending on the expiry flag.
    ''' </summary>
    Public Shared Sub Logout(Optional ByVal LogKillSession As Boolean = False)

        Dim _objLogger As Logger = Logger.GetInstance()
        Dim logout_URL As String = String.Empty

        Dim objURLMessage As URLMessage = New URLMessage()
        ' Built before the session is cleared because it reads Group_Code and username from it.
        ' ModuleId carries the number 109 and ModuleName the text "Marketing".
        Dim strPreviousPageURL As String = objURLMessage.Encrypt("Group_Code=" & Current.Session("Group_Code") & "&UserName=" & Current.Session("username") & "&ModuleId=" & ModuleIdentity.Marketing & "&ModuleName=" & ModuleIdentity.Marketing.ToString())

        ' The flag is read from the session, so this check has to come before Clear below.
        If Services.IsSessionExpire Then
            _objLogger.WriteToFile("Services.Logout - IsSessionExpire = True")

            Current.Session("username") = ""
            ' Clear removes the values at once, so code later in this request sees an empty
            ' session. Abandon ends the session when the request finishes.
            HttpContext.Current.Session.Clear()
            HttpContext.Current.Session.Abandon()

            Dim objAdminConfig As New AdminConfigService()
            Dim ModuleVirtualDirectory As String = objAdminConfig.GetModuleVirtualDirectory(Constants.MODULE_LIST.AdminTool)
            ' The encrypted text follows the "?" directly as the query string of the timeout page.
            logout_URL = GetBaseURL() & "/" & ModuleVirtualDirectory.Trim() & "/SessionTimeout.aspx?" & strPreviousPageURL
        Else
            _objLogger.WriteToFile("Services.Logout - IsSessionExpire = False")

            Current.Session("username") = ""
            HttpContext.Current.Session.Clear()
            HttpContext.Current.Session.Abandon()

            Dim objAdminConfig As New AdminConfigService()
            Dim ModuleVirtualDirectory As String = objAdminConfig.GetModuleVirtualDirectory(Constants.MODULE_LIST.AdminTool)
            ' The login page gets no query string, so no return information is passed.
            logout_URL = GetBaseURL() & "/" & ModuleVirtualDirectory.Trim() & "/Login.aspx"
        End If

        _objLogger.WriteToFile("Services.Logout - Redirecting to " & logout_URL)
        ' Redirect with False leaves the rest of the request running, so callers should not rely
        ' on execution stopping here.
        HttpContext.Current.Response.Redirect(logout_URL, False)
    End Sub

    Public Shared Function GetErrorLogDetails(ByVal moduleName As String, ByVal ErrorMessageId As String, ByVal fromdate As DateTime, ByVal todate As DateTime, ByVal moduleVersion As String, ByVal ErrorMessage As String) As DataTable

        Dim objErrorLogService As New ErrorLogService.ErrorLogService()
        ' CInt throws for an id that is not numeric, including an empty string, before the service
        ' is called.
        Return (objErrorLogService.GetErrorLogDetails(moduleName, CInt(ErrorMessageId), fromdate, todate, moduleVersion, ErrorMessage))

    End Function

    ''' <summary>
    ''' Function for calling the getMenuListbyRoleId web service
    ''' </summary>
    ''' <param name="roleId">string</param>
    ''' <param name="menu_Type">System.DataTable</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMenuListByRoleId(ByVal roleId As String, ByVal rightType As Integer, ByVal menu_Type As Integer) As DataTable
        'create an instance of the web service proxy..
        Dim objUserRightService As New UserRightService.UserRightService
        ' Forwards all three values to the user-right service and returns its table unchanged.
        Return (objUserRightService.GetMenuListByRoleId(roleId, rightType, menu_Type))
    End Function


    Public Shared Function GetRoleIdForUser(ByVal roleName As String) As Guid

        Dim objUserRightService As New UserRightService.UserRightService
        ' Returns the Guid the user-right service gives for the role name.
        Return (objUserRightService.GetRoleIdForUser(roleName))
    End Function


    Public Shared Function GetProcessListByUserId(ByVal userId As String, ByVal Right_Type As Integer, ByVal Ref_Id As Integer, ByVal Right_Id As Integer) As DataTable

        Dim objUserRightService As New UserRightService.UserRightService
        ' In VB, a String equals Nothing when it is Nothing or empty, so both cases return
        ' Nothing. Callers must check for Nothing, as the right-check methods below do.
        If userId = Nothing Then
            Return Nothing
        End If
        Return (objUserRightService.GetProcessListByUserId(userId, Right_Type, Ref_Id, Right_Id))
    End Function
    '=================================
    'Module.. The core functionality of SHIP
    '=================================
    ''' <summary>
    ''' Function to call the getModulelistbyUserId function of the service ws_UserRight
    ''' </summary>
    ''' <param name="roleId">string</param>
    ''' <returns>Datatable</returns>
    ''' <remarks></remarks>
    Public Shared Function GetModuleListByRoleId(ByVal roleId As String, ByVal right_Id As Integer) As DataTable

        Dim objUserRightService As New UserRightService.UserRightService
        ' Forwards the role id and right id and returns the service's table as is.
        Return (objUserRightService.GetModuleListByRoleId(roleId, right_Id))
    End Function
    '==================
    'Base URL
    '===================
    Public Shared Function GetBaseURL() As String

        ' When the Dev setting is present and reads "true" in any letter case, a fixed development
        ' host is returned. Any other value, or no setting, gives the current request's origin.
        If Not (System.Configuration.ConfigurationManager.AppSettings("Dev")) Is Nothing Then
            Dim Dev As String = System.Configuration.ConfigurationManager.AppSettings("Dev").ToLower()
            If Dev = "True".ToLower Then
                Return "http://dev-host.example:85"
            Else
                ' Origin only, meaning scheme, "://" and host with any non-default port. There is
                ' no path and no trailing slash, so callers add "/" themselves.
                Return (HttpContext.Current.Request.Url.Scheme & "://" & HttpContext.Current.Request.Url.Authority)
            End If
        End If
        Return (HttpContext.Current.Request.Url.Scheme & "://" & HttpContext.Current.Request.Url.Authority)
    End Function
    '=================================================================================================

    Public Shared Function GetModuleList() As DataTable

        Dim objAdminConfigService As New AdminConfigService
        ' Returns the admin-config service's module list unchanged.
        Return (objAdminConfigService.GetModuleList())

    End Function

    Public Shared Function UpdateLogin(ByVal UserId As String, ByVal LoginStatus As Boolean, ByVal GUID As Integer, ByVal IpAddress As String, ByVal MachineName As String, ByVal Browser As String, ByVal OperatingSystem As String, ByVal Remarks As String, ByVal LogID As String, ByVal MODULE_ID As Integer) As String

        Dim objAdminConfigService As New AdminConfigService
        ' Forwards every argument to UpdateLoginStatus and returns its string result unchanged.
        Return (objAdminConfigService.UpdateLoginStatus(UserId, LoginStatus, GUID, IpAddress, MachineName, Browser, OperatingSystem, Remarks, LogID, MODULE_ID))

    End Function

    Public Shared Function CheckPhoneNumberMasking() As Integer

        Dim objEnquiryDl As New EnquiryDL
        Dim iPhoneNumberMasking As Integer = 0
        Dim objTable As New DataTable
        ' Only the first row of the result for the session's GUID is read.
        objTable = objEnquiryDl.CheckPhoneNumberMasking(SessionManager.GUID)
        If objTable.Rows.Count > 0 Then
            If Not (IsDBNull(objTable.Rows(0).Item("PhoneNumber_Masking"))) Then
                ' The setting is returned as a number. No rows or a DBNull value both give 0.
                iPhoneNumberMasking = Convert.ToInt32(objTable.Rows(0).Item("PhoneNumber_Masking"))
            Else
                iPhoneNumberMasking = 0
            End If
        Else
            iPhoneNumberMasking = 0
        End If

        Return iPhoneNumberMasking
    End Function

    Public Shared Function Marketing_ShowPopup_Pending_Followup() As Integer

        Dim objEnquiryDl As New EnquiryDL
        Dim ShowPopup_Pending_Followup As Integer
        Dim objTable As New DataTable
        ' Uses the same query as CheckPhoneNumberMasking but reads a different column, again from
        ' the first row only, with 0 for no rows or DBNull.
        objTable = objEnquiryDl.CheckPhoneNumberMasking(SessionManager.GUID)
        If objTable.Rows.Count > 0 Then
            If Not (IsDBNull(objTable.Rows(0).Item("SHOWPOPUP_PENDINGFOLLOWUP"))) Then
                ShowPopup_Pending_Followup = Convert.ToInt32(objTable.Rows(0).Item("SHOWPOPUP_PENDINGFOLLOWUP"))
            Else
                ShowPopup_Pending_Followup = 0
            End If
        Else
            ShowPopup_Pending_Followup = 0
        End If
        Return ShowPopup_Pending_Followup
    End Function
#Region "UserRight Marketing_ShowPopup_Pending_Followup"
    Public Shared Function Marketing_ShowPopup_Pending_Followup_Right() As Integer
        Dim ShowPopup_Pending_Followup As Integer = 0
        Dim objTable As New DataTable
        ' Asks for process right 150 at type PROCESS (2) with reference id 0. A Nothing table,
        ' meaning no user id, or an empty table gives 0.
        objTable = GetProcessListByUserId(SessionManager.UserId, UserRightType.PROCESS, 0, PROCESS_LIST.Marketing_ShowPopup_Pending_Followup)
        If objTable IsNot Nothing AndAlso objTable.Rows.Count > 0 Then
            If Not (IsDBNull(objTable.Rows(0).Item("Right"))) Then
                ' Val reads the leading numeric text, so "1" gives 1 and non-numeric text gives 0.
                ShowPopup_Pending_Followup = CInt(Val(objTable.Rows(0).Item("Right")))
            End If
        End If
        Return ShowPopup_Pending_Followup
    End Function
#End Region

#Region "UserRight IsTransfer_Enquiry_Followup"
    ''' <summary>
    ''' Checks process right 254 for the session user. A Nothing or empty result, or a DBNull Right
    ''' value, gives 0.
    ''' </summary>
    Public Shared Function checkIsTransfer_Enquiry_FollowupprocessRight() As Integer
        Dim IsTransfer_Enquiry_Followup As Integer = 0
        Dim objTable As New DataTable
        ' The value is read as in the method above.
        objTable = GetProcessListByUserId(SessionManager.UserId, UserRightType.PROCESS, 0, PROCESS_LIST.Transfer_Enquiry_Followup)
        If objTable IsNot Nothing AndAlso objTable.Rows.Count > 0 Then
            If Not (IsDBNull(objTable.Rows(0).Item("Right"))) Then
                IsTransfer_Enquiry_Followup = CInt(Val(objTable.Rows(0).Item("Right")))
            End If
        End If
        Return IsTransfer_Enquiry_Followup
    End Function
#End Region

    Public Shared Function GetModuleSubscriptionByGUID(ByVal GUID As Integer, ByVal moduleID As Integer) As DataTable

        Dim objAdminConfigService As New AdminConfigService
        ' The module id is sent as text, so 109 is passed as "109".
        Return (objAdminConfigService.GetModuleSubscriptionByGUID(GUID, CStr(moduleID)))

    End Function

    Public Shared Function CheckVaildEvent(ByVal EventNo As String) As Boolean
        'For Reminders
        Dim strEventNoList As String = SessionManager.EventList.Trim()
        Dim arrEventNo As String() = strEventNoList.Split(","c)
        Dim bCheckEvent As Boolean = False
        For iIndex As Integer = 0 To arrEventNo.Length - 1
            ' Items are compared exactly, with no trimming. In a list "3, 7" the item " 7" does
            ' not match "7", and an empty list splits into one empty item that matches only "".
            If arrEventNo(iIndex) = EventNo Then
                bCheckEvent = True
                Exit For
            End If
        Next
        Return bCheckEvent
    End Function

    ''' <summary>
    ''' Function to call the getModulelistbyUserId function of the service ws_UserRight
    ''' </summary>
    ''' <param name="Userid">string</param>
    ''' <returns>Datatable</returns>
    ''' <remarks></remarks>
    Public Shared Function GetModuleListByUserId(ByVal Userid As String, ByVal right_Id As Integer) As DataTable

        Dim objUserRightService As New UserRightService.UserRightService
        ' Forwards the user id and right id to the user-right service and returns its table
        ' unchanged.
        Return (objUserRightService.GetModuleListByUserId(Userid, right_Id))
    End Function

    Public Shared Function GetSubscribedModulesByUserId(ByVal UserId As String) As DataTable
        Dim objAdminConfigService As New AdminConfigService
        ' Returns the admin-config service's subscription table for the user.
        Return (objAdminConfigService.GetSubscribedModulesByUserId(UserId))
    End Function
    ''' <summary>
    ''' This overload makes the same service call as GetProcessListByUserId but has no Nothing
    ''' check, so an empty user id is passed on to the service.
    ''' </summary>
    Public Shared Function GetSubscribedModulesByUserId(ByVal UserId As String, ByVal Right_Type As Integer, ByVal Ref_Id As Integer, ByVal Right_Id As Integer) As DataTable

        Dim objUserRightService As New UserRightService.UserRightService
        Return (objUserRightService.GetProcessListByUserId(UserId, Right_Type, Ref_Id, Right_Id))
    End Function

    ''' <summary>
    ''' Modules that these helpers name beside Constants.MODULE_LIST. EDMS, the document management
    ''' module, takes the first id after those of MODULE_LIST.
    ''' </summary>
    Public Enum Modules
        EDMS = 121
    End Enum
End Class
