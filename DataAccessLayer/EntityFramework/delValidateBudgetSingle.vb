Namespace Global.EntityFramework
    ''' <summary>
    ''' Any function that takes an Integer budget Id and a Decimal amount and returns Boolean can be
    ''' bound.
    ''' </summary>
    Public Delegate Function delValidateBudgetSingle(ByVal budgetId As Integer, ByVal SelectedAmount As Decimal) As Boolean
End Namespace
