''' <summary>
''' Data access for first-question master records, scoped by a GUID that every method except
''' DeleteFirstQuestion forwards to its procedure. Writes and deletes return the integer from
''' ExecuteStoredProcedure. The paged list returns the whole DataSet, while the usage and count
''' checks read only the first result table.
''' </summary>
Public Class FirstQuestionDL

    Private objSqlHelper As SqlHelper
    Public Sub New()
        objSqlHelper = New SqlHelper
    End Sub

    Public Function InsertUpdateFirstQuestion(ByVal intId As Integer, ByVal strFirstQuestion As String, intGUID As Integer)
        Dim strSPName As String = "Sp_FirstQuestion_InsertUpdate"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@FirstQuestion_Id", intId)
        ParamCol.Add("@FirstQuestion", strFirstQuestion)
        ParamCol.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, ParamCol, Nothing)
    End Function

    Public Function DeleteFirstQuestion(ByVal intId As Integer) As Integer
        Dim strSPName As String = "SP_Web_FirstQuestion_Delete"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@firstquestion_id", intId)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, ParamCol, Nothing)
    End Function

    ''' <summary>
    ''' Paging values pass through unchecked, and the full DataSet is returned so the caller can
    ''' read every result set the procedure produces, not only the first.
    ''' </summary>
    Public Function GetAllRecord(intPageIndex As Integer, intPageSize As Integer, intGUID As Integer) As DataSet
        Dim ds As New DataSet
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@PageIndex", intPageIndex)
        ParamCol.Add("@PageSize", intPageSize)
        ParamCol.Add("@GUID", intGUID)
        ds = objSqlHelper.GetMultipleResultSets("SP_Web_GetFirstQuestion", ParamCol)
        Return ds
    End Function

    Public Function CheckBeforeDelete(Id As Integer, intGUID As Integer) As DataTable

        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@firstquestionId", Id)
        ParamCol.Add("@GUID", intGUID)
        Return objSqlHelper.GetMultipleResultSets("Sp_Web_FirstQuestionIsUsed", ParamCol).Tables(0)

    End Function

    ''' <summary>
    ''' Takes the first column of the first row and converts it implicitly to Integer; an empty
    ''' first table makes Rows(0) throw rather than yield zero.
    ''' </summary>
    Public Function Get_First_Question_Count(ByVal FirstQuestion As String, ByVal FirstQuestion_Id As Integer, intGUID As Integer) As Integer
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@FirstQuestion", FirstQuestion)
        ParamCol.Add("@FirstQuestion_Id", FirstQuestion_Id)
        ParamCol.Add("@GUID", intGUID)
        Return objSqlHelper.GetMultipleResultSets("SP_Web_First_Question_Count", ParamCol).Tables(0).Rows(0)(0)
    End Function

End Class
