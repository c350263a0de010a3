// Stand-in of the product's ErrorLogService web service, which cannot be had here (see Procedure.cs and README.md).
using System;
using System.Data;
using System.Web.Services;

namespace Services
{
    /// <summary>Stand-in of the error log service (see Procedure.cs).</summary>
    [WebService(Namespace = "http://tempuri.org/")]
    public class ErrorLogService : WebService
    {
        [WebMethod]
        public bool WriteErrorLog(ErrorMessage @struct, bool IsMailRequired)
        {
            this.Run(new { @struct.ErrorMessageID, @struct.ErrorHostAddress, @struct.ErrorMessageDate, @struct.ErrorMessageDescription, @struct.ModuleName, @struct.ModuleVersion, @struct.ProductName, @struct.ProductVersion, IsMailRequired });
            return true;
        }

        [WebMethod]
        public DataTable GetErrorLogDetails(string moduleName, int ErrorMessageId, DateTime fromdate, DateTime todate, string moduleVersion, string ErrorMessage)
        {
            return this.Table(new { moduleName, ErrorMessageId, fromdate, todate, moduleVersion, ErrorMessage });
        }
    }

    public class ErrorMessage
    {
        public int ErrorMessageID { get; set; }
        public string ErrorHostAddress { get; set; }
        public DateTime ErrorMessageDate { get; set; }
        public string ErrorMessageDescription { get; set; }
        public string ModuleName { get; set; }
        public string ModuleVersion { get; set; }
        public string ProductName { get; set; }
        public string ProductVersion { get; set; }
    }
}
