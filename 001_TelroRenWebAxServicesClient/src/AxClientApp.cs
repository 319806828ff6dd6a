/*
 * Holds one application's client-side state: its service data plus the fields, queries and
 * business processes cached by AxApplications.
 */
using System.Collections.Generic;
using TelroRen.Services.TransferObjects;

namespace TelroRen.Web.AxServicesClient
{
    public class AxClientApp
    {
        public AxApplication AppData;
        public AxApplicationPermissions Permisions;
        public AxApplicationField[] Fields;
        public AxApplicationQuery[] Queries;
        public AxServicesQuery CurrentQuery;
        public List<string> BusinessProcesses;
    }
}
