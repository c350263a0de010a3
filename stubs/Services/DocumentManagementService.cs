// Stand-in of the product's DocumentManagementService web service, which cannot be had here (see Procedure.cs and README.md).
using System.Data;
using System.Linq;
using System.Web.Services;
using Docs = DocumentManagementService;

namespace Services
{
    /// <summary>
    /// Stand-in of the document management service (see Procedure.cs): a save is journaled and
    /// answers success; a delete answers from the first row of its procedure's answer, success when
    /// there is none; GetDocuments answers the documents of its procedure's rows.
    /// </summary>
    [WebService(Namespace = "http://tempuri.org/")]
    public class DocumentManagementService : WebService
    {
        [WebMethod]
        public Docs.DocumentResponse SaveDocument(Docs.Document document)
        {
            this.Run(new { document.Doc_Type, document.DocType_Id, document.Entity_Id, document.Location, document.Original_File_Name, document.Remark, document.GUID });
            return new Docs.DocumentResponse { IsSuccess = true, IsSuccessSpecified = true, ClientMessage = "Success", lstDocuments = new[] { document } };
        }

        [WebMethod]
        public Docs.DocumentResponse GetDocuments(Docs.DocumentFilter filter)
        {
            var rows = this.Table(new { filter.strDoc_Type, filter.DocType_Id, filter.Entity_Id, filter.GUID }).Rows.Cast<DataRow>();
            return new Docs.DocumentResponse { IsSuccess = true, IsSuccessSpecified = true, lstDocuments = rows.Select(Procedure.From<Docs.Document>).ToArray() };
        }

        [WebMethod]
        public Docs.DocumentDeleteResponse DeleteDocument(Docs.DocumentDelete document)
        {
            var row = this.Table(new { document.SrNo, document.Status }).Rows.Cast<DataRow>().FirstOrDefault();
            return row == null ? new Docs.DocumentDeleteResponse { IsSuccess = true, IsSuccessSpecified = true, ClientMessage = "Success" } : Procedure.From<Docs.DocumentDeleteResponse>(row);
        }
    }
}
