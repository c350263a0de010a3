// Stand-in of the product's BudgetServices web service, which cannot be had here (see Procedure.cs and README.md).
using System;
using System.Data;
using System.Linq;
using System.Web.Services;
using System.Xml.Serialization;

namespace Services
{
    /// <summary>
    /// Stand-in of the budget service (see Procedure.cs): each response is built from the first row
    /// of its procedure's answer, and so is a consumption's, which answers success when there is none.
    /// </summary>
    [WebService(Namespace = "http://tempuri.org/")]
    public class BudgetServices : WebService
    {
        [WebMethod]
        public BalanceBudgetEntity GetBudgetBalanceSingle(int budgetId, bool IsReleased)
        {
            return Procedure.From<BalanceBudgetEntity>(this.Table(new { budgetId, IsReleased }).Rows.Cast<DataRow>().FirstOrDefault());
        }

        [WebMethod]
        public BudgetBalanceResponse GetBudgetBalanceMultiple(string budgetIds)
        {
            var rows = this.Table(new { budgetIds }).Rows.Cast<DataRow>();
            var response = Procedure.From<BudgetBalanceResponse>(rows.FirstOrDefault());
            response.lstBalanceBudget = rows.Select(Procedure.From<BalanceBudgetEntity>).ToArray();
            return response;
        }

        [WebMethod]
        public BaseResponse ConsumeBudgetSingle(BudgetConsumeRecovery consumeBudget)
        {
            return Answer(Consume(consumeBudget).Rows.Cast<DataRow>().FirstOrDefault());
        }

        [WebMethod]
        public BaseResponse ConsumeBudgetMultiple(BudgetConsumeRecovery[] consumeBudgets)
        {
            var rows = consumeBudgets.SelectMany(c => Consume(c, "ConsumeBudgetMultiple").Rows.Cast<DataRow>()).ToList();
            return Answer(rows.FirstOrDefault());
        }

        [WebMethod]
        public BudgetLockResponse GetBudgetConfig(int ProjNo, bool IsActive)
        {
            return Procedure.From<BudgetLockResponse>(this.Table(new { ProjNo, IsActive }).Rows.Cast<DataRow>().FirstOrDefault());
        }

        DataTable Consume(BudgetConsumeRecovery c, string operation = "ConsumeBudgetSingle")
        {
            return this.Table(new { c.TaskNo, Ref_Type = c.Ref_Type.ToString(), c.Ref_Id, c.Remark, c.UserName, c.CompName, c.WB_Id, c.Amount }, operation);
        }

        static BaseResponse Answer(DataRow row)
        {
            return row == null ? new BaseResponse { IsSuccess = true, ClientMessage = "Success" } : Procedure.From<BaseResponse>(row);
        }
    }

    [XmlInclude(typeof(BalanceBudgetEntity)), XmlInclude(typeof(BudgetBalanceResponse)), XmlInclude(typeof(BudgetLockResponse))]
    public class BaseResponse
    {
        public bool IsSuccess { get; set; }
        public string ClientMessage { get; set; }
    }

    public class BalanceBudgetEntity : BaseResponse
    {
        public decimal Release_Balance_Budget { get; set; }
        public DateTime ValidTill_Date { get; set; }
    }

    public class BudgetBalanceResponse : BaseResponse
    {
        public BalanceBudgetEntity[] lstBalanceBudget { get; set; }
    }

    public class BudgetLockResponse : BaseResponse
    {
        public int Use_BudgetLock { get; set; }
    }

    public enum BudgetRefType { SourceBILL }

    public class BudgetConsumeRecovery
    {
        public int TaskNo { get; set; }
        public int Ref_Id { get; set; }
        public BudgetRefType Ref_Type { get; set; }
        public string Remark { get; set; }
        public string UserName { get; set; }
        public string CompName { get; set; }
        public int WB_Id { get; set; }
        public decimal Amount { get; set; }
    }
}
