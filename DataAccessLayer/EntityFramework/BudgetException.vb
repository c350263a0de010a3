Namespace Global.EntityFramework
    ''' <summary>
    ''' The base Message is read from response.ClientMessage, so passing Nothing throws a
    ''' NullReferenceException before BudgetResponse is set.
    ''' </summary>
    Public Class BudgetException
        Inherits Exception
        Public Property BudgetResponse As BaseResponse

        Public Sub New(ByVal response As BaseResponse)
            MyBase.New(response.ClientMessage)
            BudgetResponse = response
        End Sub
    End Class
End Namespace
