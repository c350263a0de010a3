' Wraps the advertising and media stored procedures behind one method per procedure. Each method
' puts named values into a Dictionary(Of String, Object), passes it with a procedure name to
' SqlHelper, and returns one of four things: the first table, the whole DataSet, the helper's
' integer result, or the value left under an output key. Methods that take an ArrayList depend on
' the caller placing each value at a fixed index. SaveSourceBills, DeleteBillDetails and
' SaveMediaBills open their own connection and transaction. They call the budget delegates
' supplied by the caller and commit only when the budget step succeeds. Most methods create a new
' SqlHelper for each call; five use the shared instance field.
Imports EntityFramework
Public Class MediaTransactionDL

    ''' <summary>
    ''' Created once in the constructor. Only DeleteCampaign, DeleteMediaGroup, the dictionary
    ''' overload of DeleteMedia, DeleteSource and GetMediaTree use it. Every other method builds its
    ''' own SqlHelper, so changes to this field affect only those five.
    ''' </summary>
    Dim mobjSQlHelper As SqlHelper

    Public Sub New()
        mobjSQlHelper = New SqlHelper()
    End Sub

    ''' <summary>
    ''' Returns only the first table of the procedure's output. If the procedure yields no result
    ''' set, Tables(0) throws IndexOutOfRangeException. Most read methods below follow this same
    ''' first-table pattern.
    ''' </summary>
    Public Function GetAdvertisementTreeview(ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim htParam As New Dictionary(Of String, Object)
        Dim strSP As String = "SP_Web_GetAdvertisementTreeview"

        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function

    ''' <summary>
    ''' Reads a positional list. Index 0 is the event id, 1 the description, 2 and 3 the from and to
    ''' dates, 4 the budget amount, 5 the remark, 6 the employee id and 7 the GUID. A list with
    ''' fewer than eight items throws ArgumentOutOfRangeException before any database call.
    ''' </summary>
    Public Function SaveEvent(ByVal ParamList As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Advertisement_Event_InsertUpdate"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Event_Id", ParamList(0))
        htParam.Add("@Description", ParamList(1))
        htParam.Add("@From_Date", ParamList(2))
        htParam.Add("@To_Date", ParamList(3))
        htParam.Add("@Budget_Amount", ParamList(4))
        htParam.Add("@Remark", ParamList(5))
        htParam.Add("@Employee_Id", ParamList(6))
        htParam.Add("@GUID", ParamList(7))
        ' @Event_Id is named as an output parameter, so the same dictionary key carries the
        ' caller's id in and the procedure's value out.
        Dim outputParamName As New List(Of String)
        outputParamName.Add("@Event_Id")
        ' Unlike the other save methods, this one calls ExecuteStoredProcedureForEvent. The
        ' helper's own return value is discarded.
        objSQlHelper.ExecuteStoredProcedureForEvent(strSP, htParam, outputParamName)
        ' The result is whatever the dictionary holds under @Event_Id once the helper returns.
        ' CInt throws if that value is DBNull or not numeric.
        Return CInt(htParam.Item("@Event_Id"))
    End Function

    Public Function GetEventDetails(ByVal intEVENT_ID As Integer, ByVal intGUID As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetEventDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@EVENT_ID", intEVENT_ID)
        htParam.Add("@GUID", intGUID)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function

    Public Function GetEventList(ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetEventList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function

    ''' <summary>
    ''' Paged read. The page index and page size are passed through unchanged, and the whole DataSet
    ''' is returned so callers can reach every result set the procedure produces.
    ''' </summary>
    Public Function GetAllEvents(intPageIndex As Integer, intPageSize As Integer, ByVal intGUID As Integer) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetAllEvents"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@PageIndex", intPageIndex)
        htParam.Add("@PageSize", intPageSize)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam)

    End Function


    ''' <summary>
    ''' Runs the employee-list procedure filtered only by GUID and returns its first table.
    ''' </summary>
    Public Function GetManagerList(ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetEmployeeList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function
    ''' <summary>
    ''' Despite the Get prefix, this runs an update procedure and returns the first column of the
    ''' first row as an Integer. An empty result table makes Rows(0) throw, and a DBNull cell makes
    ''' CType throw InvalidCastException.
    ''' </summary>
    Public Function Get_Advertisement_Event_Update(ByVal AdvertisementName As String, ByVal eventID As Integer, intGUID As Integer) As Integer

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_Advertisement_Event_Update"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@description", AdvertisementName)
        htParam.Add("@eventID", eventID)
        htParam.Add("@GUID", intGUID)
        Return CType(objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0).Rows(0)(0), Integer)

    End Function

    ''' <summary>
    ''' List order: 0 is the media group id, 1 the description, 2 the remark and 3 the GUID. At
    ''' least four items are needed.
    ''' </summary>
    Public Function SaveMedia(ByVal ParamList As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_ADVERTISEMENT_MEDIA_GROUP_InsertUpdate"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Media_Group_Id", ParamList(0))
        htParam.Add("@Description", ParamList(1))
        htParam.Add("@Remark", ParamList(2))
        htParam.Add("@GUID", ParamList(3))


        Dim outputParamName As New List(Of String)
        outputParamName.Add("@Media_Group_Id")
        objSQlHelper.ExecuteStoredProcedure(strSP, htParam, outputParamName)
        ' Returns the value left under @Media_Group_Id after the helper runs, converted with CInt
        ' as in SaveEvent.
        Return CInt(htParam.Item("@Media_Group_Id"))
    End Function


    ''' <summary>
    ''' Saves a source bill and, when budget checking applies, records budget movements, all against
    ''' one SQL transaction opened here. ParamList needs at least 47 items. Items 0 to 38 are bill
    ''' fields. Item 39 is the budget id, also used as the consume WB id. Item 40 is the amount to
    ''' validate and consume, 41 the user name and 42 the company name. Item 43 is the source name
    ''' for the recovery remark, 44 the recovery trigger, 45 the recovery amount and 46 the recovery
    ''' WB id.
    ''' </summary>
    Public Function SaveSourceBills(ByRef ParamList As ArrayList, ByVal delValidateBudget As EntityFramework.delValidateBudgetSingle, ByVal delConsumeBudget As EntityFramework.delConsumeBudgetSingle, ByVal IsBudgetCheckApplicable As Boolean) As BaseResponse


        Dim objSQlHelper As New DataAccessLayer.SqlHelper()
        Dim objBaseResponse As New BaseResponse()
        ' A dedicated connection lets the insert, the commit and the rollback all share
        ' objSqlTran.
        Dim objConn As New SqlClient.SqlConnection(SqlHelper.strConnectionString)
        Dim objSqlTran As SqlClient.SqlTransaction

        ' These reads happen before Try, so a short ParamList throws straight to the caller
        ' instead of producing a failed BaseResponse.
        Dim BillNo As String = ParamList(3)
        Dim SourceName As String = ParamList(43)

        If (objConn.State = ConnectionState.Closed) Then
            objConn.Open()
        End If

        ' Open and BeginTransaction also run outside Try. A failure in either escapes to the
        ' caller without reaching the Finally block. The string is only the transaction's name.
        objSqlTran = objConn.BeginTransaction("ParamList")

        Try

            ' Validation runs before any write, and its return value is ignored. Only an exception
            ' from it stops the save: a BudgetException goes to the first Catch, anything else to
            ' the second.
            If (IsBudgetCheckApplicable) Then
                delValidateBudget(ParamList(39), ParamList(40))
            End If

            Dim strSP As String = "SP_SourceBill_InsertUpdate"
            Dim htParam As New Dictionary(Of String, Object)


            ' Items 0 to 38 map one-to-one onto these names. Inserting a field into the caller's
            ' list shifts every later index, including the budget indices 39 to 46.
            htParam.Add("@Bill_Id", ParamList(0))
            htParam.Add("@Source_ID", ParamList(1))
            htParam.Add("@Date", ParamList(2))
            htParam.Add("@Bill_No", ParamList(3))
            htParam.Add("@Bill_Date", ParamList(4))
            htParam.Add("@Project_Id", ParamList(5))
            htParam.Add("@Agency_Id", ParamList(6))
            htParam.Add("@Size", ParamList(7))
            htParam.Add("@Unit_No", ParamList(8))
            htParam.Add("@Rate", ParamList(9))
            htParam.Add("@Amount", ParamList(10))
            htParam.Add("@Discount", ParamList(11))
            htParam.Add("@ST_On_Per", ParamList(12))
            htParam.Add("@STNetRate", ParamList(13))
            htParam.Add("@ST_Amt", ParamList(14))
            htParam.Add("@EC_Amt", ParamList(15))
            htParam.Add("@SHE_Amt", ParamList(16))
            htParam.Add("@SBC_Amt", ParamList(17))
            htParam.Add("@SBCNetRate", ParamList(18))
            htParam.Add("@VAT_Amt", ParamList(19))
            htParam.Add("@TDS_Amt", ParamList(20))
            htParam.Add("@Net_Amount", ParamList(21))
            htParam.Add("@Advance", ParamList(22))
            htParam.Add("@Status", ParamList(23))
            htParam.Add("@Voucher_ID", ParamList(24))
            htParam.Add("@Other_Amt1", ParamList(25))
            htParam.Add("@Other_Amt2", ParamList(26))
            htParam.Add("@Remark", ParamList(27))
            htParam.Add("@KKC_Amt", ParamList(28))
            htParam.Add("@KKCNetRate", ParamList(29))

            htParam.Add("@Tax_Scheme_Id", ParamList(30))
            htParam.Add("@CGST_Rate", ParamList(31))
            htParam.Add("@SGST_Rate", ParamList(32))
            htParam.Add("@IGST_Rate", ParamList(33))
            htParam.Add("@CESS_Rate", ParamList(34))
            htParam.Add("@CGST_Amt", ParamList(35))
            htParam.Add("@SGST_Amt", ParamList(36))
            htParam.Add("@IGST_Amt", ParamList(37))
            htParam.Add("@CESS_Amt", ParamList(38))

            ' Item 39 is sent as the bill's budget id and is reused below as the WB id for
            ' consumption.
            htParam.Add("@Budget_Id", ParamList(39))

            Dim outputParamName As New List(Of String)
            outputParamName.Add("@Bill_Id")

            ' Runs the insert or update on objConn inside objSqlTran. The row stays uncommitted
            ' until one of the Commit calls below.
            objSQlHelper.ExecuteStoredProcedure(objConn, objSqlTran, strSP, htParam, outputParamName)
            ' The id read back from the output key becomes Ref_Id on both budget records, tying
            ' them to this bill.
            Dim intNewId As Integer = CType(htParam("@Bill_Id"), Integer)

            ' Starts at 1 so that, when no recovery is needed, control goes straight to
            ' consumption.
            Dim intBudgetResult As Integer = 1

            If (IsBudgetCheckApplicable) Then

                Dim objBudgetConsumeRecovery As New BudgetConsumeRecovery()

                ' A recovery is posted only when item 44 converts to a nonzero decimal. A
                ' non-numeric string makes Convert.ToDecimal throw, which leads to the general
                ' Catch and a rollback.
                If (Convert.ToDecimal(ParamList(44)) <> 0) Then

                    ' Reset to 0 so that only a True result from the recovery delegate lets
                    ' consumption go ahead.
                    intBudgetResult = 0

                    objBudgetConsumeRecovery.TaskNo = 0
                    objBudgetConsumeRecovery.TaskNoSpecified = True
                    objBudgetConsumeRecovery.Ref_Type = BudgetRefType.SourceBILL  ''Media Budget Recovery
                    objBudgetConsumeRecovery.Ref_TypeSpecified = True
                    objBudgetConsumeRecovery.Ref_Id = intNewId
                    objBudgetConsumeRecovery.Ref_IdSpecified = True
                    ' This remark quotes SourceName from item 43, whereas the consume remark below
                    ' quotes the bill number.
                    objBudgetConsumeRecovery.Remark = "Budget Recovered (Debit Note) Reference to bill No - " & SourceName & ""
                    objBudgetConsumeRecovery.UserName = ParamList(41)
                    objBudgetConsumeRecovery.CompName = ParamList(42)
                    objBudgetConsumeRecovery.WB_Id = Convert.ToInt32(ParamList(46))
                    objBudgetConsumeRecovery.WB_IdSpecified = True
                    ' The sign is flipped: an item 45 value of 500 is sent as -500.
                    objBudgetConsumeRecovery.Amount = Convert.ToDecimal(ParamList(45)) * (-1)
                    objBudgetConsumeRecovery.AmountSpecified = True


                    ' The delegate is given neither objConn nor objSqlTran. Whatever it records is
                    ' therefore separate from the SQL transaction that Commit and Rollback
                    ' control.
                    If (delConsumeBudget(objBudgetConsumeRecovery)) Then
                        intBudgetResult = 1
                    Else
                        intBudgetResult = 0
                    End If

                End If


                ' Reached with 1 either when item 44 was zero or when the recovery delegate
                ' returned True.
                If intBudgetResult = 1 Then

                    Dim objBudgetConsume As New BudgetConsumeRecovery()

                    objBudgetConsume.TaskNo = 0
                    objBudgetConsume.TaskNoSpecified = True
                    objBudgetConsume.Ref_Type = BudgetRefType.SourceBILL  ''Media Budget Recovery
                    objBudgetConsume.Ref_TypeSpecified = True
                    objBudgetConsume.Ref_Id = intNewId
                    objBudgetConsume.Ref_IdSpecified = True
                    objBudgetConsume.Remark = "Budget Consumed against bill No - " & BillNo & ""
                    objBudgetConsume.UserName = ParamList(41)
                    objBudgetConsume.CompName = ParamList(42)
                    ' Consumption uses the budget id at index 39, not the recovery's WB id at
                    ' index 46.
                    objBudgetConsume.WB_Id = Convert.ToInt32(ParamList(39))
                    objBudgetConsume.WB_IdSpecified = True
                    ' Negated like the recovery: a bill amount of 1200 at index 40 is sent as
                    ' -1200.
                    objBudgetConsume.Amount = Convert.ToDecimal(ParamList(40)) * (-1)
                    objBudgetConsume.AmountSpecified = True


                    ' The bill row is committed only after consumption succeeds. A False result
                    ' rolls it back and reports "Fail".
                    If (delConsumeBudget(objBudgetConsume)) Then
                        objSqlTran.Commit()
                        objBaseResponse.IsSuccess = True
                        objBaseResponse.ClientMessage = "Success"
                    Else
                        objSqlTran.Rollback()
                        objBaseResponse.IsSuccess = False
                        objBaseResponse.ClientMessage = "Fail"
                    End If

                Else

                    ' Reached when the recovery delegate returned False. Consumption is skipped
                    ' and the bill row is rolled back.
                    objSqlTran.Rollback()
                    objBaseResponse.IsSuccess = False
                    objBaseResponse.ClientMessage = "Fail"

                End If

            Else

                ' Without budget checking, no delegate is called and the bill row is committed
                ' straight away.
                objSqlTran.Commit()
                objBaseResponse.IsSuccess = True
                objBaseResponse.ClientMessage = "Success"

            End If


        Catch ex As EntityFramework.BudgetException

            ' A BudgetException, from whichever call raised it, reports the message carried in its
            ' BudgetResponse and undoes the uncommitted bill row.
            objBaseResponse.IsSuccess = False
            objBaseResponse.ClientMessage = ex.BudgetResponse.ClientMessage

            objSqlTran.Rollback()

        Catch ex As Exception

            ' Any other failure inside Try, such as an SQL error or a bad conversion of a list
            ' item, is reported by its Message text after the rollback.
            objBaseResponse.IsSuccess = False
            objBaseResponse.ClientMessage = ex.Message

            objSqlTran.Rollback()

        Finally

            ' Runs on every path that entered Try, closing and disposing the connection and then
            ' disposing the transaction.
            objConn.Close()
            objConn.Dispose()
            objSqlTran.Dispose()

        End Try

        ' Errors inside Try always come back in this object, so callers check IsSuccess and
        ' ClientMessage rather than catching exceptions.
        Return objBaseResponse

    End Function

    Public Function GetSTPercent(ByVal BillDate As DateTime, ByVal GUID As Integer) As DataTable

        Dim objSQlHelper As New DataAccessLayer.SqlHelper
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Date", BillDate)
        htParam.Add("@GUID", GUID)
        Dim strSP As String = "SP_WEB_GET_STPERCENT"
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function

    Public Function GetBillList(ByVal SourceId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetSourceBillList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@SourceId", SourceId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function

    ''' <summary>
    ''' Deletes a source bill and, when budget checking applies, posts a budget recovery, all under
    ''' one transaction. ParamList needs at least six items: 0 bill id, 1 bill number, 2 user name,
    ''' 3 company name, 4 WB id and 5 amount. Unlike the save methods, this one never calls
    ''' delValidateBudget.
    ''' </summary>
    Public Function DeleteBillDetails(ByRef ParamList As ArrayList, ByVal delValidateBudget As EntityFramework.delValidateBudgetSingle, ByVal delConsumeBudget As EntityFramework.delConsumeBudgetSingle, ByVal IsBudgetCheckApplicable As Boolean) As BaseResponse

        Dim objSQlHelper As New SqlHelper

        Dim objBaseResponse As New BaseResponse()

        Dim intCount As Integer = 0

        Dim objConn As New SqlClient.SqlConnection(SqlHelper.strConnectionString)
        Dim objSqlTran As SqlClient.SqlTransaction

        Dim Id As Integer
        Dim BillNo As String = ParamList(1)

        ' Converts the list item implicitly to Integer. A non-numeric value throws here, before
        ' the connection opens, straight to the caller.
        Id = ParamList(0)

        If (objConn.State = ConnectionState.Closed) Then
            objConn.Open()
        End If

        objSqlTran = objConn.BeginTransaction("ParamList")

        Try

            Dim strSP As String = "SP_Source_Bill_Delete"
            Dim htParam As New Dictionary(Of String, Object)
            htParam.Add("@Bill_Id", ParamList(0))
            ' The delete runs inside objSqlTran and stays uncommitted until the budget step
            ' decides between Commit and Rollback.
            intCount = objSQlHelper.ExecuteStoredProcedure(objConn, objSqlTran, strSP, htParam)

            ' The recovery record is built on every path, even when budget checking is off and the
            ' record is never sent.
            Dim objConsumeRecovery As New BudgetConsumeRecovery()

            objConsumeRecovery.TaskNo = 0
            objConsumeRecovery.TaskNoSpecified = True
            objConsumeRecovery.Ref_Type = BudgetRefType.SourceBILL  ''Media Budget Recovery
            objConsumeRecovery.Ref_TypeSpecified = True
            objConsumeRecovery.Ref_Id = Id
            objConsumeRecovery.Ref_IdSpecified = True
            objConsumeRecovery.Remark = "Budget Recovered (Debit Note) Reference to bill No - " & BillNo & ""
            objConsumeRecovery.UserName = ParamList(2)
            objConsumeRecovery.CompName = ParamList(3)
            objConsumeRecovery.WB_Id = Convert.ToInt32(ParamList(4))
            objConsumeRecovery.WB_IdSpecified = True
            ' Not negated, unlike the amounts in SaveSourceBills: a value of 1200 at index 5 is
            ' sent as 1200.
            objConsumeRecovery.Amount = Convert.ToDecimal(ParamList(5))
            objConsumeRecovery.AmountSpecified = True

            If (IsBudgetCheckApplicable) Then
                ' The delete is committed only when the delegate returns True. Otherwise Rollback
                ' restores the bill row and the response reports "Fail".
                If delConsumeBudget(objConsumeRecovery) Then
                    objSqlTran.Commit()
                    objBaseResponse.IsSuccess = True
                    objBaseResponse.ClientMessage = "Success"
                Else
                    objSqlTran.Rollback()
                    objBaseResponse.IsSuccess = False
                    objBaseResponse.ClientMessage = "Fail"
                End If
            Else
                ' Without budget checking, the delete is committed directly and the recovery
                ' record is left unused.
                objSqlTran.Commit()
                objBaseResponse.IsSuccess = True
                objBaseResponse.ClientMessage = "Success"
            End If

        Catch ex As BudgetException

            ' The budget failure's own client message is passed back, and the delete is undone.
            objBaseResponse.IsSuccess = False
            objBaseResponse.ClientMessage = ex.BudgetResponse.ClientMessage

            objSqlTran.Rollback()

        Catch ex As Exception

            ' Any other exception is reported by its Message text after the rollback.
            objBaseResponse.IsSuccess = False
            objBaseResponse.ClientMessage = ex.Message

            objSqlTran.Rollback()

        Finally

            ' Cleanup runs for every path that entered Try: the connection is closed and disposed,
            ' then the transaction is disposed.
            objConn.Close()
            objConn.Dispose()
            objSqlTran.Dispose()

        End Try


        Return objBaseResponse

    End Function

    ''' <summary>
    ''' Removes the link between a source and a work order and returns the helper's integer result
    ''' unchanged.
    ''' </summary>
    Public Function DeleteWODetails(ByVal SourceId As Integer, ByVal WONO As Integer) As Integer

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Source_WO_Linking_Delete"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Source_Id", SourceId)
        htParam.Add("@WO_No", WONO)
        ' Runs outside any transaction, so the delete takes effect on its own, without a separate
        ' commit step.
        Return objSQlHelper.ExecuteStoredProcedure(strSP, htParam)

    End Function

    Public Function GetBillDetails(ByVal BillId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetSourceBillDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@BillId", BillId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function

    Public Function GetTotalBillAmt(ByVal SourceId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetTotalBillAmt"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@SourceId", SourceId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function

    Public Function GetWorkOrderNoList(ByVal ProjectId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetWorkOrderNoList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@projectId", ProjectId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function

    Public Function GetWorkOrderList(ByVal sourceid As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_Get_WOList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Source_Id", sourceid)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)


    End Function
    Public Function GetWorkOrderDetails(ByVal WONo As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_Get_WODetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Wo_No", WONo)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function

    ''' <summary>
    ''' Inserts or updates the link between a source and a work order and returns the helper's
    ''' integer result unchanged.
    ''' </summary>
    Public Function SaveWODetails(ByVal SourceId As Integer, ByVal WorkOrderNO As Integer) As Integer

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Source_WO_Linking_InsertUpdate"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Source_Id", SourceId)
        htParam.Add("@WO_No", WorkOrderNO)

        Return objSQlHelper.ExecuteStoredProcedure(strSP, htParam)

    End Function


    Public Function GetPurOrderNoList(ByVal ProjectId As Integer, ByVal GUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetPONoList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@ProjectId", ProjectId)
        htParam.Add("@GUID", GUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function

    Public Function GetPurOrderDetails(ByVal WONo As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetPODetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@PO_No", WONo)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function
    Public Function GetPurOrderList(ByVal sourceid As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_Get_POList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Source_Id", sourceid)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)


    End Function
    ''' <summary>
    ''' Removes the link between a source and a purchase order and returns the helper's integer
    ''' result.
    ''' </summary>
    Public Function DeletePODetails(ByVal SourceId As Integer, ByVal PONO As Integer) As Integer

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Source_PO_Linking_Delete"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Source_Id", SourceId)
        htParam.Add("@PO_No", PONO)
        Return objSQlHelper.ExecuteStoredProcedure(strSP, htParam)

    End Function

    ''' <summary>
    ''' Returns the first table for a description and a media group id. Callers judge from its rows
    ''' whether the media is in use.
    ''' </summary>
    Public Function MediaIsUsed(ByVal Description As String, ByVal MediaGroupId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_MediaIsUsed"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Description", Description)
        htParam.Add("@Media_Group_Id", MediaGroupId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function

    ''' <summary>
    ''' Inserts or updates the link between a source and a purchase order and returns the helper's
    ''' integer result.
    ''' </summary>
    Public Function SavePODetails(ByVal SourceId As Integer, ByVal PONO As Integer) As Integer

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Source_PO_Linking_InsertUpdate"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Source_Id", SourceId)
        htParam.Add("@PO_No", PONO)
        Return objSQlHelper.ExecuteStoredProcedure(strSP, htParam)

    End Function

    Public Function GetMediaDetails(ByVal intMEDIA_GROUP_ID As Integer, ByVal intGUID As Integer) As DataTable


        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetMediaDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@MEDIA_GROUP_ID", intMEDIA_GROUP_ID)
        htParam.Add("@GUID", intGUID)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)


    End Function
    Public Function GetMediaByGroup(ByVal intMEDIA_GROUP_ID As Integer) As DataTable


        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetMediaByGroup"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@MEDIA_GROUP_ID", intMEDIA_GROUP_ID)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)


    End Function
    Public Function GetAdvertisementMediaDetails(ByVal intMEDIAID As Integer) As DataTable


        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetAdvertisementMediaDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@MEDIA_ID", intMEDIAID)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)


    End Function
    Public Function GetMediaList(ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetMediaList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function
    ''' <summary>
    ''' Returns the first cell of the first row as an Integer. An empty table or a DBNull cell
    ''' throws instead of giving 0.
    ''' </summary>
    Public Function ADV_MEDIA_Count(ByVal description As String, ByVal media_grup_ID As Integer, ByVal intGUID As Integer) As Integer

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_ADV_MEDIA_Count"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@description", description)
        htParam.Add("@media_grup_ID", media_grup_ID)
        htParam.Add("@GUID", intGUID)
        Return CType(objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0).Rows(0)(0), Integer)

    End Function
    ''' <summary>
    ''' List order: 0 agency id, 1 description, 2 to 10 the address and contact fields in the order
    ''' below, 11 GUID, and 12 to 16 the GSTN, state, PAN, AADHAR and STax values. At least 17 items
    ''' are needed.
    ''' </summary>
    Public Function SaveAgency(ByVal ParamList As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_ADVERTISEMENT_AGENCY_InsertUpdate"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Agency_Id", ParamList(0))
        htParam.Add("@Description", ParamList(1))
        htParam.Add("@Address", ParamList(2))
        htParam.Add("@City_Id", ParamList(3))
        htParam.Add("@PhoneNo", ParamList(4))
        htParam.Add("@MobileNo", ParamList(5))
        htParam.Add("@Email_id", ParamList(6))
        htParam.Add("@WebSite", ParamList(7))
        htParam.Add("@ContactPerson", ParamList(8))
        htParam.Add("@ContactPersonMobile", ParamList(9))
        htParam.Add("@Remark", ParamList(10))
        htParam.Add("@GUID", ParamList(11))
        htParam.Add("@GSTN_No", ParamList(12))
        htParam.Add("@State_Id", ParamList(13))
        htParam.Add("@PAN_No", ParamList(14))
        htParam.Add("@AADHAR_No", ParamList(15))
        htParam.Add("@STax_No", ParamList(16))


        Dim outputParamName As New List(Of String)
        outputParamName.Add("@Agency_Id")
        objSQlHelper.ExecuteStoredProcedure(strSP, htParam, outputParamName)
        ' Returns the value left under @Agency_Id after the helper runs, converted with CInt. A
        ' DBNull value there throws.
        Return CInt(htParam.Item("@Agency_Id"))
    End Function

    Public Function GetAgencyDetails(ByVal intAGENCY_ID As Integer, ByVal intGUID As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetAgencyDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@AGENCY_ID", intAGENCY_ID)
        htParam.Add("@GUID", intGUID)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function
    Public Function GetBudgetAmount(ByVal EVENT_ID As Integer, ByVal intGUID As Integer) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetBudgetAmount"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@EVENT_ID", EVENT_ID)
        htParam.Add("@GUID", intGUID)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)

    End Function
    Public Function GetCityList(ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetCity"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function

    ''' <summary>
    ''' Paged agency list. The whole DataSet is returned so every result set is available to the
    ''' caller.
    ''' </summary>
    Public Function GetAgencyList(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Integer) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetAgencyList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@PageIndex", intPageIndex)
        htParam.Add("@PageSize", intPageSize)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam)
    End Function


    ''' <summary>
    ''' Bill list filtered by status and date range. PageIndex and PageSize are optional, so callers
    ''' that omit them send 0 and 99999.
    ''' </summary>
    Public Function GetBilList(ByVal intstatus As Integer, ByVal dtfromDate As DateTime, ByVal dtToDate As DateTime, ByVal intGUID As Integer, Optional ByVal PageIndex As Integer = 0, Optional PageSize As Integer = 99999) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_Get_BillList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@status", intstatus)
        htParam.Add("@fromdt", dtfromDate)
        htParam.Add("@todt", dtToDate)
        htParam.Add("@guid", intGUID)

        ' These two keys are added exactly as written, without the @ that the other keys in this
        ' method carry.
        htParam.Add("PageIndex", PageIndex)
        htParam.Add("PageSize", PageSize)

        Return objSQlHelper.GetMultipleResultSets(strSP, htParam)
    End Function

    Public Function GetMedia_ChannelList(ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        Dim strSP As String = "SP_Web_GetMedia_ChannelList"
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function
    ''' <summary>
    ''' Uses only items 0 (agency id) and 1 (media id) of the list and returns the helper's integer
    ''' result.
    ''' </summary>
    Public Function AdvertisementAgencyMediaInsertUpdate(ByVal ParamList As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Advertisement_Agency_Media_InsertUpdate"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Agency_Id", ParamList(0))
        htParam.Add("@Media_Id", ParamList(1))
        Return objSQlHelper.ExecuteStoredProcedure(strSP, htParam)
    End Function

    ''' <summary>
    ''' Sends the bill id and user name to the approval procedure and returns the helper's integer
    ''' result unchanged.
    ''' </summary>
    Public Function BillApprove(ByVal intBillID As Integer, ByVal strUsername As String) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "Sp_Source_Approve"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Bill_Id", intBillID)
        htParam.Add("@UsrName", strUsername)
        Return objSQlHelper.ExecuteStoredProcedure(strSP, htParam)
    End Function


    ''' <summary>
    ''' Same two-item list layout as AdvertisementAgencyMediaInsertUpdate, sent to the delete
    ''' procedure instead.
    ''' </summary>
    Public Function AdvertisementAgencyMediaDelete(ByVal ParamList As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Advertisement_Agency_Media_Delete"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Agency_Id", ParamList(0))
        htParam.Add("@Media_Id", ParamList(1))
        Return objSQlHelper.ExecuteStoredProcedure(strSP, htParam)
    End Function

    Public Function GetADVERTISEMENT_AGENCY_MEDIA(ByVal intAgencyId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetADVERTISEMENT_AGENCY_MEDIA"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Agency_Id", intAgencyId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function


    Public Function GetADVERTISEMENT_MEDIAList(ByVal intMediagroupId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetADVERTISEMENT_MEDIAList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@MEDIA_GROUP_ID", intMediagroupId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function

    Public Function GetADVERTISEMENT_MEDIADetails(ByVal intMediaId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetADVERTISEMENT_MEDIADetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@MEDIA_ID", intMediaId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first cell of the first row as an Integer for the description, agency and city
    ''' given. An empty table or a DBNull cell throws.
    ''' </summary>
    Public Function Get_ADV_AGENCY_Count(ByVal Description As String, ByVal Agency_Id As Integer, ByVal cityID As Integer) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_ADV_AGENCY_Count"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@description", Description)
        htParam.Add("@agencyID", Agency_Id)
        htParam.Add("@cityID", cityID)
        Return CType(objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0).Rows(0)(0), Integer)
    End Function

    Public Function GetBudgetHeads(ByVal intProjNo As Integer, ByVal intTaskNo As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        ' The procedure name is qualified with a database name and the default schema, so it runs
        ' in that database rather than the connection's default one.
        Dim strSP As String = "SyroTec..SP_Web_GetBudgetHeader"
        Dim htParam As New Dictionary(Of String, Object)
        Dim ds As New DataSet()
        htParam.Add("@ProjNo", intProjNo)
        htParam.Add("@TaskNo", intTaskNo)

        ds = objSQlHelper.GetMultipleResultSets(strSP, htParam)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the whole DataSet, so callers can read each result set the procedure returns by its
    ''' table index.
    ''' </summary>
    Public Function GetMediaTransaction_MasterDetails(ByVal intGUID As Integer) As DataSet


        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetMediaTransaction_MasterDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam)


    End Function
    ''' <summary>
    ''' Reads the tax scheme list from SP_Web_GetCategory4List. The Input_Output text is passed
    ''' through unchanged.
    ''' </summary>
    Public Function GetTaxSchemeList(ByVal guid As Integer, ByVal Input_Output As String) As DataTable

        Dim objSQlHelper As New SqlHelper
        Dim htParam As New Dictionary(Of String, Object)
        Dim ds As New DataSet
        htParam.Add("@GUID", guid)
        htParam.Add("@INPUT_OUTPUT", Input_Output)
        ds = objSQlHelper.GetMultipleResultSets("SP_Web_GetCategory4List", htParam)
        Return ds.Tables(0)
    End Function
    Public Function GetGSTPercentByTaxSchemeID(ByVal intTaxSchemeID As Integer) As DataTable
        Dim ds As New DataSet
        Dim objSQlHelper As New SqlHelper
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Tax_Scheme_ID", intTaxSchemeID)
        ' The current local time of the machine running this code is sent as @Dt, so the same
        ' scheme id can yield different rows on different days.
        htParam.Add("@Dt", Date.Now)
        ds = objSQlHelper.GetMultipleResultSets("SP_WebGetGSTPercentByTaxSchemeID", htParam)
        Return ds.Tables(0)
    End Function

    Public Function Advertisement_Media_InsertUpdate(ByVal ParamList As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Advertisement_Media_InsertUpdate"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Media_Id", ParamList(0))
        htParam.Add("@Media_Group_Id", ParamList(1))
        htParam.Add("@Description", ParamList(2))
        htParam.Add("@Remark", ParamList(3))
        Dim outputParamName As New List(Of String)
        outputParamName.Add("@Media_Id")
        objSQlHelper.ExecuteStoredProcedure(strSP, htParam, outputParamName)
        Return CInt(htParam.Item("@Media_Id"))
    End Function

    ''' <summary>
    ''' Saves a source entry from an 18-item list. Item 0 is the source id and also the output key;
    ''' 1 to 16 follow the order of the keys below, and 17 is the GUID.
    ''' </summary>
    Public Function SaveMediaTranEntry(ByVal ParamList As ArrayList) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Source_InsertUpdate"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Source_id", ParamList(0))
        htParam.Add("@Source", ParamList(1))
        htParam.Add("@Date", ParamList(2))
        htParam.Add("@Day", ParamList(3))
        htParam.Add("@Publication_Id", ParamList(4))
        htParam.Add("@Position_Id", ParamList(5))
        htParam.Add("@Page_No", ParamList(6))
        htParam.Add("@Colour", ParamList(7))
        htParam.Add("@Is_Active", ParamList(8))
        htParam.Add("@Media_Group_Id", ParamList(9))
        htParam.Add("@Media_Id", ParamList(10))
        htParam.Add("@Event_Id", ParamList(11))
        htParam.Add("@DateFrom", ParamList(12))
        htParam.Add("@DateTo", ParamList(13))
        htParam.Add("@Location", ParamList(14))
        htParam.Add("@ExpectedCost", ParamList(15))
        htParam.Add("@Remark", ParamList(16))
        htParam.Add("@GUID", ParamList(17))

        Dim outputParamName As New List(Of String)
        outputParamName.Add("@Source_id")
        objSQlHelper.ExecuteStoredProcedure(strSP, htParam, outputParamName)
        ' Returns the value left under @Source_id after the helper runs, converted with CInt.
        Return CInt(htParam.Item("@Source_id"))
    End Function

    Public Function GetMediaTransactionEntryDetails(ByVal intSourceId As Integer, ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetMediaTransactionEntryDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@SOURCE_Id", intSourceId)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function
    Public Function GetSourceofInfoCount(ByVal intSourceId As Integer, ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetSourceofInfo"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@SOURCE_Id", intSourceId)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function

    ''' <summary>
    ''' Filtered, paged transaction list. Every filter value is passed as given, and the whole
    ''' DataSet is returned.
    ''' </summary>
    Public Function GetMediaTransactionList(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Integer, ByVal strSource As String, ByVal intStatus As Integer, ByVal Event_id As Integer, ByVal MediaGroup_Id As Integer, ByVal Media_Id As Integer) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetMediaTransactionList"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@PageIndex", intPageIndex)
        htParam.Add("@PageSize", intPageSize)
        htParam.Add("@GUID", intGUID)
        htParam.Add("@Source", strSource)
        htParam.Add("@Status", intStatus)
        htParam.Add("@Event_Id", Event_id)
        htParam.Add("@Media_Group_Id", MediaGroup_Id)
        htParam.Add("@Media_Id ", Media_Id)
        Dim ds As DataSet
        ds = objSQlHelper.GetMultipleResultSets(strSP, htParam)
        Return ds
    End Function
    Public Function GetMediaChannelDetails_GroupWise(ByVal Media_Group_Id As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "sp_Web_GetMediaChannelDetails_GroupWise"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Media_Group_Id", Media_Group_Id)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function
    ''' <summary>
    ''' Integer overload of DeleteMedia. It runs SP_Media_Delete with a flag and returns an Integer.
    ''' The dictionary overload further down runs a different procedure and returns a String.
    ''' </summary>
    Public Function DeleteMedia(ByVal MediaId As Integer, ByVal MediaFlag As Integer) As Integer
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Media_Delete"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Media_Id", MediaId)
        htParam.Add("@MediaFlag", MediaFlag)
        Return objSQlHelper.ExecuteStoredProcedure(strSP, htParam)
    End Function

    ''' <summary>
    ''' Saves a broker account link and reports the outcome as text: "1" on success, otherwise the
    ''' exception's message. Every exception is caught, so this method never throws to its caller.
    ''' </summary>
    Public Function BrokerAccount_InsertUpdate(ByVal Broker_ID As Integer, ByVal Company_No As Integer, ByVal Account_no As Integer, ByVal ACType As Integer) As String
        Try

            Dim sqlHelper As New SqlHelper()
            Dim params As New Dictionary(Of String, Object)
            params.Add("@Broker_ID", Broker_ID)
            params.Add("@Company_No", Company_No)
            params.Add("@Account_no", Account_no)
            params.Add("@Type", ACType)

            ' Each payable and expense account key below is sent as the string "0", not as a
            ' number.
            params.Add("@STPayable", "0")
            params.Add("@ECPayable", "0")
            params.Add("@SHEPayable", "0")
            params.Add("@VATPayable", "0")
            params.Add("@TDSPayable", "0")
            params.Add("@Exp_Account_No", "0")

            params.Add("@SBCessPayable", "0")
            params.Add("@KKCessPayable", "0")

            ' The helper's integer result is discarded, and success is assumed once the call
            ' returns without throwing.
            sqlHelper.ExecuteStoredProcedure("Sp_BrokerAccount_InsertUpdate", params)


            Return "1"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The media group argument is declared as a String, despite its prefix, and is sent to the
    ''' procedure as text.
    ''' </summary>
    Public Function GetMediaGroupAccountList(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intMediaId As String, ByVal intGUID As Integer) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_WEB_GET_MediaGroup_AccountDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@PageIndex", intPageIndex)
        htParam.Add("@PageSize", intPageSize)
        htParam.Add("@MediaGroup_ID", intMediaId)

        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam)
    End Function

    ''' <summary>
    ''' The agency argument is also a String and is passed unchanged. The whole DataSet comes back
    ''' to the caller.
    ''' </summary>
    Public Function GetAgencyAccountList(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intAgencyId As String, ByVal intGUID As Integer) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_WEB_GET_Agency_AccountDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@PageIndex", intPageIndex)
        htParam.Add("@PageSize", intPageSize)
        htParam.Add("@Agency_ID", intAgencyId)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam)
    End Function
    Public Function GetAccountDetails(ByVal CompId As Integer, ByVal GUId As Integer) As DataSet
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_WEB_GETBroker_AccountDetails"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@CompId", CompId)
        htParam.Add("@GUID", GUId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam)

    End Function
    Public Function GetMediaGroup(ByVal intGUID As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetMediaGroup"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function
    Public Function GetMedia(ByVal intGUID As Integer, MediaGroupId As Integer) As DataTable
        Dim objSQlHelper As New SqlHelper
        Dim strSP As String = "SP_Web_GetMedia"
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        htParam.Add("@MediaGroupId", MediaGroupId)
        Return objSQlHelper.GetMultipleResultSets(strSP, htParam).Tables(0)
    End Function
    ''' <summary>
    ''' The caller builds the full parameter dictionary. The helper's integer result becomes its
    ''' string form; for example, 1 is returned as "1".
    ''' </summary>
    Public Function DeleteCampaign(ByVal params As Dictionary(Of String, Object)) As String
        Dim response As String
        Try
            ' Only SqlException is caught and turned into its message. Other exception types
            ' propagate to the caller.
            response = mobjSQlHelper.ExecuteStoredProcedure("SP_WEB_Campaign_Delete", params)
        Catch ex As SqlClient.SqlException
            response = ex.Message
        End Try
        Return response
    End Function
    ''' <summary>
    ''' Same pattern as DeleteCampaign. Callers can tell a count from an error message only by
    ''' examining the returned text.
    ''' </summary>
    Public Function DeleteMediaGroup(ByVal params As Dictionary(Of String, Object)) As String
        Dim response As String
        Try
            response = mobjSQlHelper.ExecuteStoredProcedure("SP_WEB_MediaGroup_Delete", params)
        Catch ex As SqlClient.SqlException
            response = ex.Message
        End Try
        Return response
    End Function
    ''' <summary>
    ''' Dictionary overload of DeleteMedia. Visual Basic picks it over the Integer overload by
    ''' argument type, and it runs SP_WEB_Media_Delete.
    ''' </summary>
    Public Function DeleteMedia(ByVal params As Dictionary(Of String, Object)) As String
        Dim response As String
        Try
            response = mobjSQlHelper.ExecuteStoredProcedure("SP_WEB_Media_Delete", params)
        Catch ex As SqlClient.SqlException
            response = ex.Message
        End Try
        Return response
    End Function
    ''' <summary>
    ''' Same pattern as DeleteCampaign, applied to the campaign source delete procedure.
    ''' </summary>
    Public Function DeleteSource(ByVal params As Dictionary(Of String, Object)) As String
        Dim response As String
        Try
            response = mobjSQlHelper.ExecuteStoredProcedure("SP_WEB_CampaignSource_Delete", params)
        Catch ex As SqlClient.SqlException
            response = ex.Message
        End Try
        Return response
    End Function
    ''' <summary>
    ''' Uses the shared helper field and returns every result set of the tree procedure.
    ''' </summary>
    Public Function GetMediaTree(intGUID As Integer) As DataSet
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Return mobjSQlHelper.GetMultipleResultSets("SP_Web_GetMediaTree", params)
    End Function

    ''' <summary>
    ''' Same transaction and budget sequence as SaveSourceBills, with the same 47-item list layout.
    ''' It runs a different procedure and adds two parameters: the TDS account from item 43 and the
    ''' allocation table passed in by the caller.
    ''' </summary>
    Public Function SaveMediaBills(ByRef ParamList As ArrayList, dtSourceBillAllocation As DataTable, ByVal delValidateBudget As EntityFramework.delValidateBudgetSingle, ByVal delConsumeBudget As EntityFramework.delConsumeBudgetSingle, ByVal IsBudgetCheckApplicable As Boolean) As BaseResponse


        Dim objSQlHelper As New DataAccessLayer.SqlHelper()
        Dim objBaseResponse As New BaseResponse()
        Dim objConn As New SqlClient.SqlConnection(SqlHelper.strConnectionString)
        Dim objSqlTran As SqlClient.SqlTransaction

        ' As in SaveSourceBills, these reads happen before Try, so a short list throws straight to
        ' the caller.
        Dim BillNo As String = ParamList(3)
        Dim SourceName As String = ParamList(43)

        If (objConn.State = ConnectionState.Closed) Then
            objConn.Open()
        End If

        objSqlTran = objConn.BeginTransaction("ParamList")

        Try

            If (IsBudgetCheckApplicable) Then
                ' The validation result is discarded, so only an exception from it stops the save.
                delValidateBudget(ParamList(39), ParamList(40))
            End If

            Dim strSP As String = "SP_WEB_SourceBill_InsertUpdate"
            Dim htParam As New Dictionary(Of String, Object)


            htParam.Add("@Bill_Id", ParamList(0))
            htParam.Add("@Source_ID", ParamList(1))
            htParam.Add("@Date", ParamList(2))
            htParam.Add("@Bill_No", ParamList(3))
            htParam.Add("@Bill_Date", ParamList(4))
            htParam.Add("@Project_Id", ParamList(5))
            htParam.Add("@Agency_Id", ParamList(6))
            htParam.Add("@Size", ParamList(7))
            htParam.Add("@Unit_No", ParamList(8))
            htParam.Add("@Rate", ParamList(9))
            htParam.Add("@Amount", ParamList(10))
            htParam.Add("@Discount", ParamList(11))
            htParam.Add("@ST_On_Per", ParamList(12))
            htParam.Add("@STNetRate", ParamList(13))
            htParam.Add("@ST_Amt", ParamList(14))
            htParam.Add("@EC_Amt", ParamList(15))
            htParam.Add("@SHE_Amt", ParamList(16))
            htParam.Add("@SBC_Amt", ParamList(17))
            htParam.Add("@SBCNetRate", ParamList(18))
            htParam.Add("@VAT_Amt", ParamList(19))
            htParam.Add("@TDS_Amt", ParamList(20))
            htParam.Add("@Net_Amount", ParamList(21))
            htParam.Add("@Advance", ParamList(22))
            htParam.Add("@Status", ParamList(23))
            htParam.Add("@Voucher_ID", ParamList(24))
            htParam.Add("@Other_Amt1", ParamList(25))
            htParam.Add("@Other_Amt2", ParamList(26))
            htParam.Add("@Remark", ParamList(27))
            htParam.Add("@KKC_Amt", ParamList(28))
            htParam.Add("@KKCNetRate", ParamList(29))

            htParam.Add("@Tax_Scheme_Id", ParamList(30))
            htParam.Add("@CGST_Rate", ParamList(31))
            htParam.Add("@SGST_Rate", ParamList(32))
            htParam.Add("@IGST_Rate", ParamList(33))
            htParam.Add("@CESS_Rate", ParamList(34))
            htParam.Add("@CGST_Amt", ParamList(35))
            htParam.Add("@SGST_Amt", ParamList(36))
            htParam.Add("@IGST_Amt", ParamList(37))
            htParam.Add("@CESS_Amt", ParamList(38))

            htParam.Add("@Budget_Id", ParamList(39))
            ' Item 43 fills this key and also supplies SourceName for the recovery remark below,
            ' so both uses read the same value.
            htParam.Add("@TDS_Account_No", ParamList(43))
            ' The DataTable itself is placed in the dictionary as the value for
            ' @SourceBillAllocation.
            htParam.Add("@SourceBillAllocation", dtSourceBillAllocation)

            Dim outputParamName As New List(Of String)
            outputParamName.Add("@Bill_Id")

            ' The insert or update runs inside objSqlTran and stays uncommitted until the budget
            ' outcome is known.
            objSQlHelper.ExecuteStoredProcedure(objConn, objSqlTran, strSP, htParam, outputParamName)
            Dim intNewId As Integer = CType(htParam("@Bill_Id"), Integer)

            Dim intBudgetResult As Integer = 1

            If (IsBudgetCheckApplicable) Then

                Dim objBudgetConsumeRecovery As New BudgetConsumeRecovery()

                ' A recovery is posted only when item 44 is nonzero. The zero case skips straight
                ' to consumption with intBudgetResult still 1.
                If (Convert.ToDecimal(ParamList(44)) <> 0) Then

                    intBudgetResult = 0

                    objBudgetConsumeRecovery.TaskNo = 0
                    objBudgetConsumeRecovery.TaskNoSpecified = True
                    objBudgetConsumeRecovery.Ref_Type = BudgetRefType.SourceBILL  ''Media Budget Recovery
                    objBudgetConsumeRecovery.Ref_TypeSpecified = True
                    objBudgetConsumeRecovery.Ref_Id = intNewId
                    objBudgetConsumeRecovery.Ref_IdSpecified = True
                    objBudgetConsumeRecovery.Remark = "Budget Recovered (Debit Note) Reference to bill No - " & SourceName & ""
                    objBudgetConsumeRecovery.UserName = ParamList(41)
                    objBudgetConsumeRecovery.CompName = ParamList(42)
                    objBudgetConsumeRecovery.WB_Id = Convert.ToInt32(ParamList(46))
                    objBudgetConsumeRecovery.WB_IdSpecified = True
                    ' The sign is flipped: 500 at index 45 is sent as -500.
                    objBudgetConsumeRecovery.Amount = Convert.ToDecimal(ParamList(45)) * (-1)
                    objBudgetConsumeRecovery.AmountSpecified = True


                    If (delConsumeBudget(objBudgetConsumeRecovery)) Then
                        intBudgetResult = 1
                    Else
                        intBudgetResult = 0
                    End If

                End If


                If intBudgetResult = 1 Then

                    Dim objBudgetConsume As New BudgetConsumeRecovery()

                    objBudgetConsume.TaskNo = 0
                    objBudgetConsume.TaskNoSpecified = True
                    objBudgetConsume.Ref_Type = BudgetRefType.SourceBILL  ''Media Budget Recovery
                    objBudgetConsume.Ref_TypeSpecified = True
                    objBudgetConsume.Ref_Id = intNewId
                    objBudgetConsume.Ref_IdSpecified = True
                    objBudgetConsume.Remark = "Budget Consumed against bill No - " & BillNo & ""
                    objBudgetConsume.UserName = ParamList(41)
                    objBudgetConsume.CompName = ParamList(42)
                    objBudgetConsume.WB_Id = Convert.ToInt32(ParamList(39))
                    objBudgetConsume.WB_IdSpecified = True
                    ' A bill amount of 1200 at index 40 is sent as -1200 against the budget id at
                    ' index 39.
                    objBudgetConsume.Amount = Convert.ToDecimal(ParamList(40)) * (-1)
                    objBudgetConsume.AmountSpecified = True


                    ' Commit happens only when consumption succeeds. Otherwise the bill row and
                    ' its allocation are rolled back.
                    If (delConsumeBudget(objBudgetConsume)) Then
                        objSqlTran.Commit()
                        objBaseResponse.IsSuccess = True
                        objBaseResponse.ClientMessage = "Success"
                    Else
                        objSqlTran.Rollback()
                        objBaseResponse.IsSuccess = False
                        objBaseResponse.ClientMessage = "Fail"
                    End If

                Else

                    ' Reached when the recovery delegate returned False. No consumption is
                    ' attempted.
                    objSqlTran.Rollback()
                    objBaseResponse.IsSuccess = False
                    objBaseResponse.ClientMessage = "Fail"

                End If

            Else

                ' Without budget checking, the bill row is committed straight away.
                objSqlTran.Commit()
                objBaseResponse.IsSuccess = True
                objBaseResponse.ClientMessage = "Success"

            End If


        Catch ex As EntityFramework.BudgetException

            objBaseResponse.IsSuccess = False
            ' The budget failure's own client message goes back to the caller, and the uncommitted
            ' rows are rolled back.
            objBaseResponse.ClientMessage = ex.BudgetResponse.ClientMessage

            objSqlTran.Rollback()

        Catch ex As Exception

            objBaseResponse.IsSuccess = False
            ' Any other failure inside Try is reported by its Message text after the rollback.
            objBaseResponse.ClientMessage = ex.Message

            objSqlTran.Rollback()

        Finally

            ' Runs for every path that entered Try: the connection is closed and disposed before
            ' the transaction is disposed.
            objConn.Close()
            objConn.Dispose()
            objSqlTran.Dispose()

        End Try

        Return objBaseResponse

    End Function

End Class
