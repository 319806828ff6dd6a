namespace TelroRen.Web.AxServicesClient
{
	using System;
	using System.Web.Services.Protocols;
	using System.Collections;
	using System.Net;
	using TelroRen.Services.TransferObjects;
	using TelroRen.Web.AxServicesClient.AxWebServices;

	/// <summary>
	/// Client of the services web interface.
	/// </summary>
	public class AxWebServicesClient
	{
		/* Instance variables */
		public static readonly AxWebServicesClient Instance = new AxWebServicesClient();
		// One per thread, so concurrent calls do not read each other's reply.
		[ThreadStatic]
		public static string XmlResponse;
		private static AxAlerts _Alerts = null;

		private bool _isStarted = false;

		private AxServicesInterface _axWebService = null;
		
		private AxPermissionsDefinition _axPermissionsDefinition = null;

		private string _currentDataSource = "";

		private AxServicesUser _currentUser;

        private string _userDirectory = "";

		private ArrayList _dataSources = new ArrayList();
		
		private Hashtable _applications = new Hashtable();		
		
		private AxUserPermissions _currentUserPermissions = null;
		
        private CookieContainer _cookies = new CookieContainer();

		private Hashtable _queues = new Hashtable();

		private AxWebServicesClient()
		{
			if(!_isStarted)
			{
				Init();
			}
		}

		private void Init()
		{
			_axWebService = new AxServicesInterface();
			_axWebService.Url = "http://10.0.0.5/AppXtenderServices/AxServicesInterface.asmx";
			_isStarted = true;
		}

		public AxServicesInterface AxWebServices
		{
			get {return _axWebService;}
		}

		/// <summary>
		/// Gets and sets web servise URL
		/// </summary>
		public string Url
		{
			get{return _axWebService.Url;}
			set{_axWebService.Url = value;}
		}

		/// <summary>
		/// Gets and sets web servise timeout
		/// </summary>
		public int Timeout
		{
			get{return _axWebService.Timeout;}
			set{_axWebService.Timeout = value;}
		}


		/// <summary>
		/// Method checks Axpert Services alerts. 
		/// </summary>
		public AxAlerts Alerts
		{
			get
			{
				if(_axWebService.AxSoapAlertsValue != null)
				{
					if(_Alerts == null)
					{
						_Alerts = new AxAlerts();
					}
					_Alerts.AlertFlags = _axWebService.AxSoapAlertsValue.AlertFlags;
					_Alerts.Parameter = _axWebService.AxSoapAlertsValue.Parameter;
					_Alerts.Message = _axWebService.AxSoapAlertsValue.Message;
					_axWebService.AxSoapAlertsValue = null;
				}
				return _Alerts;
			}
		}

		/// <summary>
		/// reset alerts
		/// </summary>
		public void ResetAlerts()
		{
			_Alerts = null;
		}

		/// <summary>
		/// Attach  the HTTP client and sets the Windows Credentials
		/// from the current Windows token to the Web Server.
		/// </summary>
		public void AttachWindowsIdentity()
		{
			Instance.AxWebServices.Credentials = System.Net.CredentialCache.DefaultCredentials;
		}


		/// <summary>
		/// get list of data sources
		/// </summary>
		/// <returns></returns>
		public string[] GetDataSourceList()
		{
			string[] sourceList = null;
			try
			{
				XmlResponse = AxWebServices.GetDataSourceNameList();
				AxStringArray sourceListObj = SerializerHelper.FromXml(XmlResponse, typeof(AxStringArray)) as AxStringArray;
				if(sourceListObj != null)
				{
                    sourceList = sourceListObj.Items.ToArray(typeof(string)) as string[];
                    // Kept upper-cased, as AddDataSource adds and looks them up.
                    _dataSources = new ArrayList(Array.ConvertAll(sourceList, name => name.ToUpper()));
				}
			}
			catch(SoapException ex)
			{
				throw new AxServicesExceptionDelegate(ex);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return sourceList;
		}

		/// <summary>
		/// if user is loggetOn, return list of data sources on which the user is logged on 
		/// </summary>
		/// <returns></returns>
		public string[] GetUserLoggedOnDataSourceList()
		{
			string[] sourceList = null;
			string sessionTicket = null;
			if(CurrentUser != null)
			{
				sessionTicket = CurrentUser.SessionTicket;
			}
			try
			{
				XmlResponse = AxWebServices.GetLoggedOnDataSourceNameList(sessionTicket);
				AxStringArray sourceListObj = SerializerHelper.FromXml(XmlResponse, typeof(AxStringArray)) as AxStringArray;
				if(sourceListObj != null)
				{
                    sourceList = sourceListObj.Items.ToArray(typeof(string)) as string[];
				}
			}
			catch(SoapException ex)
			{
				throw new AxServicesExceptionDelegate(ex);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return sourceList;
		}

		/// <summary>
		/// Method gets active user sessions as a result of query or as 
		/// page of browse results 
		/// </summary>
		/// <param name="newQuery">if true, executes a new query; otherwise browses
		/// the results of the previous query</param>
		/// <param name="startPosition">The relative position to move the AxUserSessionResults 
		/// cursor to.</param>
		/// <param name="pageSize">number of hits returned from the current position into the AxUserSessionResults 
		/// cursor</param>
		/// <param name="maxHits">The maximum number of hits allowed; used by a new query.</param>
		/// <returns>the AxUserSessionResults 
		/// object containing AxUserSessionResult object</returns>
        public AxUserSessionResults GetUserSessions(bool newQuery, int startPosition, int pageSize, int maxHits)
		{
			XmlResponse = "";
            try
            {
                if (newQuery)
                {
                    XmlResponse = AxWebServices.QueryUserSessions(CurrentUser.SessionTicket, startPosition, pageSize, maxHits);
                }
                else
                {
                    XmlResponse = AxWebServices.BrowseUserSessionResults(CurrentUser.SessionTicket, startPosition, pageSize);
                }
				return SerializerHelper.FromXml(XmlResponse, typeof(AxUserSessionResults)) as AxUserSessionResults;
			}
			catch(SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Method kills the list of user sessions
		/// </summary>
        /// <param name="sessionIdsArr">the list of session IDs to be killed.</param>
        public void KillUserSessions(ArrayList sessionIdsArr)
		{
			XmlResponse = "";
			try
			{
				string sessionIdsList = SerializerHelper.ToXml(new AxStringArray(sessionIdsArr.ToArray(typeof(string)) as string[]));
                AxWebServices.KillUserSessions(CurrentUser.SessionTicket,
					sessionIdsList);
			}
			catch(SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
		
		/// <summary>
		/// Method get the Axpert Services permissions for the logged-on user
		/// for the given data source.
		/// </summary>
		/// <param name="dataSource">the data source name for which to receive
		/// the user permissions.</param>
		public void GetUserPermissions(string dataSource)
		{
			XmlResponse = "";
			try
			{
				if(_axPermissionsDefinition == null)
				{
					XmlResponse = AxWebServices.GetPermissionsDefinition(CurrentUser.SessionTicket);
					_axPermissionsDefinition = AxPermissionsDefinition.FromXmlString(XmlResponse);
				}
				
				XmlResponse = AxWebServices.GetUserPermissions(CurrentUser.SessionTicket, dataSource);
				_currentUserPermissions = AxUserPermissions.FromXmlString(XmlResponse);
			}
			catch(SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Method queris locked documents. 
		/// </summary>
		/// <param name="dataSource"></param>
		/// <param name="startPosition"></param>
		/// <param name="pageSize"></param>
		/// <param name="maxHits"></param>
		/// <returns></returns>
		public AxLockDocumentResults QueryLockedDocuments(string dataSource, int startPosition,
			int pageSize, int maxHits)
		{
			XmlResponse = "";
			AxLockDocumentResults lockResults = null;
			try
			{
				XmlResponse = AxWebServices.QueryLockedDocuments(CurrentUser.SessionTicket, 
					dataSource, startPosition, pageSize, maxHits); 
				lockResults = SerializerHelper.FromXml(XmlResponse, typeof(AxLockDocumentResults)) as AxLockDocumentResults;
			}
			catch(SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return lockResults;
		}

		/// <summary>
		/// Method releases ne or more locked documents.
		/// </summary>
		/// <param name="dataSource"></param>
		/// <param name="lockResults"></param>
		public void ReleaseLockedDocument(string dataSource, AxLockDocumentResults lockResults)
		{
			XmlResponse = "";
			try
			{
				string lockedDocuments = SerializerHelper.ToXml(lockResults);
				AxWebServices.ReleaseDocumentsLock(CurrentUser.SessionTicket, 
					dataSource, lockedDocuments);
			}
			catch(SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		#region Stream Methods
		
		/// <summary>
		/// Method uploads document image stream into AppXtender database.
		/// </summary>
		/// <param name="docReference"></param>
		/// <param name="streamData"></param>
		/// <returns>xml representing AxPages collection of all pages in the document. </returns>
		public string UploadStream(string docReference, AxStreamData streamData)
		{
			XmlResponse = string.Empty;
			string pages = string.Empty;

            try
            {
                string streamXML = SerializerHelper.ToXml(streamData);
				XmlResponse = AxWebServices.UploadImageStream(CurrentUser.SessionTicket, docReference, streamXML);
                pages = XmlResponse;
            }
            catch (SoapException e)
            {
                throw new AxServicesExceptionDelegate(e);
            }
            catch (Exception ex)
            {
                throw ex;
            }
			return pages;
		}

		/// <summary>
		/// Method uploads page annotation stream into AppXtender database.
		/// </summary>
		/// <param name="pageRef"></param>
		/// <param name="version"></param>
		/// <param name="streamData"></param>
		/// <returns></returns>
		public string UploadAnnotationStream(string pageRef, Int16 version, AxStreamData streamData)
		{
			XmlResponse = string.Empty;
			string annStreamXml = string.Empty;

			try
			{
				string streamXML = SerializerHelper.ToXml(streamData);
				XmlResponse = AxWebServices.UpdateAnnotationFromStream(CurrentUser.SessionTicket, pageRef, version, streamXML);
				annStreamXml =  XmlResponse;
			}
			catch (SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			return annStreamXml;
		}

		#endregion Stream Methods

		/// <summary>
		/// Method gets viewer license string
		/// </summary>
		/// <returns></returns>
		public string GetAxViewerLicense()
		{
			string ermxLicense = null;
			
			try
			{
				string appXtenderUrl;
				byte[] verifyData;
				ermxLicense = AxWebServices.GetAxViewerLicense(CurrentUser.SessionTicket, out appXtenderUrl, out verifyData);
			}
			catch(SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			
			return ermxLicense;
		}

		#region Annotation Group methods
		/// <summary>
		/// This method Axpert Services Annotation Group Security Manager.
		/// This method retrieves a list of AX Tray Annotation Security Groups.
		/// </summary>
		/// <param name="dataSource"></param>
		/// <returns></returns>
		public string GetAnnoGroupPermXML(string dataSource)
		{
			XmlResponse = string.Empty;
			string annoGroupPerm = string.Empty;

			try
			{
				XmlResponse = this.AxWebServices.GetAnnGroupSecurityMgr(CurrentUser.SessionTicket, dataSource);
				annoGroupPerm = XmlResponse;
			}
			catch (SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			return annoGroupPerm;
		}


		#endregion Annotation Group methods

		/// <summary>
		/// Method gets list of Rubber Stamps
		/// </summary>
		/// <param name="dataSource"></param>
		/// <param name="appId"></param>
		/// <returns></returns>
		public string GetRubberStampList(string dataSource, Int16 appId)
		{
			XmlResponse = string.Empty;
			string rubberStampList = string.Empty;

			try
			{
				XmlResponse = AxWebServices.GetRubberStampListByAppId(CurrentUser.SessionTicket, dataSource, appId);
				rubberStampList = XmlResponse;
			}
			catch (SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			return rubberStampList;
		}

		/// <summary>
		/// get rubber stamp item
		/// </summary>
		/// <param name="dataSource"></param>
		/// <param name="rubberStampXml"></param>
		/// <param name="xmlStreamData"></param>
		/// <returns></returns>
		public string GetRubberStampItem(string dataSource, string rubberStampXml, string xmlStreamData)
		{
			XmlResponse = string.Empty;
			string streamXml = string.Empty;
			try
			{
				string rubberStamp = AxWebServices.GetRubberStampFile(CurrentUser.SessionTicket, dataSource, rubberStampXml);
				XmlResponse = AxWebServices.DownloadImageStream(CurrentUser.SessionTicket, dataSource, rubberStamp, xmlStreamData);
				streamXml = XmlResponse;
			}
			catch (SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			return streamXml;
		}

		#region Stream Methods
		/// <summary>
		/// Method gets pages information associated with the document. 
		/// </summary>
		/// <param name="pageRef"></param>
		/// <param name="version"></param>
		/// <returns></returns>
		public string GetPageInfo(string pageRef, Int16 version)
		{
			XmlResponse = string.Empty;
			string streamXml = string.Empty;
			try
			{
				XmlResponse = AxWebServices.GetFileInfo(CurrentUser.SessionTicket, 
					pageRef, version);
				streamXml = XmlResponse;
			}
			catch (SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			return streamXml;
		}

		#endregion Stream Methods

		/// <summary>
		/// Method gets overlays metadata list.
		/// </summary>
		/// <param name="storeName"></param>
		/// <param name="formName"></param>
		/// <returns></returns>
		public string GetFormOverlaysByName(string storeName, string formName)
		{
			XmlResponse = string.Empty;
			string overlayFields = string.Empty;

			try
			{
				XmlResponse = AxWebServices.GetFormOverlaysByName(CurrentUser.SessionTicket, 
					storeName, formName);
				overlayFields = XmlResponse;
			}
			catch (SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch (Exception ex)
			{
				throw ex;
			}

			return overlayFields;
		}

		/// <summary>
		/// Method gets overlay file 
		/// </summary>
		/// <param name="storeName"></param>
		/// <param name="formPointer"></param>
		/// <returns></returns>
		public string GetFormOverlayFileByName(string storeName, string formPointer)
		{
			XmlResponse = string.Empty;
			string overlayFile = string.Empty;

			try
			{
				XmlResponse = AxWebServices.GetFormOverlayFileByName(CurrentUser.SessionTicket, 
					storeName, formPointer);
				overlayFile = XmlResponse;
			}
			catch (SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch (Exception ex)
			{
				throw ex;
			}

			return overlayFile;
		}

		/// <summary>
		/// Method gets Rights Information for Users and Groups 
		/// stored in the dataSource
		/// </summary>
		/// <param name="dataSource"></param>
		/// <returns></returns>
		public AxIrmGroupCollection GetIrmMembers(string dataSource)
		{
			XmlResponse = "";
            try
            {
                XmlResponse = AxWebServices.GetIrmMembers(CurrentUser.SessionTicket, dataSource);
                return SerializerHelper.FromXml(XmlResponse, typeof(AxIrmGroupCollection)) as AxIrmGroupCollection;
            }
            catch(SoapException e)
            {
                throw new AxServicesExceptionDelegate(e);
            }
            catch(Exception ex)
            {
                throw ex;
            }
		}

		/// <summary>
		/// Returns the list dataSources.
		/// </summary>
		public string[] DataSourceList
		{
			get{return _dataSources.ToArray(typeof(string)) as string[];}
		}

		/// <summary>
		/// Sets/Retruns current Axpert Services user
		/// </summary>
		public AxServicesUser CurrentUser
		{
			get{return _currentUser;}
			set{_currentUser = value;}
		}

		/// <summary>
		/// Sets/Retruns current data soure name
		/// </summary>
		public string CurrentDataSource
		{
			get{return _currentDataSource;}
			set{_currentDataSource = value;}
		}

		/// <summary>
		/// Returns permissions for current data source/user
		/// </summary>
		public AxUserPermissions CurentUserPermissions
		{
			get
			{
				return _currentUserPermissions;
			}
		}

		/// <summary>
		/// Get OpenDocuments list for the current data source
		/// </summary>
		public AxOpenDocuments CurrentOpenDocuments
		{
			get
			{
				if(CurrentApplications != null)
				{
					return CurrentApplications.OpenDocuments;
				}
				return new AxOpenDocuments();
			}
		}

		/// <summary>
		/// Gets permission definition
		/// </summary>
		public AxPermissionsDefinition PermissionsDefinition
		{
			get
			{
				return _axPermissionsDefinition;
			}
		}

		/// <summary>
		/// returns/sets user's working directory
		/// </summary>
		public string UserDirectory
		{
			get
			{
				return _userDirectory;
			}
			set
			{
				_userDirectory = value; 
			}
		}

		/// <summary>
		/// add data source name to list and make it to be uppercase
		/// </summary>
		/// <param name="name"></param>
		public void AddDataSource(string name)
		{
			if(!_dataSources.Contains(name.ToUpper()))
			{
				_dataSources.Add(name.ToUpper());
			}
		}

		/// <summary>
		/// get applications for the dataSource
		/// applications are created by Login
		/// so the user must Login before
		/// </summary>
		/// <param name="dataSource"></param>
		/// <returns></returns>
		public AxApplications GetDataSourceApplications(string dataSource)
		{
			return _applications[dataSource.ToUpper()] as AxApplications;
		}

		/// <summary>
		/// set applications (created by Login, AxManager...)
		/// </summary>
		/// <param name="applications"></param>
		public void SetDataSourceApplications(AxApplications applications)
		{
			_applications[applications.DataSource.ToUpper()] = applications;
		}

		/// <summary>
		/// Get applications for the loged in data source
		/// </summary>
		public AxApplications CurrentApplications
		{
			get
			{
				return GetDataSourceApplications(_currentDataSource);
			}
		}
		
		/// <summary>
		/// Get JobQueues for the dataSource
		/// JobQueues are created by AxJobQueueManagerClient
		/// 
		/// </summary>
		/// <param name="dataSource"></param>
		/// <returns></returns>
		public AxJobQueues GetJobQueues(string dataSource)
		{
			return _queues[dataSource.ToUpper()] as AxJobQueues;
		}

		/// <summary>
		/// set job queues
		/// </summary>
		/// <param name="dataSource"></param>
		/// <param name="queues"></param>
		public void SetJobQueues(string dataSource, AxJobQueues queues)
		{
			_queues[dataSource.ToUpper()] = queues;
		}

		/// <summary>
		/// Get JobQueues for the loged in data source
		/// </summary>
		public AxJobQueues CurrentJobQueues
		{
			get
			{
				return GetJobQueues(_currentDataSource);
			}
		}
	}
}
