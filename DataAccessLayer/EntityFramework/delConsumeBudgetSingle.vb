Namespace Global.EntityFramework
    ''' <summary>
    ''' Any function that takes one BudgetConsumeRecovery and returns Boolean can be bound.
    ''' </summary>
    Public Delegate Function delConsumeBudgetSingle(ByVal consumeBudget As BudgetConsumeRecovery) As Boolean
End Namespace
