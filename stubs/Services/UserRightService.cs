// Stand-in of the product's UserRightService web service, which cannot be had here (see Procedure.cs and README.md).
using System;
using System.Data;
using System.Web.Services;

namespace Services
{
    /// <summary>Stand-in of the user rights service (see Procedure.cs).</summary>
    [WebService(Namespace = "http://tempuri.org/")]
    public class UserRightService : WebService
    {
        [WebMethod] public DataTable GetMenuListByRoleId(string roleId, int rightType, int menu_Type) { return this.Table(new { roleId, rightType, menu_Type }); }
        [WebMethod] public Guid GetRoleIdForUser(string roleName) { return new Guid(this.Cell(new { roleName }).ToString()); }
        [WebMethod] public DataTable GetProcessListByUserId(string userId, int Right_Type, int Ref_Id, int Right_Id) { return this.Table(new { userId, Right_Type, Ref_Id, Right_Id }); }
        [WebMethod] public DataTable GetModuleListByRoleId(string roleId, int right_Id) { return this.Table(new { roleId, right_Id }); }
        [WebMethod] public DataTable GetModuleListByUserId(string Userid, int right_Id) { return this.Table(new { Userid, right_Id }); }
        [WebMethod] public DataTable LoadModuleWiseMenu(int ModuleId, string UserId, string LicenseKey) { return this.Table(new { ModuleId, UserId, LicenseKey }); }
    }
}
