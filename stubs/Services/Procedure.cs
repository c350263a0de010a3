// Stand-ins for the product's other web services, which cannot be had here: plain ASMX services
// that answer from the SQL Server stand-in (stubs/SqlServer). Each operation runs the procedure
// "<Service>.<Operation>" there with its arguments as parameters, so the same data folder, row
// filtering and journal serve them (README.md, "Web service stand-ins").
using System;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Web.Services;

namespace Services
{
    static class Procedure
    {
        /// <summary>Runs "Service.Operation" with the properties of args as parameters.</summary>
        public static DataSet Run(this WebService service, object args, [CallerMemberName] string operation = null)
        {
            string procedure = service.GetType().Name + "." + operation;
            using (var connection = new SqlConnection(ConfigurationManager.AppSettings["SqlServer"]))
            using (var command = new SqlCommand(procedure, connection) { CommandType = CommandType.StoredProcedure })
            {
                foreach (var property in args.GetType().GetProperties())
                    command.Parameters.AddWithValue("@" + property.Name, property.GetValue(args) ?? DBNull.Value);
                var result = new DataSet();
                new SqlDataAdapter(command).Fill(result);
                foreach (DataTable table in result.Tables) table.TableName = operation;
                return result;
            }
        }

        /// <summary>The first result set; a DataTable goes out over SOAP only with a name.</summary>
        public static DataTable Table(this WebService service, object args, [CallerMemberName] string operation = null)
        {
            var result = service.Run(args, operation);
            return result.Tables.Count > 0 ? result.Tables[0] : new DataTable(operation);
        }

        /// <summary>The first cell of the first result set, or null.</summary>
        public static object Cell(this WebService service, object args, [CallerMemberName] string operation = null)
        {
            var table = service.Table(args, operation);
            return table.Rows.Count > 0 && !(table.Rows[0][0] is DBNull) ? table.Rows[0][0] : null;
        }

        /// <summary>A response whose properties take the same-named columns of a row.</summary>
        public static T From<T>(DataRow row) where T : new()
        {
            var response = new T();
            foreach (var property in typeof(T).GetProperties().Where(p => row != null && row.Table.Columns.Contains(p.Name) && !(row[p.Name] is DBNull)))
            {
                property.SetValue(response, Convert.ChangeType(row[property.Name], property.PropertyType));
                // A generated data class sends a value-type member only when its Specified flag is set.
                typeof(T).GetProperty(property.Name + "Specified")?.SetValue(response, true);
            }
            return response;
        }
    }
}
