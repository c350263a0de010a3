Imports System.Web
''' <summary>
''' Typed wrappers over the current request's session state, each stored under a key equal to its
''' property name. Getters return a fixed fallback when the key is absent. These wrappers need an
''' HTTP request with session enabled, because HttpContext.Current is Nothing outside one.
''' </summary>
Public Class SessionManager
    ''' <summary>
    ''' Empty string when unset.
    ''' </summary>
    Public Shared Property OnTax() As String
        Set(value As String)
            HttpContext.Current.Session("OnTax") = value
        End Set
        Get
            If HttpContext.Current.Session("OnTax") IsNot Nothing Then
                Return HttpContext.Current.Session("OnTax").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' The stored value is converted to a string and parsed with CInt, and -1 marks an unset
    ''' session; a non-numeric value throws.
    ''' </summary>
    Public Shared Property GUID() As Int32
        Set(value As Int32)
            HttpContext.Current.Session("GUID") = value
        End Set
        Get
            If HttpContext.Current.Session("GUID") IsNot Nothing Then
                Return CInt(HttpContext.Current.Session("GUID").ToString())
            End If
            Return -1
        End Get
    End Property
    ''' <summary>
    ''' Stored Booleans are read back through their "True"/"False" text with CBool, and False is
    ''' returned when unset.
    ''' </summary>
    Public Shared Property Marketing_ShowPopup_Pending_Followup() As Boolean
        Set(value As Boolean)
            HttpContext.Current.Session("Marketing_ShowPopup_Pending_Followup") = value
        End Set
        Get
            If HttpContext.Current.Session("Marketing_ShowPopup_Pending_Followup") IsNot Nothing Then
                Return CBool(HttpContext.Current.Session("Marketing_ShowPopup_Pending_Followup").ToString())
            End If
            Return False
        End Get
    End Property
    Public Shared Property Marketing_ShowPopup_Pending_Followup_Right() As Boolean
        Set(value As Boolean)
            HttpContext.Current.Session("Marketing_ShowPopup_Pending_Followup_Right") = value
        End Set
        Get
            If HttpContext.Current.Session("Marketing_ShowPopup_Pending_Followup_Right") IsNot Nothing Then
                Return CBool(HttpContext.Current.Session("Marketing_ShowPopup_Pending_Followup_Right").ToString())
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' 0 when unset, so an unset session reads as the same value as an explicit 0.
    ''' </summary>
    Public Shared Property ISPhoneNumber_Masking() As Int32
        Set(value As Int32)
            HttpContext.Current.Session("ISPhoneNumber_Masking") = value
        End Set
        Get
            If HttpContext.Current.Session("ISPhoneNumber_Masking") IsNot Nothing Then
                Return CInt(HttpContext.Current.Session("ISPhoneNumber_Masking").ToString())
            End If
            Return 0
        End Get
    End Property
    Public Shared Property IsTransfer_Enquiry_FollowupprocessRight() As Int32
        Set(value As Int32)
            HttpContext.Current.Session("IsTransfer_Enquiry_FollowupprocessRight") = value
        End Set
        Get
            If HttpContext.Current.Session("IsTransfer_Enquiry_FollowupprocessRight") IsNot Nothing Then
                Return CInt(HttpContext.Current.Session("IsTransfer_Enquiry_FollowupprocessRight").ToString())
            End If
            Return 0
        End Get
    End Property
    Public Shared Property username() As String
        Set(value As String)
            HttpContext.Current.Session("username") = value
        End Set
        Get
            If HttpContext.Current.Session("username") IsNot Nothing Then
                Return HttpContext.Current.Session("username").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    Public Shared Property EventList() As String
        Set(value As String)
            HttpContext.Current.Session("EventList") = value
        End Set
        Get
            If HttpContext.Current.Session("EventList") IsNot Nothing Then
                Return HttpContext.Current.Session("EventList").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    Public Shared Property AD_LicenseKey() As String
        Set(value As String)
            HttpContext.Current.Session("AD_LicenseKey") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_LicenseKey") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_LicenseKey").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' Filled by License_Faith or License_Read; before either runs, "0" is returned rather than an
    ''' empty string.
    ''' </summary>
    Public Shared Property AD_Modules() As String
        Set(value As String)
            HttpContext.Current.Session("AD_Modules") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_Modules") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_Modules").ToString()
            End If
            Return "0"
        End Get
    End Property
    ''' <summary>
    ''' The stored value is returned through implicit conversion rather than ToString; an unset
    ''' session gives a fixed day/month/year fallback string.
    ''' </summary>
    Public Shared Property AD_Valid_Till() As String
        Set(value As String)
            HttpContext.Current.Session("AD_Valid_Till") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_Valid_Till") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_Valid_Till")
            End If
            Return "01/01/1990"
        End Get
    End Property
    ''' <summary>
    ''' Holds the validity text from field 3 of the activation record; empty when unset.
    ''' </summary>
    Public Shared Property AD_status() As String
        Set(value As String)
            HttpContext.Current.Session("AD_status") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_status") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_status")
            End If
            Return String.Empty
        End Get
    End Property
    Public Shared Property AD_Message() As String
        Set(value As String)
            HttpContext.Current.Session("AD_Message") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_Message") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_Message").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' License_Read stores this as year-month-day, while the unset fallback is in day/month/year
    ''' order, so callers parsing it can get either shape.
    ''' </summary>
    Public Shared Property AD_Updated_On() As String
        Set(value As String)
            HttpContext.Current.Session("AD_Updated_On") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_Updated_On") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_Updated_On")
            End If
            Return "01/01/1990"
        End Get
    End Property
    Public Shared Property AD_LicenseType() As String
        Set(value As String)
            HttpContext.Current.Session("AD_LicenseType") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_LicenseType") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_LicenseType").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' Kept as a string, as split from the activation record; "0" when unset.
    ''' </summary>
    Public Shared Property AD_ConcurrencyCount() As String
        Set(value As String)
            HttpContext.Current.Session("AD_ConcurrencyCount") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_ConcurrencyCount") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_ConcurrencyCount").ToString
            End If
            Return "0"
        End Get
    End Property
    ''' <summary>
    ''' License_Read always stores False here; an unset session also gives False.
    ''' </summary>
    Public Shared Property AD_Warning() As Boolean
        Set(value As Boolean)
            HttpContext.Current.Session("AD_Warning") = value
        End Set
        Get
            If HttpContext.Current.Session("AD_Warning") IsNot Nothing Then
                Return HttpContext.Current.Session("AD_Warning")
            End If
            Return False
        End Get
    End Property
    Public Shared Property UserId() As String
        Set(value As String)
            HttpContext.Current.Session("UserId") = value
        End Set
        Get
            If HttpContext.Current.Session("UserId") IsNot Nothing Then
                Return HttpContext.Current.Session("UserId").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' Separate from AD_LicenseKey: this key is set only by callers, while AD_LicenseKey comes from
    ''' the decrypted activation record.
    ''' </summary>
    Public Shared Property LicenseKey() As String
        Set(value As String)
            HttpContext.Current.Session("LicenseKey") = value
        End Set
        Get
            If HttpContext.Current.Session("LicenseKey") IsNot Nothing Then
                Return HttpContext.Current.Session("LicenseKey").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    Public Shared Property RoleId() As String
        Set(value As String)
            HttpContext.Current.Session("RoleId") = value
        End Set
        Get
            If HttpContext.Current.Session("RoleId") IsNot Nothing Then
                Return HttpContext.Current.Session("RoleId").ToString()
            End If
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' Empty string when unset, like the other string wrappers.
    ''' </summary>
    Public Shared Property BuildVersion() As String
        Set(value As String)
            HttpContext.Current.Session("BuildVersion") = value
        End Set
        Get
            If HttpContext.Current.Session("BuildVersion") IsNot Nothing Then
                Return HttpContext.Current.Session("BuildVersion").ToString()
            End If
            Return String.Empty
        End Get
    End Property
End Class
