/*
 * Wraps three document-index calls of the web service held by AxWebServicesClient, each for one
 * application of a data source: a key reference lookup, an auto-index query and a browse of
 * auto-index results. Each method takes the service and the current user's session ticket from
 * AxWebServicesClient. It serializes any input object to XML with SerializerHelper, keeps the raw
 * reply in the thread-static XmlResponse and deserializes it into the returned transfer object.
 * Instances carry no state of their own. SOAP faults are rethrown wrapped in
 * AxServicesExceptionDelegate.
 */
using System;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient.AxWebServices;
using System.Web.Services.Protocols;


namespace TelroRen.Web.AxServicesClient
{
    public class AxServicesDocIndex
    {
        /// <summary>
        /// Shared by every instance, one per thread, so concurrent calls do not read each other's
        /// reply. Each call resets it to "" first, so it holds only the raw XML of the thread's
        /// latest call, or "" if that call failed before a reply.
        /// </summary>
        [ThreadStatic]
        public static string XmlResponse;

        public AxServicesDocIndex()
            : base()
        {
        }

        /// <summary>
        /// Sends inIndex serialized to XML and returns the index the service sends back. The as
        /// cast returns null if the reply deserializes to another type.
        /// </summary>
        public AxDocumentIndex KeyRefLookup(String dataSource, Int16 appId, AxDocumentIndex inIndex) {
            AxDocumentIndex retDocIndex = null;
            AxServicesDocIndex.XmlResponse = "";
            try
            {
                AxServicesInterface service = AxWebServicesClient.Instance.AxWebServices;
                AxServicesUser userInfo = AxWebServicesClient.Instance.CurrentUser;

                // Serialization runs inside the try, so a failure here leaves XmlResponse as ""
                // and a SOAP-free exception is rethrown.
                string xmlIndex = SerializerHelper.ToXml(inIndex);

                AxServicesDocIndex.XmlResponse = service.LookupKeyReferenceByAppId(userInfo.SessionTicket, dataSource, appId, xmlIndex);
                retDocIndex = SerializerHelper.FromXml(AxServicesDocIndex.XmlResponse, typeof(AxDocumentIndex)) as AxDocumentIndex;
            
            }   // Rethrow
            catch (SoapException ex)
            {
                throw new AxServicesExceptionDelegate(ex);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return retDocIndex;
        }

        /// <summary>
        /// The query data is serialized to XML. ignoreTS, startPos, pageSize and maxHits go to the
        /// service unchanged, so their ranges and meaning are set by the service.
        /// </summary>
        public AxDocumentIndexResults QueryAutoIndex(String dataSource, Int16 appId, AxDocumentIndexQueryData inIndex, bool ignoreTS, int startPos, int pageSize, int maxHits) {
             AxDocumentIndexResults queryResults = null;
             AxServicesDocIndex.XmlResponse = "";
            try
            {
                AxServicesInterface service = AxWebServicesClient.Instance.AxWebServices;
                AxServicesUser userInfo = AxWebServicesClient.Instance.CurrentUser;

                string xmlIndex = SerializerHelper.ToXml(inIndex);

                AxServicesDocIndex.XmlResponse = service.QueryAutoIndexesByAppId(userInfo.SessionTicket, dataSource, appId, xmlIndex, ignoreTS, startPos, pageSize, maxHits);
                queryResults = SerializerHelper.FromXml(AxServicesDocIndex.XmlResponse, typeof(AxDocumentIndexResults)) as AxDocumentIndexResults;

            }   // Rethrow
            catch (SoapException ex)
            {
                throw new AxServicesExceptionDelegate(ex);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return queryResults;
        }

        /// <summary>
        /// Sends only the application and paging values, with no query data, so the service side
        /// decides what is paged.
        /// </summary>
        public AxDocumentIndexResults BrowseQueryAutoIndexResults(String dataSource, Int16 appId, int startPos, int pageSize)
        {
            AxDocumentIndexResults queryResults = null;
            AxServicesDocIndex.XmlResponse = "";
            try
            {
                AxServicesInterface service = AxWebServicesClient.Instance.AxWebServices;
                AxServicesUser userInfo = AxWebServicesClient.Instance.CurrentUser;

                AxServicesDocIndex.XmlResponse = service.BrowseAutoIndexResultsByAppId(userInfo.SessionTicket, dataSource, appId, startPos, pageSize);
                queryResults = SerializerHelper.FromXml(AxServicesDocIndex.XmlResponse, typeof(AxDocumentIndexResults)) as AxDocumentIndexResults;

            }   // Rethrow
            catch (SoapException ex)
            {
                throw new AxServicesExceptionDelegate(ex);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return queryResults;
        }



    }
}
