' Maintains customer types through stored procedures run by one shared SqlHelper: an
' insert-or-update, a delete, a paged listing, a usage check and a name count. The class never
' combines CheckBeforeDelete or Get_Customer_Count with the writes. Any check-then-act order is
' therefore up to the caller.
Imports Microsoft.VisualBasic
Public Class CustomerTypeDL

    ''' <summary>
    ''' '' Inserts and Updates Customer data 
    ''' </summary>
    ''' <param name="intId"></param>
    ''' <param name="strCustomerType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Dim objSqlHelper As New SqlHelper

    ''' <summary>
    ''' No return type is declared, so the function returns Object holding ExecuteStoredProcedure's
    ''' result. The id, name and GUID are sent unchanged.
    ''' </summary>
    Public Function InsertUpdateCustomerType(ByVal intId As Integer, ByVal strCustomerType As String, ByVal intGUID As Integer)
        Dim objParams As New Dictionary(Of String, Object)
        Dim strStoredProcedure As String = "Sp_CustomerType_InsertUpdate"

        objParams.Add("@CustType_Id", intId)
        objParams.Add("@CustomerType", strCustomerType)
        objParams.Add("@GUID", intGUID)

        Return objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, objParams, Nothing)

    End Function
    ''' <summary>
    ''' '' Deletes Customer data 
    ''' </summary>
    ''' <param name="intId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function DeleteCustomerType(ByVal intId As Integer) As Integer
        ' Sends only the id. Unlike every other method in this class, no @GUID goes with it.
        Dim objParams As New Dictionary(Of String, Object)
        Dim strStoredProcedure As String = "[Sp_Web_CustomerType_Delete]"

        objParams.Add("@CustType_Id", intId)

        Return objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, objParams, Nothing)
    End Function

    ''' <summary>
    ''' Fetch All records of customer
    ''' </summary>
    ''' <param name="intPageIndex"></param>
    ''' <param name="intPageSize"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllRecord(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Integer) As DataSet
        ' Paging values pass straight through, and the whole DataSet is returned.
        Dim objParamArray As New Dictionary(Of String, Object)
        Dim objResult As DataSet

        objParamArray.Add("@PageIndex", intPageIndex)
        objParamArray.Add("@PageSize", intPageSize)
        objParamArray.Add("@GUID", intGUID)

        objResult = objSqlHelper.GetMultipleResultSets("SP_Web_GetCustomerType", objParamArray)

        Return objResult
    End Function
    ''' <summary>
    '''  Check the CustomerType is Used before Delete
    ''' </summary>
    ''' <param name="Id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckBeforeDelete(ByVal Id As Integer, ByVal intGUID As Integer) As DataTable
        ' Returns only the first table. Nothing here stops DeleteCustomerType from running without
        ' this check.
        Dim objParamArray As New Dictionary(Of String, Object)
        Dim objResult As DataSet

        objParamArray.Add("@CustType_Id", Id)
        objParamArray.Add("@GUID", intGUID)

        objResult = objSqlHelper.GetMultipleResultSets("Sp_Web_CustomerTypeIsUsed", objParamArray)

        Return objResult.Tables(0)
    End Function

    '' Check  Customer data 
    Public Function Get_Customer_Count(ByVal Customer As String, ByVal Customer_Id As Integer, ByVal intGUID As Integer) As Integer
        ' The name and id are both sent, so the procedure can count matches while taking the given
        ' id into account.
        Dim objParams As New Dictionary(Of String, Object)
        Dim objOutputDs As DataSet

        objParams.Add("@CustomerType", Customer)
        objParams.Add("@CustType_Id", Customer_Id)
        objParams.Add("@GUID", intGUID)

        objOutputDs = objSqlHelper.GetMultipleResultSets("SP_Web_Customer_Count", objParams)

        ' Reads the first cell of the first row, so the procedure must return at least one row. A
        ' DBNull in that cell makes CInt throw.
        Return CInt(objOutputDs.Tables(0).Rows(0)(0))
    End Function
End Class
