' Wraps the budget web service in shared helpers that return True or throw. The validate overloads
' fetch balances for one or several budgets. They reject an amount above the released balance, or
' a budget past its valid-till date, with a BudgetException whose Data holds the budget id. The
' consume overloads map records to the proxy type through ConverterBudgetConsume and post them.
' funGetProjectConfig reads a project's budget-lock setting.
Imports EntityFramework.BudgetService

Public Class BudgetUtility

    ''' <summary>
    ''' Service failures throw a plain Exception and rule failures throw BudgetException, so callers
    ''' can tell them apart by type. Example: an amount of 500 against a released balance of 400
    ''' throws the insufficient-budget message, while 400 against 400 passes.
    ''' </summary>
    Public Shared Function funValidateBudget(budgetId As Integer, SelectedAmount As Decimal) As Boolean
        Dim resBudget As New EntityFramework.BudgetService.BudgetServices
        Dim response As BalanceBudgetEntity = resBudget.GetBudgetBalanceSingle(budgetId, True)
        If response.IsSuccess = False Then
            Throw New Exception(response.ClientMessage)
        End If


        Dim Validate As New EntityFramework.BaseResponse
        Validate.IsSuccess = False
        Validate.Data = budgetId

        ' The balance check runs before the expiry check, so a budget that fails both reports the
        ' balance message.
        If SelectedAmount > response.Release_Balance_Budget Then
            Validate.ClientMessage = "Insuficient Released Budget"
            Throw New EntityFramework.BudgetException(Validate)
        End If

        ' date validation (valid till date)
        If DateTime.Today > response.ValidTill_Date Then
            ' Only a date strictly after ValidTill_Date fails, so a budget can still be used on
            ' its valid-till day itself.
            Validate.ClientMessage = "Released Budget expired dated on " & response.ValidTill_Date
            Throw New EntityFramework.BudgetException(Validate)
        End If

        Return True
    End Function

    '-----Multiple Budget Validation

    Public Shared Function funValidateBudget(budgetIds As String, SelectedAmounts As String) As Boolean
        ' budgetIds and SelectedAmounts are comma-separated and matched by position with
        ' lstBalanceBudget, so the service must return balances in the same order as the ids.
        ' Example: ids "7,9" with amounts "100,250" checks 100 against the first balance and 250
        ' against the second.
        Dim resBudget As New EntityFramework.BudgetService.BudgetServices
        Dim response As BudgetBalanceResponse
        response = resBudget.GetBudgetBalanceMultiple(budgetIds)
        If response.IsSuccess = False Then
            Throw New Exception(response.ClientMessage)
        End If

        Dim arr = SelectedAmounts.Split(",")
        Dim i As Integer = 0

        For Each budget As BalanceBudgetEntity In response.lstBalanceBudget
            Dim Validate As New EntityFramework.BaseResponse
            Validate.IsSuccess = False
            Validate.Data = budgetIds.Split(",")(i)

            If arr(i) > budget.Release_Balance_Budget Then
                Validate.ClientMessage = "Insuficient Released Budget"
                Validate.Data = budgetIds.Split(",")(i)
                Throw New EntityFramework.BudgetException(Validate)
            End If

            'date validation (valid till date)
            If DateTime.Today > budget.ValidTill_Date Then
                Validate.ClientMessage = "Released Budget expired dated on " & budget.ValidTill_Date
                Throw New EntityFramework.BudgetException(Validate)
            End If
            ' The result is only set inside the loop, so an empty lstBalanceBudget makes the
            ' function return False without throwing.
            funValidateBudget = True
            i = i + 1
        Next
    End Function

    Public Shared Function funConsumeBudget(ByVal consumeBudget As EntityFramework.BudgetConsumeRecovery) As Boolean
        Dim resBudget As New EntityFramework.BudgetService.BudgetServices
        Dim response As BaseResponse = resBudget.ConsumeBudgetSingle(ConverterBudgetConsume(consumeBudget))
        If response.IsSuccess = False Then
            Dim Validate As New EntityFramework.BaseResponse
            Validate.IsSuccess = False
            Validate.ClientMessage = response.ClientMessage
            Throw New EntityFramework.BudgetException(Validate)
        End If
        Return True
    End Function

    ''' <summary>
    ''' All records go in one ConsumeBudgetMultiple call, so the service reports success or failure
    ''' for the batch as a whole. Like the single overload, a failure is rethrown as BudgetException
    ''' carrying only the service's ClientMessage.
    ''' </summary>
    Public Shared Function funConsumeBudget(ByVal lstConsumeBudget As List(Of EntityFramework.BudgetConsumeRecovery)) As Boolean
        Dim resBudget As New EntityFramework.BudgetService.BudgetServices
        Dim response As BaseResponse = resBudget.ConsumeBudgetMultiple(ConverterBudgetConsume(lstConsumeBudget).ToArray)
        If response.IsSuccess = False Then
            Dim Validate As New EntityFramework.BaseResponse
            Validate.IsSuccess = False
            Validate.ClientMessage = response.ClientMessage
            Throw New EntityFramework.BudgetException(Validate)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True whenever it returns, because a failed response throws instead of returning
    ''' False. The lock codes include 0 alongside the two BudgetLock values, so a Use_BudgetLock of
    ''' 0 also sets IsBudgetLock.
    ''' </summary>
    Public Shared Function funGetProjectConfig(ProjNo As Integer) As Boolean

        ' BudgetLock checking
        Dim budgetLockCodes() As Integer = {BudgetLock.CBORBudgetLock, BudgetLock.BillBudgetLock, 0}

        Dim resBudget As New EntityFramework.BudgetService.BudgetServices
        Dim IsBudgetLock As Boolean = False
        Dim response As BudgetLockResponse = resBudget.GetBudgetConfig(ProjNo, True)

        If response.IsSuccess Then
            If budgetLockCodes.Contains(response.Use_BudgetLock) Then
                IsBudgetLock = True
            Else
                IsBudgetLock = False
            End If
        Else
            Throw New Exception(response.ClientMessage)
        End If

        Return response.IsSuccess
    End Function

    ''' <summary>
    ''' Each Specified flag is set so the XML serializer of the generated proxy sends the matching
    ''' value-type field; left False, that field would be dropped from the request. Remark, UserName
    ''' and CompName are strings and need no flag.
    ''' </summary>
    Private Shared Function ConverterBudgetConsume(ByVal EF_BudConsume As EntityFramework.BudgetConsumeRecovery) As EntityFramework.BudgetService.BudgetConsumeRecovery
        Dim proxyBudget As New EntityFramework.BudgetService.BudgetConsumeRecovery

        proxyBudget.TaskNo = EF_BudConsume.TaskNo
        proxyBudget.TaskNoSpecified = True
        proxyBudget.Ref_Id = EF_BudConsume.Ref_Id
        proxyBudget.Ref_IdSpecified = True
        proxyBudget.Ref_Type = EF_BudConsume.Ref_Type
        proxyBudget.Ref_TypeSpecified = True
        proxyBudget.Remark = EF_BudConsume.Remark
        proxyBudget.UserName = EF_BudConsume.UserName
        proxyBudget.CompName = EF_BudConsume.CompName
        proxyBudget.WB_Id = EF_BudConsume.WB_Id
        proxyBudget.WB_IdSpecified = True
        proxyBudget.Amount = EF_BudConsume.Amount
        proxyBudget.AmountSpecified = True

        Return proxyBudget
    End Function

    ''' <summary>
    ''' Maps each item as the single-record overload does, keeping input order; an empty input
    ''' yields an empty list.
    ''' </summary>
    Private Shared Function ConverterBudgetConsume(ByVal lstEF_BudConsume As List(Of EntityFramework.BudgetConsumeRecovery)) As List(Of EntityFramework.BudgetService.BudgetConsumeRecovery)

        Dim lstProxyBudget As New List(Of EntityFramework.BudgetService.BudgetConsumeRecovery)
        For Each EF_BudConsume As EntityFramework.BudgetConsumeRecovery In lstEF_BudConsume
            Dim proxyBudget As New EntityFramework.BudgetService.BudgetConsumeRecovery

            proxyBudget.TaskNo = EF_BudConsume.TaskNo
            proxyBudget.TaskNoSpecified = True
            proxyBudget.Ref_Id = EF_BudConsume.Ref_Id
            proxyBudget.Ref_IdSpecified = True
            proxyBudget.Ref_Type = EF_BudConsume.Ref_Type
            proxyBudget.Ref_TypeSpecified = True
            proxyBudget.Remark = EF_BudConsume.Remark
            proxyBudget.UserName = EF_BudConsume.UserName
            proxyBudget.CompName = EF_BudConsume.CompName
            proxyBudget.WB_Id = EF_BudConsume.WB_Id
            proxyBudget.WB_IdSpecified = True
            proxyBudget.Amount = EF_BudConsume.Amount
            proxyBudget.AmountSpecified = True

            lstProxyBudget.Add(proxyBudget)
        Next

        Return lstProxyBudget
    End Function

End Class
