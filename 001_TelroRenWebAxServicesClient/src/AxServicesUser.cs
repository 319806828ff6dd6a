namespace TelroRen.Web.AxServicesClient
{
	using System;
	using System.Collections;
	using System.Net;
	using System.Text;
	using System.Security.Cryptography;
	using TelroRen.Services.TransferObjects;
	using TelroRen.Web.AxServicesClient.AxWebServices;

	/// <summary>
	/// Logged in user of the services and its sessions.
	/// </summary>
	public class AxServicesUser
	{
		#region instance variables
		private bool _SecuredLogin;

		private bool _KeyRequest;

		private bool _Encryption;

		private int _Features;

		private string _sessionTicket = "";

		private Hashtable _loggedInSources = new Hashtable();

		private Hashtable _loginDataSet = new Hashtable();

		private string _CurrentKeyId = "";

		private string _EncryptionKey = "";

		private const string _PlanTextKeyId = "{0105C285-54B8-4a80-A888-EE80C6778C4D}";
		#endregion

		#region Properties

		/// <summary>
		/// Secured login should be used.
		/// </summary>
		public bool IsSecuredLogin
		{
			set
			{
				_SecuredLogin = value;
			}
		}

		/// <summary>
		/// If encryption key was obtained
		/// </summary>
		public bool IsKeyObtained
		{
			get
			{
				return _CurrentKeyId.Length > 0;
			}
		}

		/// <summary>
		/// If key Request should be used
		/// </summary>
		public bool IsKeyRequest
		{
			set
			{
				_KeyRequest = value;
			}
		}

		/// <summary>
		/// If encryption should be used
		/// </summary>
		public bool IsEncryption
		{
			set
			{
				_Encryption = value;
			}
		}
		/// <summary>
		/// Returns SessionTicket for the logged in user.
		/// </summary>
		public string SessionTicket
		{
			get
			{
				return _sessionTicket;
			}
			set
			{
				_sessionTicket = value;
			}
		}

		/// <summary>
		/// checks weither there is a logged in source
		/// </summary>
		/// <returns></returns>
		public bool IsLoggedInAny()
		{
			return _sessionTicket != null && _sessionTicket.Length > 0 && _loggedInSources.Count > 0;
		}

		/// <summary>
		/// checks if un-expired session for the dataSource exists
		/// </summary>
		/// <param name="dataSource"></param>
		/// <returns></returns>
		public bool IsLoggedIn(string dataSource)
		{
			return _sessionTicket != null && _sessionTicket.Length > 0 && _loggedInSources.ContainsKey(dataSource.ToUpper());
		}

		/// <summary>
		/// LogIn in the Axpert Axpert Service system.
		/// </summary>
		/// <param name="loginData">Login data for the target data source.</param>
		/// <param name="loginAll">if logged in on all data sources</param>
		public void Login(AxLoginData loginData, bool loginAll)
		{
			if(loginAll || !_loggedInSources.ContainsKey(loginData.DataSourceName.ToUpper()))
			{
				ForceLogin(loginData, loginAll);
			}
		}

		/// <summary>
		/// Windows - integrated login,        
		/// </summary>
		/// <param name="loginData"></param>
		public void WindowsLogin(AxLoginData loginData)
		{
			try
			{
				_loginDataSet[loginData.DataSourceName.ToUpper()] = loginData;
			
				AxServicesInterface axWebService = AxWebServicesClient.Instance.AxWebServices;
				
				axWebService.Credentials = System.Net.CredentialCache.DefaultCredentials;
				_sessionTicket = axWebService.WindowsLogin(_sessionTicket, loginData.DataSourceName, _Features);
				_loggedInSources[loginData.DataSourceName.ToUpper()] = loginData;
				AxWebServicesClient.Instance.AddDataSource(loginData.DataSourceName.ToUpper());
			}
			catch(System.Web.Services.Protocols.SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Logout from the Axpert Axpert Service system.
		/// </summary>
		public void Logout()
		{
			try 
			{
				AxWebServicesClient.Instance.AxWebServices.Logout(_sessionTicket);
				_loggedInSources.Clear();
			}
			catch(System.Web.Services.Protocols.SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// forcibly logs in for the dataSource
		/// </summary>
		/// <param name="loginData"></param>
		/// <param name="loginAll"></param>
		public void ForceLogin(AxLoginData loginData, bool loginAll)
		{
			try
			{
				_loginDataSet[loginData.DataSourceName.ToUpper()] = loginData;
				if(loginAll)
				{
					LoginAll();
				}
				else if(_SecuredLogin)
				{
					SecuredLogin(loginData);
				}
				else
				{
					LoginOne(loginData);
				}
			}
			catch(System.Web.Services.Protocols.SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// get list of sources which were lohged in
		/// </summary>
		/// <returns></returns>
		public string[] GetLoggedInDataSources()
		{
			string[] loggedInList = new string[_loggedInSources.Count];
			if(_loggedInSources.Count > 0)
			{
				_loggedInSources.Keys.CopyTo(loggedInList, 0);
			}
			return loggedInList;
		}

		/* private methods */

		/// <summary>
		/// login in all sources
		/// </summary>
		private void LoginAll()
		{
            ArrayList aLoginSet = new ArrayList();
            foreach(AxLoginData loginData in _loginDataSet.Values)
			{
                aLoginSet.Add(loginData);
			}
			
            string loginSetXml = SerializerHelper.ToXml(aLoginSet.ToArray(typeof(AxLoginData)));
			AxServicesInterface axWebService = AxWebServicesClient.Instance.AxWebServices;
			_sessionTicket = axWebService.LoginSet(_sessionTicket, loginSetXml, _Features);
			_loggedInSources.Clear();
			foreach(AxLoginData info in _loginDataSet.Values)
			{
				_loggedInSources[info.DataSourceName.ToUpper()] = info;
			}
		}

		/// <summary>
		/// login in one source
		/// </summary>
		/// <param name="loginData"></param>
		private void LoginOne(AxLoginData loginData)
		{
			
			AxServicesInterface axWebService = AxWebServicesClient.Instance.AxWebServices;
			_sessionTicket = axWebService.Login(_sessionTicket, loginData.DataSourceName, loginData.Name, loginData.Password, _Features);
			_loggedInSources[loginData.DataSourceName.ToUpper()] = loginData;
			AxWebServicesClient.Instance.AddDataSource(loginData.DataSourceName.ToUpper());
		}

		/// <summary>
		/// login in one source (with encryption)
		/// </summary>
		/// <param name="loginData"></param>
		private void SecuredLogin(AxLoginData loginData)
		{
			byte[] encryptedPassword = null;

			AxServicesInterface axWebService = AxWebServicesClient.Instance.AxWebServices;

			if(_KeyRequest)
			{
				_CurrentKeyId = axWebService.GetEncryptionKey("DotNet", out _EncryptionKey);
			}
			string currentKey;

			encryptedPassword = EncryptPassword(loginData.Password, out currentKey);

			if(encryptedPassword != null && encryptedPassword.Length > 0)
			{
				_sessionTicket = axWebService.SecuredLogin(_sessionTicket, loginData.DataSourceName, loginData.Name, currentKey, encryptedPassword, _Features);
				_loggedInSources[loginData.DataSourceName.ToUpper()] = loginData;
				AxWebServicesClient.Instance.AddDataSource(loginData.DataSourceName.ToUpper());
			}
		}

		/// <summary>
		/// encrypt password
		/// </summary>
		/// <param name="password"></param>
		/// <param name="keyId"></param>
		/// <returns></returns>
		private byte[] EncryptPassword(string password, out string keyId)
		{
			byte[] encryptedPassword = null;
			UnicodeEncoding enc = new UnicodeEncoding();

			if(_Encryption && _CurrentKeyId.Length > 0)
			{
				keyId = _CurrentKeyId; 

				try
				{
					RSACryptoServiceProvider rsaKey = new RSACryptoServiceProvider();
					rsaKey.FromXmlString(_EncryptionKey);
					rsaKey.ExportParameters(false);

					byte[] cryptPassword = enc.GetBytes(password);
					encryptedPassword = rsaKey.Encrypt(cryptPassword, false);
				}
				catch(Exception ex)
				{
					throw new ApplicationException("Error during the password Encryption: " + ex.Message);
				}
			}
			else
			{
				keyId = _PlanTextKeyId;
				encryptedPassword = enc.GetBytes(password);
			}

			return encryptedPassword;
		}

		/// <summary>
		/// Get saved logon data
		/// </summary>
		public AxLoginData this[string dataSource]
		{ 
			get 
			{
				return _loginDataSet[dataSource.ToUpper()] as AxLoginData;
			}
			set 
			{
				_loginDataSet[dataSource.ToUpper()] = value;
			}
		}

		public void SetFeatures(bool fullText, bool ermxReports)
		{
			_Features = (int)AxLoginFeatures.None;
			if(fullText)
			{
				_Features = (int)AxLoginFeatures.FullText;
			}

			if(ermxReports)
			{
				_Features |= (int)AxLoginFeatures.ERMXReports;
			}
		}

		#endregion Properties
	}
}
