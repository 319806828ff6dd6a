/*
 * Keeps one data source's applications in a hashtable keyed by application id, each wrapped in an
 * AxClientApp. It loads each application's fields, queries and business process names from the web
 * service held by AxWebServicesClient, using the current user's session ticket. The static
 * LoadList fetches the application list, fills a new instance through SetList and hands it to
 * AxWebServicesClient. The instance loaders then fetch an XML reply, deserialize it with
 * SerializerHelper and store the result on the matching AxClientApp. SetList must therefore have
 * run for an id before anything is cached for it. SOAP faults are rethrown wrapped in
 * AxServicesExceptionDelegate.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient.AxWebServices;
using System.Web.Services.Protocols;

namespace TelroRen.Web.AxServicesClient
{
    public class AxApplications
    {
        /// <summary>
        /// Static, so every instance shares it, one per thread so concurrent loads do not read
        /// each other's reply. Each load resets it to "" and then holds the raw XML of the thread's
        /// latest call, so after a failure it holds "" or the last reply received.
        /// </summary>
        [ThreadStatic]
        public static string XmlResponse;
        /// <summary>
        /// Data source name sent with every service call; it stays null when the parameterless
        /// constructor is used.
        /// </summary>
        private String _dataSource;
        private AxApplication _CurrentApp;
        /// <summary>
        /// Maps application id to AxClientApp. Only SetList fills it; the loaders write their
        /// results into these entries rather than adding new ones.
        /// </summary>
        private Hashtable _dataSourceApps = new Hashtable();
        private AxOpenDocuments _OpenDocuments = new AxOpenDocuments();

        public AxApplications()
            : base()
        {
        }

        public AxApplications(String dataSource) {
            _dataSource = dataSource;
        }

        public String DataSource {
          get {
                  return _dataSource; 
                }
        }

        public AxApplication CurrentApp {
          get { return _CurrentApp; }
          set { _CurrentApp = value; }
        }

        /// <summary>
        /// Returns null for an id that SetList never stored, since a Hashtable gives null for a
        /// missing key.
        /// </summary>
        public AxClientApp this[short appId] {
            get { return _dataSourceApps[appId] as AxClientApp;  }                
        }

        public AxOpenDocuments OpenDocuments
        {
            get { return this._OpenDocuments; }
        }

        public enum FieldsType { APP_FIELDS, ODMA_FIELDS, REPORT_FIELDS }
        /// <summary>
        /// The type picks which of three service calls supplies the XML, and all three replies are
        /// read as an AxApplicationFieldArray. A value outside the three cases makes no call and
        /// leaves XmlResponse as "".
        /// </summary>
        public AxApplicationField[] LoadFields(short appId, FieldsType type) {
            AxApplicationField[] fields = null;
            try
            {
                AxServicesUser userInfo = AxWebServicesClient.Instance.CurrentUser;
                AxServicesInterface service = AxWebServicesClient.Instance.AxWebServices;

                AxApplications.XmlResponse = "";

                switch (type)
                {
                    case FieldsType.APP_FIELDS:
                        AxApplications.XmlResponse = service.GetApplicationFields(userInfo.SessionTicket, _dataSource, appId);
                        break;
                    case FieldsType.ODMA_FIELDS:
                        AxApplications.XmlResponse = service.GetODMAFields(userInfo.SessionTicket, _dataSource, appId);
                        break;
                    case FieldsType.REPORT_FIELDS:
                        AxApplications.XmlResponse = service.GetReportFields(userInfo.SessionTicket, _dataSource, appId);
                        break;
                }

                // If the reply does not deserialize to an AxApplicationFieldArray, the as cast
                // yields null and reading Items throws; that exception reaches the general catch
                // and is rethrown.
                fields = (SerializerHelper.FromXml(AxApplications.XmlResponse, typeof(AxApplicationFieldArray)) as AxApplicationFieldArray).Items.ToArray(typeof(AxApplicationField)) as AxApplicationField[];
                // An unregistered id still gets its fields returned; they are just not cached.
                AxClientApp currApp = _dataSourceApps[appId] as AxClientApp;
                if (currApp != null)
                    currApp.Fields = fields;

            }   // Rethrow
            catch (SoapException ex)                        
            {   
                throw new AxServicesExceptionDelegate(ex);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return fields; 
        }

        public AxApplicationQuery[] LoadQueries(short appId)
        {
            AxApplicationQuery[] queries = null;
            AxApplications.XmlResponse = "";
            try
            {
                AxServicesUser userInfo = AxWebServicesClient.Instance.CurrentUser;
                AxServicesInterface service = AxWebServicesClient.Instance.AxWebServices;

                AxApplications.XmlResponse = service.GetApplicationQueries(userInfo.SessionTicket, _dataSource, appId);
                // Same path as LoadFields: deserialize, convert Items to a typed array, then cache
                // on the AxClientApp only if the id is registered.
                queries = (SerializerHelper.FromXml(AxApplications.XmlResponse, typeof(AxApplicationQueryArray)) as AxApplicationQueryArray).Items.ToArray(typeof(AxApplicationQuery)) as AxApplicationQuery[];
                AxClientApp currApp = _dataSourceApps[appId] as AxClientApp;
                if (currApp != null)
                    currApp.Queries = queries;
            }   // Rethrow
            catch (SoapException ex)
            {
                throw new AxServicesExceptionDelegate(ex);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return queries;
        }

        /// <summary>
        /// Unlike LoadFields and LoadQueries, this returns null when the id is unregistered or the
        /// reply deserializes to null, even if the service answered.
        /// </summary>
        public IList<string> LoadBusinessProcesses(short appId)
        {
            List<string> BPs = null;
            AxApplications.XmlResponse = "";
            try
            {
                AxServicesUser userInfo = AxWebServicesClient.Instance.CurrentUser;
                AxServicesInterface service = AxWebServicesClient.Instance.AxWebServices;

                AxApplications.XmlResponse = service.GetApplicationBusinessProcessList(userInfo.SessionTicket, _dataSource, appId);
                AxStringArray res = SerializerHelper.FromXml(AxApplications.XmlResponse, typeof(AxStringArray)) as AxStringArray;
                if (res != null)
                {
                    AxClientApp currApp = _dataSourceApps[appId] as AxClientApp;
                    if (currApp != null)
                    {
                        // The returned list is the same instance now cached on the AxClientApp, so
                        // a caller's changes to it also change the cache.
                        currApp.BusinessProcesses = new List<string>(res.Items.ToArray(typeof(string)) as string[]);
                        BPs = currApp.BusinessProcesses;
                    }
                }
            }   // Rethrow
            catch (SoapException ex)
            {
                throw new AxServicesExceptionDelegate(ex);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return BPs;
        }

        /// <summary>
        /// Reads the data source's applications from the service and keeps them, as the data
        /// source's AxApplications, in AxWebServicesClient.
        /// </summary>
        public static AxApplication[] LoadList(string dataSource)
        {
            XmlResponse = "";
            // Only SoapException is handled here; any other failure, including a null cast before
            // reading Items, propagates unchanged.
            try
            {
                AxServicesUser userInfo = AxWebServicesClient.Instance.CurrentUser;
                XmlResponse = AxWebServicesClient.Instance.AxWebServices.GetApplicationList(userInfo.SessionTicket, dataSource);
                AxApplication[] apps = (SerializerHelper.FromXml(XmlResponse, typeof(AxApplicationArray)) as AxApplicationArray).Items.ToArray(typeof(AxApplication)) as AxApplication[];
                // A new instance is built on every call, so fields, queries or business processes
                // loaded into an earlier instance are not carried over.
                AxApplications applications = new AxApplications(dataSource);
                applications.SetList(apps);
                AxWebServicesClient.Instance.SetDataSourceApplications(applications);
                return apps;
            }
            catch (SoapException ex)
            {
                throw new AxServicesExceptionDelegate(ex);
            }
        }

        /// <summary>
        /// Entries come out in Hashtable enumeration order, not the service's order, and the result
        /// is empty if SetList has not run.
        /// </summary>
        public AxApplication[] GetList()
        {
            ArrayList apps = new ArrayList();
            foreach(DictionaryEntry a in _dataSourceApps)
            {
                AxClientApp currApp = a.Value as AxClientApp;
                apps.Add(currApp.AppData);
            }
            return apps.ToArray(typeof(AxApplication)) as AxApplication[];
        }

        /// <summary>
        /// Protected, so outside callers fill it through LoadList. An application whose Id repeats
        /// an earlier one replaces that entry.
        /// </summary>
        protected void SetList(AxApplication[] apps)
        {
            foreach (AxApplication app in apps)
            {
                AxClientApp clientApp = new AxClientApp();
                clientApp.AppData = app;
                _dataSourceApps[app.Id] = clientApp;
            }
        }

    }
}
