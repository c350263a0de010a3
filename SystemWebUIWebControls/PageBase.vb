' Base page that checks the request's forms-authentication state on every load and, when needed,
' rebuilds the user's session from the authentication ticket. Unauthenticated requests are logged
' and sent through Services.Logout.
Imports System.Web.Security
Imports System.Web
Public Class PageBase
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Derived pages that override this must still call it, or the check in Secure is skipped.
    ''' </summary>
    Protected Overridable Sub Page_Load(sender As Object, e As System.EventArgs)
        Secure()
    End Sub

    Private Sub Secure()

        Dim appLogger As Logger = Logger.GetInstance
        Dim rawurl As String = HttpContext.Current.Request.RawUrl

        If HttpContext.Current.User.Identity.IsAuthenticated = True Then

            appLogger.WriteToFile(rawurl & " : Authenticated")

            ' Only an empty UserId triggers the rebuild, so an existing session is kept as is. The
            ' ticket's UserData is parsed by URLMessage, and each value falls back to -1 or an
            ' empty string when absent.
            If String.IsNullOrEmpty(Session("UserId")) Then
                appLogger.WriteToFile(rawurl & " : Session Empty : assigning from FAT")
                ' The cast assumes the identity is a FormsIdentity, which holds under forms
                ' authentication.
                Dim userIdentity As FormsIdentity = User.Identity
                Dim ticket As FormsAuthenticationTicket = userIdentity.Ticket
                Dim userData As String = ticket.UserData
                Dim message = New URLMessage(userData)

                ' GUID is stored on SessionManager rather than directly in Session.
                SessionManager.GUID = message.GetParam("GUID", -1).ToString
                Session("UserId") = message.GetParam("UserId", "").ToString
                Session("LogID") = message.GetParam("LogID", -1).ToString
                Session("Modules") = message.GetParam("Modules", "").ToString
                Session("LicenseKey") = message.GetParam("LicenseKey", "").ToString
                Session("Currency") = message.GetParam("Currency", "").ToString
                Session("username") = message.GetParam("UserName", "").ToString
                Session("RoleId") = message.GetParam("RoleId", "").ToString
                Session("RoleName") = message.GetParam("RoleName", "").ToString

                'New session for Browser Finger Printing 
                Session("BrowserFingerPrintKey") = message.GetParam("BrowserFingerPrintKey", "").ToString
                Session("IPAddress") = message.GetParam("IPAddress", "").ToString
                Session("MachineName") = message.GetParam("MachineName", "").ToString
                Session("Browser") = message.GetParam("Browser", "").ToString
            End If
        Else
            appLogger.WriteToFile(rawurl & " : Logout - Authentication Ticket Failed")
            Services.Logout(False)

        End If

    End Sub


End Class
