  /*
   * Runs document searches and saved-query operations for one data source. The constructor stores
   * the query data and looks up the application for queryData.Appid among the data source's
   * applications held by the client singleton. When that lookup finds one, it records this object
   * as that application's CurrentQuery, so constructing an instance also registers it.
   * QueryDocuments sends the serialized query, GetResultSet pages results using only the
   * application id, and SaveQuery stores the query on the server. The static CAQ methods take
   * their data source as an argument and use no instance state; every method resets the
   * thread-static XmlResponse first.
   */
  using System;
using System.Web.Services.Protocols;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient.AxWebServices;

namespace TelroRen.Web.AxServicesClient
{
	public class AxServicesQuery
	{
        // Static outputs for integration tool, one per thread so concurrent calls keep their own reply
        [ThreadStatic]
        public static string XmlResponse;
        
		private AxQueryData _QueryData;
		private string _DataSource;

		public AxServicesQuery(string dataSource, AxQueryData queryData)
		{
			this._QueryData = queryData;
			this._DataSource = dataSource;

			// When the lookup yields null, the query is not registered on any application, and
			// construction still succeeds.
			AxClientApp axClientApp = AxWebServicesClient.Instance.GetDataSourceApplications(dataSource)[queryData.Appid];

			if (axClientApp != null)
				axClientApp.CurrentQuery = this;
		}

		#region General Methods

		/// <summary>
		/// The saveQuery and saveQueryPrivate flags let the server save the query within the same
		/// search call instead of through a separate SaveQuery.
		/// </summary>
		public AxSearchResults QueryDocuments(int startPosition, int pageSize, int maxSize, bool saveQuery, bool saveQueryPrivate)
		{
            XmlResponse = "";

			AxSearchResults axSearchResults;
            
			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				string queryDataXml = SerializerHelper.ToXml(_QueryData);

				// call QueryDocuments with an XML query argument
				XmlResponse = axWebServices.QueryDocuments(axWebServicesUser.SessionTicket, _DataSource, queryDataXml, startPosition, pageSize, maxSize, saveQuery, saveQueryPrivate);
				
				axSearchResults = SerializerHelper.FromXml(XmlResponse, typeof(AxSearchResults)) as AxSearchResults;
			}
			catch (System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch (Exception e)
			{
				throw e;
			}
			return axSearchResults;
		}

		/// <summary>
		/// Method GetResultSet browses a page of the document results of the query's application.
		/// </summary>
		public AxSearchResults GetResultSet(int startPosition, int pageSize)
		{
            XmlResponse = "";

			AxSearchResults axSearchResults;
            
			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				// Only Appid is taken from the query data; the search criteria are not sent.
				XmlResponse = axWebServices.BrowseDocumentResults(axWebServicesUser.SessionTicket, _DataSource, _QueryData.Appid, startPosition, pageSize);

				axSearchResults = SerializerHelper.FromXml(XmlResponse, typeof(AxSearchResults)) as AxSearchResults;
			}
			catch (System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch (Exception e)
			{
				throw e;
			}
			return axSearchResults;
		}
		#endregion
        
		#region Query Methods

		/// <summary>
		/// Whatever the service returns is discarded, so XmlResponse stays empty after this call.
		/// </summary>
		public void SaveQuery(bool saveQueryPrivate)
		{
            XmlResponse = "";

			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				string queryDataXml = SerializerHelper.ToXml(_QueryData);

				// call SaveQuery with an XML query argument
				axWebServices.SaveQuery(axWebServicesUser.SessionTicket, _DataSource, queryDataXml, saveQueryPrivate);
				
			}
			catch (System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch (Exception e)
			{
				throw e;
			}
		}

		/// <summary>
		/// Method GetCAQConfiguration retrieves the access configuration for the given datasource and query id.
		/// </summary>
		public static AxCAQConfiguration GetCAQConfiguration(string datasource, int queryId)
		{
            XmlResponse = "";

			AxCAQConfiguration axCAQConfiguration = null;

			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				XmlResponse = axWebServices.GetCAQConfiguration(axWebServicesUser.SessionTicket, datasource, queryId);

				axCAQConfiguration = SerializerHelper.FromXml(XmlResponse, typeof(AxCAQConfiguration)) as AxCAQConfiguration;
			}

			catch (System.Web.Services.Protocols.SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}

			return axCAQConfiguration;
		}

		/// <summary>
		/// Method SaveCAQConfiguration sets the access configuration for the given datasource and query name.
		/// </summary>
		public static void SaveCAQConfiguration(string datasource, string queryName, AxCAQConfiguration caqConfiguration)
		{
            XmlResponse = "";

			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				// The configuration object is serialized as given and sent with the current user's
				// session ticket.
				string caqConfigurationXml = SerializerHelper.ToXml(caqConfiguration);

				axWebServices.SaveCAQConfiguration(axWebServicesUser.SessionTicket, datasource, queryName, caqConfigurationXml);
			}

			catch (System.Web.Services.Protocols.SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}
		}
		#endregion
	}
}
