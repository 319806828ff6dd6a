/*
 * Wraps one shared proxy to the annotation web service. The single Instance builds the proxy with
 * a default address, and Url and Timeout read and write the proxy's own settings. Each annotation
 * method passes a session ticket and a page or document reference straight to the proxy. A
 * SoapException is turned into an AxServicesExceptionDelegate, and other exceptions are rethrown.
 * Alerts the service sends in the SOAP header are read through the Alerts property, which keeps
 * them until ResetAlerts.
 */
namespace TelroRen.Web.AxServicesClient
{
	using System;
	using System.Web.Services.Protocols;
	using System.Net;
	using TelroRen.Services.TransferObjects;
	using TelroRen.Web.AxServicesClient.AxWebServicesAnnotation;

	/// <summary>
	/// Client of the annotation web service.
	/// </summary>
	public class AxWebServicesAnnotationClient
	{
		/* Instance variables */
		public static readonly AxWebServicesAnnotationClient Instance = new AxWebServicesAnnotationClient();
		// One per thread, so concurrent calls do not read each other's reply.
		[ThreadStatic]
		public static string XmlResponse;
		/// <summary>
		/// Shared by all threads and kept across reads; Alerts overwrites its fields from each new
		/// SOAP alert header, and only ResetAlerts clears it.
		/// </summary>
		private static AxAlerts _Alerts = null;

		private bool _isStarted = false;

		private AxServicesAnnotation _axWebService = null;

        private CookieContainer _cookies = new CookieContainer();

		/// <summary>
		/// Runs once, when the static Instance is initialised, so every caller shares the one proxy
		/// built in Init.
		/// </summary>
		private AxWebServicesAnnotationClient()
		{
			if(!_isStarted)
			{
				Init();
			}
		}

		private void Init()
		{
			_axWebService = new AxServicesAnnotation();
			_axWebService.Url = "http://10.0.0.5/AppXtenderServices/AxServicesAnnotation.asmx";
			_isStarted = true;
		}

		public AxServicesAnnotation AxWebServices
		{
			get {return _axWebService;}
		}

		/// <summary>
		/// Gets and sets web servise URL
		/// </summary>
		public string Url
		{
			get{return _axWebService.Url;}
			// Changing Url or Timeout here affects every later call made through Instance, by any
			// caller.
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
					// Clearing the header value copies each received alert only once. A later read
					// with no new header returns the earlier alerts, or null if none arrived or
					// ResetAlerts ran.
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

		#region Annotation methods

		public string AnnotationFind(string sessionTicket, string docRef, string idString, bool bAllVersions)
		{
			string data = null;
			
			try
			{
                // The reply is handed back unparsed, so the caller interprets its format.
                data = this.AxWebServices.FindDocumentPageFromIdStringByRef(sessionTicket, docRef, idString, bAllVersions);
				
            }
			catch(SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
            
			return data;
		}

		public string AnnotationGet(string sessionTicket, string pageRef)
		{
			string data = null;
			
			try
			{
				data = this.AxWebServices.GetDocumentPageAnnotationsByRef(sessionTicket, pageRef);
				
			}
			catch(SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
            
			return data;
		}

		public void AnnotationModify(string sessionTicket, string pageRef, string xmlAnno, bool updateOnly)
		{
			try
			{
				// Returns nothing; success is signalled only by the absence of an exception.
				this.AxWebServices.ModifyDocumentPageAnnotationByRef(
					sessionTicket, pageRef, xmlAnno, updateOnly);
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

		public void AnnotationDelete(string sessionTicket, string pageRef, string idString)
		{
			try
			{
                this.AxWebServices.DeleteDocumentPageAnnotationByIdStringByRef(sessionTicket,
                    pageRef, idString);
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
		
		#endregion Annotation methods
	}
}
