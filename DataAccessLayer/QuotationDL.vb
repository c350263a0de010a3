' Maps quotation, parking, price-list and enquiry work onto named SQL Server stored procedures.
' Each public method builds a fresh parameter dictionary keyed by the procedure's parameter names
' and creates its own SqlHelper. It then either reads result sets through GetMultipleResultSets or
' runs a command through ExecuteStoredProcedure. Nothing is stored on the instance, so calls share
' no state and can run in any order. Most readers return only the first table, while
' LoadMasterData and GetQuotationDetails hand back the whole DataSet. Several writers take an
' ArrayList, and its element order must match the fixed parameter order in the method.
Imports System.Data
Imports System.Data.SqlClient
Imports EntityFramework
Imports BusinessLogicLayer

Public Class QuotationDL

    ''' <summary>
    ''' Returns every result set of the master procedure for one unit, so callers pick tables by
    ''' position; that order is set by the procedure, not here.
    ''' </summary>
    Public Function LoadMasterData(ByVal Unitno As Integer) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim dsQuotation As DataSet
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_Quotation_Master_Show"

        arrParam = New Dictionary(Of String, Object)

        arrParam.Add("@Unitno", Unitno)

        dsQuotation = objSQlHelper.GetMultipleResultSets(strSPName, arrParam)
        Return dsQuotation
    End Function

    ''' <summary>
    ''' Only the first table is taken; if the procedure yields no result set at all, Tables(0)
    ''' throws IndexOutOfRangeException rather than returning Nothing.
    ''' </summary>
    Public Function GetGraceDays(ByVal intprojId As Int32) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_GetGraceDays"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@proj_no", intprojId)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)
    End Function

    Public Function InsertQuotation(objQuotation As EntityFramework.Quotation) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)
        Dim arrOutputParam As List(Of String)

        strSPName = "SP_Quotation_Insert"
        arrParam = New Dictionary(Of String, Object)

        arrParam.Add("@Unit_ID", objQuotation.UnitID)
        arrParam.Add("@User_Name", objQuotation.UserName)
        ' The procedure's @Comp_Name is fed from HostName; the names differ, so a rename on either
        ' side must keep this pairing.
        arrParam.Add("@Comp_Name", objQuotation.HostName)
        arrParam.Add("@Quotation_ID", objQuotation.QuotationID)

        ' Only @Quotation_ID is marked as output; the other three entries stay input-only.
        arrOutputParam = New List(Of String)
        arrOutputParam.Add("@Quotation_ID")

        objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, arrOutputParam)
        Return arrParam("@Quotation_ID")
    End Function

    ''' <summary>
    ''' Sends one payment-schedule entry for the quotation in QuotationID; no output parameters are
    ''' requested, so nothing the procedure generates is read back.
    ''' </summary>
    Public Function InsertQuotationPS(objQuotation As EntityFramework.Quotation) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Quotation_PS_InsertUpdate"
        arrParam = New Dictionary(Of String, Object)

        arrParam.Add("@Quotation_ID", objQuotation.QuotationID)
        arrParam.Add("@Installment_ID", objQuotation.InstallmentID)
        arrParam.Add("@Is_Schedule", objQuotation.IsSchedule)
        arrParam.Add("@Payment_Type", objQuotation.PaymentType)
        arrParam.Add("@Date", objQuotation.PaymentDate)
        arrParam.Add("@Task_No", objQuotation.TaskNo)
        arrParam.Add("@Remarks", objQuotation.Remarks)
        arrParam.Add("@Amount", objQuotation.Amount)

        objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)

    End Function

    ''' <summary>
    ''' The whole DataSet is returned so every table the detail procedure yields reaches the caller.
    ''' </summary>
    Public Function GetQuotationDetails(ByVal intQuotatinNo As Int32) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim dsQuotation As DataSet
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_GetQuotationDetails"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Quotation_ID", intQuotatinNo)

        dsQuotation = objSQlHelper.GetMultipleResultSets(strSPName, arrParam)
        Return dsQuotation
    End Function
    ''' <summary>
    ''' Looks up by unit, not by quotation; an empty first table is passed back as is, so checking
    ''' Rows.Count is left to the caller.
    ''' </summary>
    Public Function GetQuotationId(ByVal intUnitId As Int32) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_GetQuotationId"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Unit_Id", intUnitId)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)
    End Function
    Public Function GetEnquiryList(ByVal intGUID As Int32) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim objDictionary As Dictionary(Of String, Object)
        Dim strSPName As String

        strSPName = "SP_Web_GetEnquiryList"

        objDictionary = New Dictionary(Of String, Object)
        objDictionary.Add("@GUID", intGUID)

        Return objSQlHelper.GetMultipleResultSets(strSPName, objDictionary).Tables(0)
    End Function
    ''' <summary>
    ''' Both the project and building ids go to the procedure; dtParkings just holds the first table
    ''' before it is returned.
    ''' </summary>
    Public Function GetParkingUnits(ByVal ProjectId As Int32, ByVal BldgId As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim dtParkings As DataTable
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_Get_ParkingUnits"

        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Proj_No", ProjectId)
        arrParam.Add("@Bldg_Id", BldgId)

        dtParkings = objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)

        Return dtParkings

    End Function

    ''' <summary>
    ''' Returns the raw Object from ExecuteStoredProcedure rather than a table, passing through
    ''' whatever that helper reports for the command.
    ''' </summary>
    Public Function GetOCT2PS(ByVal QuotationID As Int32, ByVal OCT_Id As Integer) As Object
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)
        Dim objSQlHelper As New SqlHelper
        strSPName = "SP_OCT2PS_Quotation"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Quotation_ID", QuotationID)
        arrParam.Add("@OCT_ID", OCT_Id)

        Return objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)
    End Function

    Public Function GetPST2PS(ByVal QuotationID As Int32, ByVal PST_Id As Integer) As Object
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)
        Dim objSQlHelper As New SqlHelper
        strSPName = "SP_PST2PS_Quotation"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Quotation_ID", QuotationID)
        arrParam.Add("@PST_ID", PST_Id)

        Return objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)
    End Function

    Public Function UpdateQuotation(objQuotation As EntityFramework.Quotation) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Quotation_Update"
        arrParam = New Dictionary(Of String, Object)

        arrParam.Add("@Quotation_ID", objQuotation.QuotationID)
        arrParam.Add("@Quotation_Date", objQuotation.Quotation_Date)
        arrParam.Add("@Enquiry_ID", objQuotation.EnquiryID)
        arrParam.Add("@Total_Amount", objQuotation.Amount)
        arrParam.Add("@Agg_Value", objQuotation.Agg_Value)
        arrParam.Add("@Remark", objQuotation.Remark)

        objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)
    End Function

    ''' <summary>
    ''' Only the quotation id is sent, so the delete is scoped by quotation rather than by a single
    ''' parking row.
    ''' </summary>
    Public Function DeleteQuotationParking(ByVal QuotationId As Integer) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_QuotationParking_Delete"
        arrParam = New Dictionary(Of String, Object)

        arrParam.Add("@Quotation_ID", QuotationId)

        objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)
    End Function

    ''' <summary>
    ''' Maps the ArrayList by position onto seventeen parameters. Index 0 is the quotation id, 1 the
    ''' charge type, 2 the calculation type, 3–6 Rate_1..Rate_4, 7–10 Discount_1..Discount_4, 11–14
    ''' Amount_1..Amount_4, 15 Amount and 16 Amount_Rounded. A list with fewer than 17 items throws
    ''' ArgumentOutOfRangeException at the first missing index; extra items are ignored. A value in
    ''' the wrong slot is sent under the wrong name with no error.
    ''' </summary>
    Public Function UpdateQuotDetails(ByVal arrlist As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_QuotationDetail_Update"
        arrParam = New Dictionary(Of String, Object)

        arrParam.Add("@Quotation_ID", arrlist(0))
        arrParam.Add("@ChargeType_Id", arrlist(1))
        arrParam.Add("@CalType_ID", arrlist(2))
        arrParam.Add("@Rate_1", arrlist(3))
        arrParam.Add("@Rate_2", arrlist(4))
        arrParam.Add("@Rate_3", arrlist(5))
        arrParam.Add("@Rate_4", arrlist(6))
        arrParam.Add("@Discount_1", arrlist(7))
        arrParam.Add("@Discount_2", arrlist(8))
        arrParam.Add("@Discount_3", arrlist(9))
        arrParam.Add("@Discount_4", arrlist(10))
        arrParam.Add("@Amount_1", arrlist(11))
        arrParam.Add("@Amount_2", arrlist(12))
        arrParam.Add("@Amount_3", arrlist(13))
        arrParam.Add("@Amount_4", arrlist(14))
        arrParam.Add("@Amount", arrlist(15))
        arrParam.Add("@Amount_Rounded", arrlist(16))

        objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)
    End Function

    ''' <summary>
    ''' Expects three items in order: installment id, charge type id, amount. A shorter list throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function UpdateQuotPSDetails(ByVal arrlist As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Quotation_PSDetail_Update"
        arrParam = New Dictionary(Of String, Object)


        arrParam.Add("@Installment_ID", arrlist(0))
        arrParam.Add("@ChargeType_ID", arrlist(1))
        arrParam.Add("@Amount", arrlist(2))

        objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)
    End Function

    ''' <summary>
    ''' Sends the unit id together with PLH_ID and returns only the first table.
    ''' </summary>
    Public Function GetPricelistSelect(ByVal unitID As Integer, ByVal PLH_ID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_Quotation_PriceListSelect"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Unit_ID", unitID)
        arrParam.Add("@PLH_ID", PLH_ID)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)
    End Function

    ''' <summary>
    ''' Single-key lookup by parking id; only the first table is returned.
    ''' </summary>
    Public Function GetParkingDetails(ByVal parkingId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_GetParkingDetails"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@P_Id", parkingId)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)
    End Function

    Public Function GetEnquiryDetails(ByVal EnquiryId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_Get_EnquiryDetails"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Enquiry_Id", EnquiryId)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)
    End Function

    ''' <summary>
    ''' Keyed by quotation id; only the first table is returned.
    ''' </summary>
    Public Function GetQuotAreaDetails(ByVal QuotationId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_GetQuotAreaDetails"
        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Quotation_ID", QuotationId)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)
    End Function

    ''' <summary>
    ''' Inserts one parking line per call from a seven-item ArrayList: 0 quotation id, 1 parking id,
    ''' 2 price-list parking id, 3 area, 4 rate, 5 amount, 6 calculation type. Amount is sent as
    ''' given and is not computed from area and rate here. For example, area 12.5 at rate 4000 needs
    ''' the caller to supply 50000 itself.
    ''' </summary>
    Public Function QuotParkingInsert(ByVal arrlist As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_QuotationParking_Insert"
        arrParam = New Dictionary(Of String, Object)

        arrParam.Add("@Quotation_ID", arrlist(0))
        arrParam.Add("@Parking_ID", arrlist(1))
        arrParam.Add("@PriceList_Parking_ID", arrlist(2))
        arrParam.Add("@Area", arrlist(3))
        arrParam.Add("@Rate", arrlist(4))
        arrParam.Add("@Amount", arrlist(5))
        arrParam.Add("@Cal_Type", arrlist(6))

        objSQlHelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)
    End Function

    ''' <summary>
    ''' Selects by parking type and project rather than by one parking unit;
    ''' GetParkingPriceListDetails is the lookup keyed by a specific parking id.
    ''' </summary>
    Public Function GetParkingPriceList(ByVal ParkingType_ID As Integer, ByVal Project_ID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_GetParkingPriceList"

        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@ParkingType_ID", ParkingType_ID)
        arrParam.Add("@Project_ID", Project_ID)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)

    End Function

    Public Function GetProjectSaleDetails(ByVal Project_ID As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "Sp_Web_GetProjectSaleDetails"

        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Project_ID", Project_ID)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)

    End Function

    ''' <summary>
    ''' Takes a parking id plus PriceList_ID and returns only the first table.
    ''' </summary>
    Public Function GetParkingPriceListDetails(ByVal Parking_ID As Integer, ByVal PriceList_ID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSPName As String
        Dim arrParam As Dictionary(Of String, Object)

        strSPName = "SP_Web_Quotation_ParkingPriceListSelect"

        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Parking_ID", Parking_ID)
        arrParam.Add("@PriceList_ID", PriceList_ID)

        Return objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)

    End Function
End Class
