Namespace Global.EntityFramework
    ''' <summary>
    ''' SourceBILL is the only member, with the default underlying value 0.
    ''' </summary>
    Public Enum BudgetRefType
        SourceBILL
    End Enum
End Namespace
