// Stand-in of the product's AdminConfigService web service, which cannot be had here (see Procedure.cs and README.md).
using System.Data;
using System.Web.Services;

namespace Services
{
    /// <summary>Stand-in of the admin configuration service (see Procedure.cs).</summary>
    [WebService(Namespace = "http://tempuri.org/")]
    public class AdminConfigService : WebService
    {
        [WebMethod] public DataTable CheckLoginStatus(string UserID) { return this.Table(new { UserID }); }
        [WebMethod] public DataTable GetSubscribedModules(int guid, string RoleId) { return this.Table(new { guid, RoleId }); }
        [WebMethod] public string GetModuleVirtualDirectory(int ModuleId) { return this.Cell(new { ModuleId })?.ToString(); }
        [WebMethod] public DataTable GetModuleList() { return this.Table(new { }); }
        [WebMethod] public DataTable GetModuleSubscriptionByGUID(int GUID, string moduleID) { return this.Table(new { GUID, moduleID }); }
        [WebMethod] public DataTable GetSubscribedModulesByUserId(string UserId) { return this.Table(new { UserId }); }

        [WebMethod]
        public string UpdateLoginStatus(string UserId, bool LoginStatus, int GUID, string IpAddress, string MachineName, string Browser, string OperatingSystem, string Remarks, string LogID, int MODULE_ID)
        {
            this.Run(new { UserId, LoginStatus, GUID, IpAddress, MachineName, Browser, OperatingSystem, Remarks, LogID, MODULE_ID });
            return "Success";
        }
    }
}
