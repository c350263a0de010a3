// Stand-in of the product's GetFaith web service, which cannot be had here (see Procedure.cs and README.md).
using System.Web.Services;

namespace Services
{
    /// <summary>
    /// Stand-in of the licence service. It always refuses: every key is answered as not valid.
    /// </summary>
    [WebService(Namespace = "http://tempuri.org/")]
    public class GetFaith : WebService
    {
        [WebMethod]
        public string CheckKey(string LicenseKey, string GUID, string InstallationId, int Type)
        {
            return "{\"valid\":false,\"message\":\"The licence key is not valid.\"}";
        }
    }
}
