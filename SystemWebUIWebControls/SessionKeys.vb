Imports Microsoft.VisualBasic

''' <summary>
''' Holds only the names of session entries used by each page. The values themselves live in Session
''' under these names.
''' </summary>
Public Class SessionKeys

    ''' <summary>
    ''' Every reader and writer of these entries goes through these fields, and so does the removal
    ''' code below. The fields are Shared but not ReadOnly, so assigning one at run time changes the
    ''' session name for the whole application domain. MasterPage and UserName are not removed by
    ''' any Case in ResetUnusedSessionKeysInPage, so their entries stay in Session.
    ''' </summary>
    Public Shared MasterPage As String = "MasterPage"
    Public Shared UserName As String = "UserName"
    Public Shared MasterData As String = "MasterData"
    Public Shared Broker As String = "Broker"
    Public Shared Building As String = "Building"
    Public Shared Unit As String = "Unit"
    Public Shared Projno As String = "Projno"
    Public Shared EnquiryData As String = "EnquiryData"
    Public Shared dtEnquiry As String = "dtEnquiry"
    ''' <summary>
    ''' The field name and the stored string differ here. SESSION_DT_PROJECTS holds "DT_PROJECTS",
    ''' and the next field holds "DT_ENQUIRY_SEARCH", so code must use the field and not its name as
    ''' a literal.
    ''' </summary>
    Public Shared SESSION_DT_PROJECTS As String = "DT_PROJECTS"
    Public Shared SESSION_DT_ENQUIRY_SEARCH_RESULTS As String = "DT_ENQUIRY_SEARCH"
    Public Shared dtFollowup As String = "dtFollowup"
    Public Shared objDs As String = "objDs"
    Public Shared login As String = "login"

    ''' <summary>
    ''' These twelve strTemp names, together with activeTab_MasterOtherInfo, are the entries cleared
    ''' for MasterOtherInfo.aspx.
    ''' </summary>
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


    ''' <summary>
    ''' These twelve strTemp names, together with activeTab_Master, are the entries cleared for
    ''' Masters.aspx.
    ''' </summary>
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
    ''' <summary>
    ''' Because this string is the same as activeTab_MasterOtherInfo, resetting either Masters.aspx
    ''' or MasterOtherInfo.aspx also removes the tab stored by the other page.
    ''' </summary>
    Public Shared activeTab_Master As String = "activeTab"

    ''' <summary>
    ''' Each of these four is cleared by its own page Case: Organization.aspx,
    ''' FinanceArrangement.aspx, Employee.aspx and Advertisment.aspx.
    ''' </summary>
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
    ''' or a page with an empty Case, clears nothing. It removes the page's entries from the
    ''' current user's Session; the name fields stay as they are.
    ''' </summary>
    Public Shared Sub ResetUnusedSessionKeysInPage(ByVal strPageName As String)
        Try
            ' Each Case lists the keys belonging only to that page.
            Select Case strPageName
                ' Cases are whole-string matches, so "advertisment.aspx", a path such as
                ' "~/Advertisment.aspx" or Nothing falls through every Case. The comparison
                ' follows the project's Option Compare setting, which is case-sensitive under the
                ' default Binary.
                Case "Advertisment.aspx"
                    HttpContext.Current.Session.Remove(dtAdvertisment)
                Case "AssignTo.aspx"
                Case "Default.aspx"
                Case "Employee.aspx"
                    HttpContext.Current.Session.Remove(dtEmployee)
                Case "EnquiryAnalysis.aspx"
                    HttpContext.Current.Session.Remove(dtEnquiry)
                ' Leaving Enquiry.aspx drops five entries: MasterData, Broker, Building, Unit and
                ' Projno.
                Case "Enquiry.aspx"
                    HttpContext.Current.Session.Remove(MasterData)
                    HttpContext.Current.Session.Remove(Broker)
                    HttpContext.Current.Session.Remove(Building)
                    HttpContext.Current.Session.Remove(Unit)
                    HttpContext.Current.Session.Remove(Projno)
                ' This removes the entries stored under "DT_PROJECTS" and "DT_ENQUIRY_SEARCH", the
                ' values of the two fields.
                Case "EnquirySearch.aspx"
                    HttpContext.Current.Session.Remove(SESSION_DT_PROJECTS)
                    HttpContext.Current.Session.Remove(SESSION_DT_ENQUIRY_SEARCH_RESULTS)
                Case "FinanceArrangement.aspx"
                    HttpContext.Current.Session.Remove(dtFinanceArrangements)
                ' EnquiryData is removed only here. EnquiryAnalysis.aspx above removes dtEnquiry
                ' alone, so EnquiryData survives a reset for that page.
                Case "Followup.aspx"
                    HttpContext.Current.Session.Remove(dtFollowup)
                    HttpContext.Current.Session.Remove(objDs)
                    HttpContext.Current.Session.Remove(EnquiryData)
                ' The square brackets only mark an identifier, so this refers to the shared field
                ' login.
                Case "Login.aspx"
                    HttpContext.Current.Session.Remove([login])
                Case "MasterOtherInfo.aspx"
                    HttpContext.Current.Session.Remove(strTempProspectLocation)
                    HttpContext.Current.Session.Remove(strTempAreaRequirement)
                    HttpContext.Current.Session.Remove(strTempSofFunding)
                    HttpContext.Current.Session.Remove(strTempSofEnquiry)
                    HttpContext.Current.Session.Remove(strTempEnquirystage)
                    HttpContext.Current.Session.Remove(strTempCommunity)
                    HttpContext.Current.Session.Remove(strTempParkingtype)
                    HttpContext.Current.Session.Remove(strTempParking)
                    HttpContext.Current.Session.Remove(strTempProspectGrade)
                    HttpContext.Current.Session.Remove(strTempFinalResult)
                    HttpContext.Current.Session.Remove(strTempLocation)
                    HttpContext.Current.Session.Remove(strTempOccupation)
                    ' Since this is the same "activeTab" entry that Masters.aspx removes, the tab
                    ' state of both pages is cleared here.
                    HttpContext.Current.Session.Remove(activeTab_MasterOtherInfo)
                Case "Masters.aspx"
                    HttpContext.Current.Session.Remove(strTempEnquiryType)
                    HttpContext.Current.Session.Remove(strTempCustomerType)
                    HttpContext.Current.Session.Remove(strTempCity)
                    HttpContext.Current.Session.Remove(strTempBudget)
                    HttpContext.Current.Session.Remove(strTempFloor)
                    HttpContext.Current.Session.Remove(strTempNationality)
                    HttpContext.Current.Session.Remove(strTempActionTaken)
                    HttpContext.Current.Session.Remove(strTempFirstQuestion)
                    HttpContext.Current.Session.Remove(strTempSalesPoint)
                    HttpContext.Current.Session.Remove(strTempPublication)
                    HttpContext.Current.Session.Remove(strTempPosition)
                    HttpContext.Current.Session.Remove(strTempRooms)
                    HttpContext.Current.Session.Remove(activeTab_Master)
                Case "Organization.aspx"
                    HttpContext.Current.Session.Remove(dtOrganizations)
                ' PendingFollowups.aspx matches but removes nothing. Pages named in enmPages such
                ' as OneColumnMasterPage, ParentPage and TwoColumnMasterPage have no Case at all.
                Case "PendingFollowups.aspx"
            End Select

        Catch ex As Exception
            ' Any failure inside the Select passes to the caller, including Session access when
            ' HttpContext.Current or its Session is Nothing. Throw ex rethrows the same exception,
            ' but its stack trace restarts at this line.
            Throw ex
        End Try
    End Sub

    Private Shared Sub ResetSessionKeys(ByVal strPageName As String)
    End Sub

    ''' <summary>
    ''' AllPages is first, so it has value 0 and is the default of an unassigned enmPages variable.
    ''' </summary>
    Public Enum enmPages

        ''' <summary>
        ''' ResetUnusedSessionKeysInPage takes a file name string, not an enmPages value, so a
        ''' caller holding an enmPages value needs its own mapping to the ".aspx" name.
        ''' </summary>
        AllPages

        ''' <summary>
        ''' The values follow declaration order: AdvertisementPage is 1, EnquiryPage 5,
        ''' EnquiryAnalysisPage 6 and TwoColumnMasterPage 17. Inserting a member in the middle
        ''' shifts every later value, which changes the meaning of any number already saved from
        ''' this enum.
        ''' </summary>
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
