  /*
   * Runs index queries and browses of index results against one data source, choosing the
   * application by numeric id or by name. The constructor fixes the data source and the query
   * data. AppId and AppName are write-only, and each call sends the one selected by its byAppId
   * flag; if that field was not set, it sends 0 or "". Both methods deserialize the reply into
   * AxDocumentIndexResults and leave the raw XML in the thread-static XmlResponse.
   */
  using System;
using System.Web.Services.Protocols;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient.AxWebServices;

namespace TelroRen.Web.AxServicesClient
{
	public class AxServicesIndexes
	{
		// Static outputs for integration tool, one per thread so concurrent calls keep their own reply
		[ThreadStatic]
		public static string XmlResponse;
        
		private AxDocumentIndexQueryData _QueryData;
		private string _DataSource;
		private short _AppId;
		private string _AppName = "";

		public AxServicesIndexes(string dataSource, AxDocumentIndexQueryData queryData)
		{
			_QueryData = queryData;
			_DataSource = dataSource;
		}

		public short AppId
		{
			set 
			{
				_AppId = value;
			}
		}

		public string AppName
		{
			set 
			{
				_AppName = value;
			}
		}

		/// <summary>
		/// The query data is serialized on every call from the reference kept at construction, so
		/// changes made to that object after construction are sent. The paging and join arguments
		/// are passed through unchanged.
		/// </summary>
		public AxDocumentIndexResults Query(bool byAppId, int startPosition, int pageSize, int maxSize, bool outerJoin, bool ingnoreTimestamp)
		{
			XmlResponse = "";

			AxDocumentIndexResults retVal;

			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				string xml = SerializerHelper.ToXml(_QueryData);

				if (byAppId) 
				{
					XmlResponse = axWebServices.QueryApplicationIndexesByAppId(axWebServicesUser.SessionTicket, _DataSource, _AppId, outerJoin, ingnoreTimestamp, xml, startPosition, pageSize, maxSize);
				}

				else
				{
					XmlResponse = axWebServices.QueryApplicationIndexesByAppName(axWebServicesUser.SessionTicket, _DataSource, _AppName, outerJoin, ingnoreTimestamp, xml, startPosition, pageSize, maxSize);
				}

				retVal = SerializerHelper.FromXml(XmlResponse, typeof(AxDocumentIndexResults)) as AxDocumentIndexResults;

			}

			catch (SoapException soapException)
			{
				// SOAP faults come back wrapped in AxServicesExceptionDelegate; other exceptions
				// are rethrown.
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}

			return retVal;
		}

		/// <summary>
		/// Browse sends no query data, only the application selector and the paging window.
		/// </summary>
		public AxDocumentIndexResults Browse(bool byAppId, int startPosition, int pageSize)
		{
			XmlResponse = "";

			AxDocumentIndexResults retVal;

			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				if (byAppId) 
				{
					XmlResponse = axWebServices.BrowseApplicationIndexResultsByAppId(axWebServicesUser.SessionTicket, _DataSource, _AppId, startPosition, pageSize);
				}

				else
				{
					XmlResponse = axWebServices.BrowseApplicationIndexResultsByAppName(axWebServicesUser.SessionTicket, _DataSource, _AppName, startPosition, pageSize);
				}
                
				retVal = SerializerHelper.FromXml(XmlResponse, typeof(AxDocumentIndexResults)) as AxDocumentIndexResults;

			}

			catch (SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}

			return retVal;
		}
	}
}
