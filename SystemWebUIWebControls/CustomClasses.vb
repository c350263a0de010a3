Imports DataAccessLayer
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
''' <summary>
''' Static license helpers: one asks the remote GetFaith service whether a key is valid, others read
''' the encrypted activation record from the database into SessionManager, and others check usage
''' and duplicate-key counts from DataAccess result sets.
''' </summary>
Public Class CustomClasses

    ''' <summary>
    ''' Returns True as soon as a read stream to the GetFaith service Url opens, without reading any
    ''' content; any exception, such as a name lookup, HTTP or timeout failure, returns False.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Try
            Dim CHK As New GetFaith.GetFaith
            Using client = New Net.WebClient()
                Using stream = client.OpenRead(CHK.Url)
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Asks the remote service to check the key, GUID and installation id, then deserializes its
    ''' JSON reply into mesg. The result is False when the reply says the key is not valid, or when
    ''' reshaping its valid_till fails. On success, the licensed modules are stored in the session.
    ''' </summary>
    Public Shared Function License_Faith(ByVal LicenseKey As String, ByVal GUID As String, ByVal InstallationId As String) As Boolean
        Try
            Dim objA As New GetFaith.GetFaith
            Dim result As Object = objA.CheckKey(LicenseKey, GUID, InstallationId, 2)
            Dim jss As New JavaScriptSerializer()
            Dim OBJMesg As New mesg
            ' The reply must be a JSON string whose keys match mesg's properties; any key it lacks
            ' leaves that property at its default (False, Nothing or 0).
            OBJMesg = jss.Deserialize(Of mesg)(result)
            Dim obj As New GetFaith.GetFaith
            If OBJMesg.valid = True Then
                Try
                    ' valid_till arrives as day/month/year split by slashes and is rewritten in
                    ' place as year-month-day, so "dd/mm/yyyy" becomes "yyyy-mm-dd"; fewer than
                    ' three parts throws inside this Try and gives False.
                    Dim Valid_till As String = OBJMesg.valid_till
                    Dim strYear As String = Valid_till.Split("/")(2)
                    Dim strMonth As String = Valid_till.Split("/")(1)
                    Dim strDay As String = Valid_till.Split("/")(0)
                    OBJMesg.valid_till = strYear + "-" + strMonth + "-" + strDay
                    Dim strActivation_Details As String = LicenseKey & "#" & OBJMesg.Modules & "#" & OBJMesg.valid_till & "#" & OBJMesg.valid & "#" & OBJMesg.message & "#" & DateTime.Now.ToString("dd/MM/yyyy") & "#" & OBJMesg.License_Type & "#" & OBJMesg.ConcurrencyCount & "#" & OBJMesg.warning
                    ' Writes the licensed module list into the session, so later reads of
                    ' SessionManager.AD_Modules in this request's session see the service's value.
                    SessionManager.AD_Modules = OBJMesg.Modules


                    Dim dataaccess As New DataAccessLayer.DataAccess

                    Return True
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If
        Catch ex1 As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Starts at True and turns False when either of the first two result tables has any row.
    ''' Whenever at least one table comes back, the second table is read as well, so the data call
    ''' must return two tables.
    ''' </summary>
    Public Shared Function License_Usage_Type1(ByVal License_Key As String, ByVal User_Name As String, ByVal IPAddress As String, Optional ByVal BrowserFingerPrintKey As String = "") As Boolean
        Dim DasaccessObj As New DataAccessLayer.DataAccess
        ' Assigning to the function name sets the value that Return gives back below.
        License_Usage_Type1 = True
        Dim ds As DataSet = DasaccessObj.License_Usage_Type1(License_Key, User_Name, IPAddress, BrowserFingerPrintKey)
        If IsNothing(ds.Tables) = False AndAlso ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
                License_Usage_Type1 = False
            End If
            If ds.Tables(1).Rows.Count > 0 Then
                License_Usage_Type1 = False
            End If
        End If
        Return License_Usage_Type1
    End Function
    ''' <summary>
    ''' Returns License_Usage_Type2_Count from the first row, or 0 when no row comes back. The
    ''' string is converted implicitly to Integer, so a non-numeric value throws
    ''' InvalidCastException to the caller.
    ''' </summary>
    Public Shared Function License_Usage_Type2(ByVal License_Key As String, ByVal User_Name As String, ByVal IPAddress As String) As Integer
        Dim DasaccessObj As New DataAccessLayer.DataAccess
        License_Usage_Type2 = 0
        Dim DT As DataTable = DasaccessObj.License_Usage_Type2(License_Key, User_Name, IPAddress)
        If DT.Rows.Count > 0 Then
            License_Usage_Type2 = DT.Rows(0).Item("License_Usage_Type2_Count").ToString
        End If
        Return License_Usage_Type2
    End Function

    ''' <summary>
    ''' Loads the stored activation record for the key, decrypts it with EncryptionVB6.Decrypt and
    ''' splits it on '#'. The fields, in position order, are key, modules, valid till, status,
    ''' message, updated on, license type, concurrency count and warning. Each field is copied into
    ''' SessionManager and logged. The result is True if a row exists and parsing succeeds, and
    ''' False otherwise.
    ''' </summary>
    Public Shared Function License_Read(ByVal LicenseKey As String) As Boolean
        Dim Logger As New Logger
        Logger.WriteToFile("Start : License_Read")
        Try
            Dim DasaccessObj As New DataAccessLayer.DataAccess
            Dim DT As DataTable = DasaccessObj.GetLicense_ActivationDetails(LicenseKey)
            If DT.Rows.Count > 0 Then
                ' Only the first returned row is used; the column value is passed to Decrypt
                ' through implicit conversion to String.
                Dim strActivation_Details() As String = EncryptionVB6.Decrypt(DT.Rows(0).Item("Activation_Details")).Split("#")
                ' Each index is handled by its own If. A record with fewer fields leaves the later
                ' session values as they were, and fields past index 8 are ignored.
                For k As Integer = 0 To strActivation_Details.Length - 1
                    If k = 0 Then
                        SessionManager.AD_LicenseKey = strActivation_Details(0)
                        ' The key itself is never written to the log, only a mask.
                        Logger.WriteToFile("LicenseKey : ****")
                    End If
                    If k = 1 Then
                        SessionManager.AD_Modules = strActivation_Details(1)
                        Logger.WriteToFile("Modules : " & strActivation_Details(1))
                    End If
                    If k = 2 Then
                        SessionManager.AD_Valid_Till = strActivation_Details(2)
                        Logger.WriteToFile("Valid_Till : " & strActivation_Details(2))
                    End If
                    If k = 3 Then
                        SessionManager.AD_status = strActivation_Details(3)
                        Logger.WriteToFile("status : " & strActivation_Details(3))
                    End If
                    If k = 4 Then
                        SessionManager.AD_Message = strActivation_Details(4)
                        Logger.WriteToFile("Message : " & strActivation_Details(4))
                    End If
                    If k = 5 Then
                        Logger.WriteToFile("strActivation_Details(5) : " & strActivation_Details(5).Trim())
                        ' The stored date is day/month/year and may carry a trailing time. Taking
                        ' the first 4 characters of the third part keeps only the year:
                        ' "dd/MM/yyyy hh:mm" gives "yyyy-MM-dd". A year part shorter than 4
                        ' characters throws and makes the function return False.
                        Dim Updated_On As String = strActivation_Details(5).Trim()
                        Dim strYear As String = Updated_On.Split("/")(2).Substring(0, 4)
                        Dim strMonth As String = Updated_On.Split("/")(1)
                        Dim strDay As String = Updated_On.Split("/")(0)
                        SessionManager.AD_Updated_On = strYear + "-" + strMonth + "-" + strDay
                        Logger.WriteToFile("Updated_On : " & strYear + "-" + strMonth + "-" + strDay)
                    End If
                    If k = 6 Then
                        SessionManager.AD_LicenseType = strActivation_Details(6)
                        Logger.WriteToFile("LicenseType : " & strActivation_Details(6))
                    End If
                    If k = 7 Then
                        SessionManager.AD_ConcurrencyCount = strActivation_Details(7)
                        Logger.WriteToFile("ConcurrencyCount : " & strActivation_Details(7))
                    End If
                    If k = 8 Then
                        ' The session warning is always set to False here; the stored field 8 only
                        ' reaches the log.
                        SessionManager.AD_Warning = False
                        Logger.WriteToFile("Warning : " & strActivation_Details(8))
                    End If

                    License_Read = True
                Next
                Return True
            Else
                Logger.WriteToFile("GetLicense_ActivationDetails Returns 0 Records")
            End If
            ' Reached only when no activation row exists; falling off the end then returns False.
            License_Read = False
        Catch ex As Exception
            Logger.WriteToFile("Exception - License_Read: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False only when KeyCount for the trimmed key and GUID is above 1. For example, a
    ''' count of 1 gives True and a count of 2 gives False. No row gives True, and Val turns a
    ''' non-numeric count into 0, which also gives True.
    ''' </summary>
    Public Shared Function License_Linking(ByVal LicenseKey As String, ByVal GUID As String) As Boolean
        Dim dataaccess As New DataAccessLayer.DataAccess
        Dim DtKeyCheck As DataTable = dataaccess.CheckDuplicateKey(LicenseKey.Trim(), GUID.Trim())
        License_Linking = True
        If DtKeyCheck.Rows.Count > 0 Then
            If Val(DtKeyCheck.Rows(0).Item("KeyCount")) > 1 Then
                License_Linking = False
            End If
        End If
    End Function
End Class
''' <summary>
''' Data holder for a menu entry's availability flag, menu, message and license. The empty
''' constructor allows it to be created before its properties are set, for example by a serializer.
''' </summary>
Public Class Menus
    Public Sub New(availabl As Boolean, menus As String, Message As String, license As String)
        Me.available = availabl
        Me.menu = menus
        Me.message = Message
        Me.license = license
    End Sub
    Public Sub New()

    End Sub
    Public Property available() As Boolean
        Get
            Return _available
        End Get
        Set(value As Boolean)
            _available = value
        End Set
    End Property
    Private _available As Boolean
    Public Property menu() As String
        Get
            Return _menu
        End Get
        Set(value As String)
            _menu = value
        End Set
    End Property
    Private _menu As String
    Public Property message() As String
        Get
            Return _message
        End Get
        Set(value As String)
            _message = value
        End Set
    End Property
    Private _message As String
    Public Property license() As String
        Get
            Return _license
        End Get
        Set(value As String)
            _license = value
        End Set
    End Property
    Private _license As String
End Class
''' <summary>
''' Same four values as Menus plus ModuleID; it has no parameterless constructor, so it is built
''' only through the full constructor.
''' </summary>
Public Class MenuData
    Public Sub New(availabl As Boolean, menus As String, Message As String, license As String, modulID As String)
        Me.available = availabl
        Me.menu = menus
        Me.message = Message
        Me.license = license
        Me.ModuleID = modulID
    End Sub
    Public Property available() As Boolean
        Get
            Return _available
        End Get
        Set(value As Boolean)
            _available = value
        End Set
    End Property
    Private _available As Boolean
    Public Property menu() As String
        Get
            Return _menu
        End Get
        Set(value As String)
            _menu = value
        End Set
    End Property
    Private _menu As String
    Public Property message() As String
        Get
            Return _message
        End Get
        Set(value As String)
            _message = value
        End Set
    End Property
    Private _message As String
    Public Property license() As String
        Get
            Return _license
        End Get
        Set(value As String)
            _license = value
        End Set
    End Property
    Private _license As String
    Public Property ModuleID() As String
        Get
            Return _ModuleID
        End Get
        Set(value As String)
            _ModuleID = value
        End Set
    End Property
    Private _ModuleID As String
End Class
''' <summary>
''' Shape of the license service's JSON reply, filled by JavaScriptSerializer.Deserialize in
''' License_Faith. The parameterless constructor is needed for that deserialization.
''' </summary>
Public Class mesg
    Public Sub New(vald As Boolean, mesge As String)
        Me.valid = vald
        Me.message = mesge
    End Sub
    Public Sub New(vald As Boolean, mesge As String, mdls As String, LicType As Integer, ConCount As Integer)
        Me.valid = vald
        Me.message = mesge
        Me.Modules = mdls
        Me.License_Type = LicType
        Me.ConcurrencyCount = ConCount
    End Sub
    Public Sub New()

    End Sub
    Public Property valid() As Boolean
        Get
            Return _valid
        End Get
        Set(value As Boolean)
            _valid = value
        End Set
    End Property
    Private _valid As Boolean
    Public Property message() As String
        Get
            Return _message
        End Get
        Set(value As String)
            _message = value
        End Set
    End Property
    Private _message As String
    Public Property Modules() As String
        Get
            Return _Modules
        End Get
        Set(value As String)
            _Modules = value
        End Set
    End Property
    Private _Modules As String
    Public Property License_Type() As Integer
        Get
            Return _License_Type
        End Get
        Set(value As Integer)
            _License_Type = value
        End Set
    End Property
    Private _License_Type As Integer
    Public Property ConcurrencyCount() As Integer
        Get
            Return _ConcurrencyCount
        End Get
        Set(value As Integer)
            _ConcurrencyCount = value
        End Set
    End Property
    Private _ConcurrencyCount As Integer
    ''' <summary>
    ''' Holds the expiry as received (day/month/year) until License_Faith rewrites it to
    ''' year-month-day.
    ''' </summary>
    Public Property valid_till() As String
        Get
            Return _valid_till
        End Get
        Set(value As String)
            _valid_till = value
        End Set
    End Property
    Private _valid_till As String
    Public Property warning() As String
        Get
            Return _warning
        End Get
        Set(value As String)
            _warning = value
        End Set
    End Property
    Private _warning As String
End Class
