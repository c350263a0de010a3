Imports Microsoft.VisualBasic

''' <summary>
''' Holds only the names of session entries used by each page. The values themselves live in Session
''' under these names.
''' </summary>
Public Class SessionKeys

    Public Shared MasterPage As String = "MasterPage"
    Public Shared UserName As String = "UserName"
    Public Shared MasterData As String = "MasterData"
    Public Shared Broker As String = "Broker"
    Public Shared Building As String = "Building"
    Public Shared Unit As String = "Unit"
    Public Shared Projno As String = "Projno"
    Public Shared EnquiryData As String = "EnquiryData"
    Public Shared dtEnquiry As String = "dtEnquiry"
    Public Shared SESSION_DT_PROJECTS As String = "DT_PROJECTS"
    Public Shared SESSION_DT_ENQUIRY_SEARCH_RESULTS As String = "DT_ENQUIRY_SEARCH"
    Public Shared dtFollowup As String = "dtFollowup"
    Public Shared objDs As String = "objDs"
    Public Shared login As String = "login"

    Public Shared strTempProspectLocation As String = "strTempProspectLocation"
    Public Shared strTempAreaRequirement As String = "strTempAreaRequirement"
    Public Shared strTempSofFunding As String = "strTempSofFunding"
    Public Shared strTempSofEnquiry As String = "strTempSofEnquiry"
    Public Shared strTempEnquirystage As String = "strTempEnquirystage"
    Public Shared strTempCommunity As String = "strTempCommunity"
    Public Shared strTempParkingtype As String = "strTempParkingtype"
    Public Shared strTempParking As String = "strTempParking"
    Public Shared strTempProspectGrade As String = "strTempProspectGrade"
    Public Shared strTempFinalResult As String = "strTempFinalResult"
    Public Shared strTempLocation As String = "strTempLocation"
    Public Shared strTempOccupation As String = "strTempOccupation"
    ''' <summary>
    ''' Same string as activeTab_Master, so MasterOtherInfo.aspx and Masters.aspx read and write one
    ''' shared session entry.
    ''' </summary>
    Public Shared activeTab_MasterOtherInfo As String = "activeTab"


    Public Shared strTempEnquiryType As String = "strTempEnquiryType"
    Public Shared strTempCustomerType As String = "strTempCustomerType"
    Public Shared strTempCity As String = "strTempCity"
    Public Shared strTempBudget As String = "strTempBudget"
    Public Shared strTempFloor As String = "strTempFloor"
    Public Shared strTempNationality As String = "strTempNationality"
    Public Shared strTempActionTaken As String = "strTempActionTaken"
    Public Shared strTempFirstQuestion As String = "strTempFirstQuestion"
    Public Shared strTempSalesPoint As String = "strTempSalesPoint"
    Public Shared strTempPublication As String = "strTempPublication"
    Public Shared strTempPosition As String = "strTempPosition"
    Public Shared strTempRooms As String = "strTempRooms"
    Public Shared activeTab_Master As String = "activeTab"

    Public Shared dtOrganizations As String = "dtOrganizations"
    Public Shared dtFinanceArrangements As String = "dtFinanceArrangements"
    Public Shared dtEmployee As String = "dtEmployee"
    Public Shared dtAdvertisment As String = "dtAdvertisment"

    ''' <summary>
    ''' Private so the class cannot be instantiated; all members are Shared.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Matches strPageName against the exact page file name, including ".aspx". An unlisted name,
    ''' or a page with an empty Case, clears nothing. It assigns Nothing to the Shared name fields,
    ''' so every later caller in the application domain sees the cleared field.
    ''' </summary>
    Public Shared Sub ResetUnusedSessionKeysInPage(ByVal strPageName As String)
        Try
            ' Each Case lists the keys belonging only to that page.
            Select Case strPageName
                Case "Advertisment.aspx"
                    dtAdvertisment = Nothing
                Case "AssignTo.aspx"
                Case "Default.aspx"
                Case "Employee.aspx"
                    dtEmployee = Nothing
                Case "EnquiryAnalysis.aspx"
                    dtEnquiry = Nothing
                Case "Enquiry.aspx"
                    MasterData = Nothing
                    Broker = Nothing
                    Building = Nothing
                    Unit = Nothing
                    Projno = Nothing
                Case "EnquirySearch.aspx"
                    SESSION_DT_PROJECTS = Nothing
                    SESSION_DT_ENQUIRY_SEARCH_RESULTS = Nothing
                Case "FinanceArrangement.aspx"
                    dtFinanceArrangements = Nothing
                Case "Followup.aspx"
                    dtFollowup = Nothing
                    objDs = Nothing
                    EnquiryData = Nothing
                Case "Login.aspx"
                    [login] = Nothing
                Case "MasterOtherInfo.aspx"
                    strTempProspectLocation = Nothing
                    strTempAreaRequirement = Nothing
                    strTempSofFunding = Nothing
                    strTempSofEnquiry = Nothing
                    strTempEnquirystage = Nothing
                    strTempCommunity = Nothing
                    strTempParkingtype = Nothing
                    strTempParking = Nothing
                    strTempProspectGrade = Nothing
                    strTempFinalResult = Nothing
                    strTempLocation = Nothing
                    strTempOccupation = Nothing
                    activeTab_MasterOtherInfo = Nothing
                Case "Masters.aspx"
                    strTempEnquiryType = Nothing
                    strTempCustomerType = Nothing
                    strTempCity = Nothing
                    strTempBudget = Nothing
                    strTempFloor = Nothing
                    strTempNationality = Nothing
                    strTempActionTaken = Nothing
                    strTempFirstQuestion = Nothing
                    strTempSalesPoint = Nothing
                    strTempPublication = Nothing
                    strTempPosition = Nothing
                    strTempPosition = Nothing
                    activeTab_Master = Nothing
                Case "Organization.aspx"
                    dtOrganizations = Nothing
                Case "PendingFollowups.aspx"
            End Select

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Shared Sub ResetSessionKeys(ByVal strPageName As String)
    End Sub

    ''' <summary>
    ''' AllPages is first, so it has value 0 and is the default of an unassigned enmPages variable.
    ''' </summary>
    Public Enum enmPages

        AllPages

        AdvertisementPage
        AssignToPage
        DefaultPage
        EmployeePage
        EnquiryPage
        EnquiryAnalysisPage
        EnquirySearchPage
        FinanceArrangementPage
        FollowupPage
        LoginPage
        MasterOtherInfoPage
        MastersPage
        OneColumnMasterPage
        OrganizationPage
        ParentPage
        PendingFollowupsPage
        TwoColumnMasterPage

    End Enum
End Class
