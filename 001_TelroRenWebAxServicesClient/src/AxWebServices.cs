/*
 * Calls a document server's SOAP services from .NET. Each public method puts its arguments, in
 * parameter order, into an object array and passes them with its own name to the inherited Invoke.
 * Invoke sends a wrapped document/literal request in the urn:scanpro:axservices/ namespace, then
 * reads the reply into an object array. Slot 0 of that array holds the return value and later
 * slots hold any out parameters, which the method casts back to their declared types. Every method
 * also declares an outbound header, so after each reply the framework can fill the shared
 * AxSoapAlertsValue field from the alert header. All methods but GetDataSourceNameList and
 * GetEncryptionKey send a session ticket string as their first argument.
 */
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace TelroRen.Web.AxServicesClient.AxWebServices
{
	/// <summary>
	/// Optional features a login asks for.
	/// </summary>
	[System.Flags]
	public enum AxLoginFeatures
	{
		/// <summary>
		/// Zero sets no bit, so a test like (features &amp; None) != 0 is never true; test for this
		/// value with equality instead.
		/// </summary>
		None = 0,
		/// <summary>
		/// Holds bit value 1. Any new member needs the next free power of two (4, 8, and so on) so
		/// that no two members share a bit.
		/// </summary>
		FullText = 1,
		/// <summary>
		/// Each value is its own bit, so combinations can be split again: FullText | ERMXReports is
		/// 3, and 3 &amp; ERMXReports gives back 2.
		/// </summary>
		ERMXReports = 2
	}

	/// <summary>
	/// Alerts the server sends back in the header of a reply.
	/// </summary>
	[XmlRoot(Namespace = AxServicesInterface.Ns)]
	public class AxSoapAlerts : SoapHeader
	{
		/// <summary>
		/// XmlSerializer maps these public fields to child elements of the header element, in the
		/// namespace that the XmlRoot attribute sets. No code in this file reads AlertFlags or
		/// Parameter; they hold whatever integers the reply carried.
		/// </summary>
		public int AlertFlags;
		public int Parameter;
		/// <summary>
		/// Message is a reference field, so it keeps its default of null when the header element
		/// carries no Message child.
		/// </summary>
		public string Message;
	}

	/// <summary>
	/// SOAP 1.1 proxy of the document server's services (document/literal); every method answers
	/// with an XML string of transfer objects, or nothing.
	/// </summary>
	[WebServiceBinding(Name = "AxServicesInterfaceSoap", Namespace = Ns)]
	public class AxServicesInterface : SoapHttpClientProtocol
	{
		/// <summary>
		/// Serves as the namespace of every request and reply, as the namespace of the alert
		/// header, and as the prefix of each SOAPAction. For Login the action becomes
		/// urn:scanpro:axservices/Login. Changing this value changes every message on the wire at
		/// once.
		/// </summary>
		public const string Ns = "urn:scanpro:axservices/";

		/// <summary>
		/// Every SoapHeader attribute below names this field by string, so that string must match
		/// the field name exactly. After a call the field holds the alert header from that reply.
		/// Read it before the next call on the same instance can replace it, and don't share one
		/// instance across threads if each caller needs to see its own call's alerts.
		/// </summary>
		public AxSoapAlerts AxSoapAlertsValue;

		/// <summary>
		/// Direction Out means the header is only read from replies, never written into requests.
		/// The Wrapped style puts the five arguments inside one element named after the method,
		/// with each argument as a child element named after its parameter. Renaming a parameter
		/// therefore changes the XML the server receives.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "BrowseApplicationIndexResultsByAppId", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string BrowseApplicationIndexResultsByAppId(string sessionTicket, string dataSource, short appId, int startPosition, int pageSize)
		{
			// Invoke looks up this method's metadata by the name string, so the string must equal
			// the C# method name. The array is matched to the parameters by position, so its order
			// must follow the signature. appId goes out as an XML short, so it is limited to
			// -32768 through 32767.
			object[] results = Invoke("BrowseApplicationIndexResultsByAppId", new object[] {sessionTicket, dataSource, appId, startPosition, pageSize});
			// Slot 0 holds the deserialized return value. The cast only reinterprets the object,
			// and a null slot stays null.
			return (string)results[0];
		}

		/// <summary>
		/// Has the same shape as the by-id browse, but the application is named by a string rather
		/// than a short. An appName that no application has is passed on unchecked, since no lookup
		/// happens on this side.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "BrowseApplicationIndexResultsByAppName", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string BrowseApplicationIndexResultsByAppName(string sessionTicket, string dataSource, string appName, int startPosition, int pageSize)
		{
			object[] results = Invoke("BrowseApplicationIndexResultsByAppName", new object[] {sessionTicket, dataSource, appName, startPosition, pageSize});
			return (string)results[0];
		}

		/// <summary>
		/// The paging start goes out under the element name startPos, not startPosition as in the
		/// two calls above. Each wrapped argument travels under its own parameter name, so the two
		/// spellings are not interchangeable.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "BrowseAutoIndexResultsByAppId", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string BrowseAutoIndexResultsByAppId(string sessionTicket, string dataSource, short appId, int startPos, int pageSize)
		{
			// startPos and pageSize are sent exactly as given. Zero, negative or very large values
			// are not clamped here.
			object[] results = Invoke("BrowseAutoIndexResultsByAppId", new object[] {sessionTicket, dataSource, appId, startPos, pageSize});
			return (string)results[0];
		}

		/// <summary>
		/// Identifies the document by a single pointer string instead of a data source plus
		/// application id. The string is passed through without parsing.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "BrowseDocumentIndexResults", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string BrowseDocumentIndexResults(string sessionTicket, string strDocPtr, int startPos, int pageSize)
		{
			object[] results = Invoke("BrowseDocumentIndexResults", new object[] {sessionTicket, strDocPtr, startPos, pageSize});
			return (string)results[0];
		}

		/// <summary>
		/// The ByRef form sends a docReference element where the call above sends strDocPtr.
		/// Passing one kind of identifier to the other method still compiles, but the value lands
		/// under the other element name.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "BrowseDocumentIndexResultsByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string BrowseDocumentIndexResultsByRef(string sessionTicket, string docReference, int startPos, int pageSize)
		{
			object[] results = Invoke("BrowseDocumentIndexResultsByRef", new object[] {sessionTicket, docReference, startPos, pageSize});
			return (string)results[0];
		}

		/// <summary>
		/// The application id parameter is spelled appid in lower case here, so on the wire this
		/// call sends an appid element while most other calls send appId.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "BrowseDocumentResults", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string BrowseDocumentResults(string sessionTicket, string dataSource, short appid, int startPosition, int pageSize)
		{
			object[] results = Invoke("BrowseDocumentResults", new object[] {sessionTicket, dataSource, appid, startPosition, pageSize});
			return (string)results[0];
		}

		/// <summary>
		/// Sends no data source, only the ticket and the paging pair, so the call is not tied to
		/// one data source the way the browse calls above are.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "BrowseUserSessionResults", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string BrowseUserSessionResults(string sessionTicket, int startPosition, int pageSize)
		{
			object[] results = Invoke("BrowseUserSessionResults", new object[] {sessionTicket, startPosition, pageSize});
			return (string)results[0];
		}

		/// <summary>
		/// Both document and check-in data are opaque strings. Nothing here checks that
		/// strCheckInData is well formed before it is embedded as element text.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "CheckInDocument", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CheckInDocument(string sessionTicket, string strDoc, string strCheckInData)
		{
			// The third array slot must stay strCheckInData; swapping it with strDoc would still
			// compile but would send each value under the wrong element.
			object[] results = Invoke("CheckInDocument", new object[] {sessionTicket, strDoc, strCheckInData});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "CheckInDocumentByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CheckInDocumentByRef(string sessionTicket, string docReference, string strCheckInData)
		{
			object[] results = Invoke("CheckInDocumentByRef", new object[] {sessionTicket, docReference, strCheckInData});
			return (string)results[0];
		}

		/// <summary>
		/// The comment argument is sent as text even when it is null or empty. XmlSerializer
		/// decides how an empty string versus null appears.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "CheckOutDocument", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CheckOutDocument(string sessionTicket, string strDoc, string comment)
		{
			object[] results = Invoke("CheckOutDocument", new object[] {sessionTicket, strDoc, comment});
			return (string)results[0];
		}

		/// <summary>
		/// Mirrors CheckOutDocument but sends docReference in place of strDoc. Both return the slot
		/// 0 string unchanged.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "CheckOutDocumentByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CheckOutDocumentByRef(string sessionTicket, string docReference, string comment)
		{
			object[] results = Invoke("CheckOutDocumentByRef", new object[] {sessionTicket, docReference, comment});
			return (string)results[0];
		}

		/// <summary>
		/// Returns nothing, so Invoke's result array is ignored. The call still blocks until the
		/// reply arrives, still refreshes AxSoapAlertsValue, and a SOAP fault still surfaces as a
		/// SoapException thrown from Invoke.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "CloseDocument", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void CloseDocument(string sessionTicket, string strDoc, bool checkIn, string strCheckInData)
		{
			// checkIn goes out as an XML boolean, and strCheckInData is sent whether checkIn is
			// true or false. Any pairing of the two is left to the server.
			Invoke("CloseDocument", new object[] {sessionTicket, strDoc, checkIn, strCheckInData});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "CloseDocumentByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void CloseDocumentByRef(string sessionTicket, string docReference, bool checkIn, string strCheckInData)
		{
			// Same four-argument shape as CloseDocument, with the reference string in the second
			// slot.
			Invoke("CloseDocumentByRef", new object[] {sessionTicket, docReference, checkIn, strCheckInData});
		}

		/// <summary>
		/// Takes seven arguments in a fixed order. bMove and bIncludePageVersions are both bools,
		/// so swapping them in the array below would compile yet send each value under the other's
		/// element name.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "CreateBatchFromDocumentPages", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateBatchFromDocumentPages(string sessionTicket, string docReference, short destAppId, bool bMove, bool bIncludePageVersions, string pageList, string batchName)
		{
			// destAppId is a short like every other application id in this class, while the page
			// list and batch name travel as plain strings.
			object[] results = Invoke("CreateBatchFromDocumentPages", new object[] {sessionTicket, docReference, destAppId, bMove, bIncludePageVersions, pageList, batchName});
			return (string)results[0];
		}

		/// <summary>
		/// Both document data and index data are plain strings. The returned slot 0 string is the
		/// only result the caller gets back.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "CreateNewDocument", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateNewDocument(string sessionTicket, string strDocData, string strDocIndex)
		{
			object[] results = Invoke("CreateNewDocument", new object[] {sessionTicket, strDocData, strDocIndex});
			return (string)results[0];
		}

		/// <summary>
		/// Deletion by pointer returns a string rather than void. The caller has to inspect that
		/// string, because a failure reported in the string raises no exception here.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "DeleteDocument", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string DeleteDocument(string sessionTicket, string strDocPtr)
		{
			object[] results = Invoke("DeleteDocument", new object[] {sessionTicket, strDocPtr});
			return (string)results[0];
		}

		/// <summary>
		/// Same as DeleteDocument but identifies the document by reference.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "DeleteDocumentByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string DeleteDocumentByRef(string sessionTicket, string docReference)
		{
			object[] results = Invoke("DeleteDocumentByRef", new object[] {sessionTicket, docReference});
			return (string)results[0];
		}

		/// <summary>
		/// Needs a data source, a short application id and a page string. The ByRef form below
		/// needs only a single page reference.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "DeleteDocumentPage", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string DeleteDocumentPage(string sessionTicket, string dataSource, short appId, string strPage)
		{
			object[] results = Invoke("DeleteDocumentPage", new object[] {sessionTicket, dataSource, appId, strPage});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "DeleteDocumentPageByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string DeleteDocumentPageByRef(string sessionTicket, string pageRef)
		{
			// A two-argument call in which pageRef alone identifies the page.
			object[] results = Invoke("DeleteDocumentPageByRef", new object[] {sessionTicket, pageRef});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "DeleteDocumentsByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string DeleteDocumentsByRef(string sessionTicket, string xml)
		{
			// Sends the ticket and one xml string. However many documents that string covers, this
			// stays a single request and a single reply.
			object[] results = Invoke("DeleteDocumentsByRef", new object[] {sessionTicket, xml});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "DeleteJobs", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void DeleteJobs(string sessionTicket, string dataSource, string queueName, int[] jobIds)
		{
			// XmlSerializer writes jobIds as one element holding an int child per entry, so an
			// empty array sends the element with no children. The call is void, so any outcome the
			// server reports without a fault is not seen here.
			Invoke("DeleteJobs", new object[] {sessionTicket, dataSource, queueName, jobIds});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "DownloadImageStream", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string DownloadImageStream(string sessionTicket, string dataSource, string rubberStamp, string xmlStreamData)
		{
			// rubberStamp and xmlStreamData are separate string arguments. The image data comes
			// back inside the returned string, not as a byte array.
			object[] results = Invoke("DownloadImageStream", new object[] {sessionTicket, dataSource, rubberStamp, xmlStreamData});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "ExportDocumentPages", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string ExportDocumentPages(string sessionTicket, string strDocPtr, string strExportData)
		{
			// strExportData is an opaque string. GetExportDocumentPagesResult below takes a job
			// key and a files flag, so export results are fetched by a separate call.
			object[] results = Invoke("ExportDocumentPages", new object[] {sessionTicket, strDocPtr, strExportData});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "ExportDocumentPagesByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string ExportDocumentPagesByRef(string sessionTicket, string docReference, string strExportData)
		{
			// The reference-based export, identical in shape to ExportDocumentPages.
			object[] results = Invoke("ExportDocumentPagesByRef", new object[] {sessionTicket, docReference, strExportData});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetAnnGroupSecurityMgr", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetAnnGroupSecurityMgr(string sessionTicket, string dataSource)
		{
			// Needs only the ticket and a data source name. The result is a raw string for the
			// caller to parse.
			object[] results = Invoke("GetAnnGroupSecurityMgr", new object[] {sessionTicket, dataSource});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetApplicationBusinessProcessList", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetApplicationBusinessProcessList(string sessionTicket, string dataSource, short appId)
		{
			// The application-scoped lookups from here on all take the same trio: ticket, data
			// source, short appId.
			object[] results = Invoke("GetApplicationBusinessProcessList", new object[] {sessionTicket, dataSource, appId});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetApplicationFields", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetApplicationFields(string sessionTicket, string dataSource, short appId)
		{
			// Returns the field definitions as the slot 0 string. Nothing is cached here, so each
			// call costs a round trip.
			object[] results = Invoke("GetApplicationFields", new object[] {sessionTicket, dataSource, appId});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetApplicationList", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetApplicationList(string sessionTicket, string dataSource)
		{
			// Lists applications for one data source. The appId values used by other calls are not
			// checked against this list anywhere in this class.
			object[] results = Invoke("GetApplicationList", new object[] {sessionTicket, dataSource});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetApplicationQueries", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetApplicationQueries(string sessionTicket, string dataSource, short appId)
		{
			// Has the same trio signature as GetApplicationFields, under a different action and
			// element name.
			object[] results = Invoke("GetApplicationQueries", new object[] {sessionTicket, dataSource, appId});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetAxViewerLicense", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetAxViewerLicense(string sessionTicket, out string appXtenderUrl, out byte[] verifyData)
		{
			// Only the ticket is sent, because out parameters never become request elements. The
			// reply yields three slots: the return string, then one value for each out parameter
			// in declaration order.
			object[] results = Invoke("GetAxViewerLicense", new object[] {sessionTicket});
			// Slot 1 is the first out parameter. The slot indexes must follow the order of the out
			// parameters in the signature, not the order of these assignments.
			appXtenderUrl = (string)results[1];
			// The byte array travels as base64 text in the XML, and XmlSerializer decodes it back
			// to bytes before the cast.
			verifyData = (byte[])results[2];
			return (string)results[0];
		}

		/// <summary>
		/// The data source parameter is spelled datasource in lower case, so this call sends a
		/// datasource element while most calls send dataSource. The query is picked by an int id.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetCAQConfiguration", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetCAQConfiguration(string sessionTicket, string datasource, int queryId)
		{
			object[] results = Invoke("GetCAQConfiguration", new object[] {sessionTicket, datasource, queryId});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetDataSourceNameList", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetDataSourceNameList()
		{
			// No session ticket or any other argument: the empty array produces an empty wrapper
			// element. That makes this one of only two calls here that don't begin with a ticket.
			object[] results = Invoke("GetDataSourceNameList", new object[] {});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetDocumentDisplayUrl", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetDocumentDisplayUrl(string sessionTicket, string strDocPtr)
		{
			// Returns a URL as a string. Nothing here checks that the string is a well-formed
			// address.
			object[] results = Invoke("GetDocumentDisplayUrl", new object[] {sessionTicket, strDocPtr});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetDocumentDisplayUrlByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetDocumentDisplayUrlByRef(string sessionTicket, string docReference)
		{
			// The reference form of GetDocumentDisplayUrl.
			object[] results = Invoke("GetDocumentDisplayUrlByRef", new object[] {sessionTicket, docReference});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetDocumentIndexForEdit", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetDocumentIndexForEdit(string sessionTicket, string docReference, int rsID)
		{
			// rsID is an int sent unchanged alongside the reference. The same element name appears
			// in GetIrmPolicyTemplates.
			object[] results = Invoke("GetDocumentIndexForEdit", new object[] {sessionTicket, docReference, rsID});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetDocumentPageList", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetDocumentPageList(string sessionTicket, string strDoc, int startPage, int pagAmount)
		{
			// The page count parameter is named pagAmount and travels under that exact element
			// name. startPage and pagAmount are not range checked here.
			object[] results = Invoke("GetDocumentPageList", new object[] {sessionTicket, strDoc, startPage, pagAmount});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetDocumentPageListByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetDocumentPageListByRef(string sessionTicket, string docReference, int startPage, int pagAmount)
		{
			// Has the same paging pair as GetDocumentPageList, keyed by reference.
			object[] results = Invoke("GetDocumentPageListByRef", new object[] {sessionTicket, docReference, startPage, pagAmount});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetEncryptionKey", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetEncryptionKey(string clientId, out string encryptionKey)
		{
			// Sends only clientId, with no session ticket. The key comes back in slot 1 as a
			// string and the return value in slot 0, so both are read from one reply.
			object[] results = Invoke("GetEncryptionKey", new object[] {clientId});
			encryptionKey = (string)results[1];
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetExportDocumentPagesResult", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetExportDocumentPagesResult(string sessionTicket, string currentDataSource, string currentJobKey, bool files)
		{
			// files is a bool that goes out as an XML boolean. currentJobKey and currentDataSource
			// are passed through unchanged.
			object[] results = Invoke("GetExportDocumentPagesResult", new object[] {sessionTicket, currentDataSource, currentJobKey, files});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetFileInfo", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetFileInfo(string sessionTicket, string pageRef, short version)
		{
			// version is a short, so versions above 32767 can't be requested through this call.
			object[] results = Invoke("GetFileInfo", new object[] {sessionTicket, pageRef, version});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetFormOverlayFileByName", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetFormOverlayFileByName(string sessionTicket, string storeName, string formPointer)
		{
			// Identifies the store by name and the form by a pointer string. GetFormOverlaysByName
			// below takes a form name in that slot instead.
			object[] results = Invoke("GetFormOverlayFileByName", new object[] {sessionTicket, storeName, formPointer});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetFormOverlaysByName", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetFormOverlaysByName(string sessionTicket, string storeName, string formName)
		{
			// The third argument is a form name, not a pointer, even though the shape matches the
			// call above.
			object[] results = Invoke("GetFormOverlaysByName", new object[] {sessionTicket, storeName, formName});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetFullTextHitCount", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public int GetFullTextHitCount(string sessionTicket, string strDocPtr)
		{
			object[] results = Invoke("GetFullTextHitCount", new object[] {sessionTicket, strDocPtr});
			// Unboxes slot 0 to int. This call and its ByRef twin are the only methods in the
			// class that return a number.
			return (int)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetFullTextHitCountByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public int GetFullTextHitCountByRef(string sessionTicket, string docReference)
		{
			object[] results = Invoke("GetFullTextHitCountByRef", new object[] {sessionTicket, docReference});
			// Works the same way as GetFullTextHitCount, keyed by reference.
			return (int)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetFullTextHitInfo", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetFullTextHitInfo(string sessionTicket, string strDocPtr, int hitIndex)
		{
			// hitIndex is sent unchecked. No comparison with the count from GetFullTextHitCount
			// happens on this side.
			object[] results = Invoke("GetFullTextHitInfo", new object[] {sessionTicket, strDocPtr, hitIndex});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetFullTextHitInfoByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetFullTextHitInfoByRef(string sessionTicket, string docReference, int hitIndex)
		{
			// The reference form of GetFullTextHitInfo, with the same unchecked hitIndex.
			object[] results = Invoke("GetFullTextHitInfoByRef", new object[] {sessionTicket, docReference, hitIndex});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetImageFile", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetImageFile(string sessionTicket, string imageFileDataXml)
		{
			// Takes one XML-bearing string describing the file and returns the result as a string.
			object[] results = Invoke("GetImageFile", new object[] {sessionTicket, imageFileDataXml});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetImageStream", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetImageStream(string sessionTicket, string imageFileDataXml, string imageStreamDataXml)
		{
			// Sends two separate XML strings, file data then stream data. Their order in the array
			// fixes which element each lands in.
			object[] results = Invoke("GetImageStream", new object[] {sessionTicket, imageFileDataXml, imageStreamDataXml});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetIrmMembers", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetIrmMembers(string sessionTicket, string dataSource)
		{
			// Has the same ticket plus data source shape as GetUserPermissions.
			object[] results = Invoke("GetIrmMembers", new object[] {sessionTicket, dataSource});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetIrmPolicyTemplates", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetIrmPolicyTemplates(string sessionTicket, string docReference, int rsID)
		{
			// rsID rides with the reference exactly as in GetDocumentIndexForEdit.
			object[] results = Invoke("GetIrmPolicyTemplates", new object[] {sessionTicket, docReference, rsID});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetJobElementList", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetJobElementList(string sessionTicket, string dataSource, string queueName, int jobId)
		{
			// Job lookups are scoped by data source and queue name. jobId is a single int here,
			// while DeleteJobs and ResubmitJobs take arrays.
			object[] results = Invoke("GetJobElementList", new object[] {sessionTicket, dataSource, queueName, jobId});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetJobList", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetJobList(string sessionTicket, string dataSource, string queueName)
		{
			// Lists jobs for one named queue. queueName is not checked against GetJobQueueList.
			object[] results = Invoke("GetJobList", new object[] {sessionTicket, dataSource, queueName});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetJobQueueList", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetJobQueueList(string sessionTicket, string dataSource)
		{
			// Needs only the ticket and data source.
			object[] results = Invoke("GetJobQueueList", new object[] {sessionTicket, dataSource});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetLoggedOnDataSourceNameList", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetLoggedOnDataSourceNameList(string sessionTicket)
		{
			// Sends the ticket alone. GetDataSourceNameList above sends nothing at all.
			object[] results = Invoke("GetLoggedOnDataSourceNameList", new object[] {sessionTicket});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetODMAFields", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetODMAFields(string sessionTicket, string dataSource, short appId)
		{
			// Another application-scoped lookup with the ticket, data source and short appId trio.
			object[] results = Invoke("GetODMAFields", new object[] {sessionTicket, dataSource, appId});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetPermissionsDefinition", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetPermissionsDefinition(string sessionTicket)
		{
			// Sends only the ticket, with no data source, unlike GetUserPermissions below.
			object[] results = Invoke("GetPermissionsDefinition", new object[] {sessionTicket});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetReportFields", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetReportFields(string sessionTicket, string dataSource, short appId)
		{
			// Same trio shape as GetApplicationFields.
			object[] results = Invoke("GetReportFields", new object[] {sessionTicket, dataSource, appId});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetRubberStampFile", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetRubberStampFile(string sessionTicket, string dataSource, string rubberStampXml)
		{
			// rubberStampXml is passed as text. The file comes back inside the slot 0 string.
			object[] results = Invoke("GetRubberStampFile", new object[] {sessionTicket, dataSource, rubberStampXml});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetRubberStampListByAppId", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetRubberStampListByAppId(string sessionTicket, string dataSource, short appId)
		{
			// Has the trio signature used by the other application-scoped lookups.
			object[] results = Invoke("GetRubberStampListByAppId", new object[] {sessionTicket, dataSource, appId});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetUserPermissions", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetUserPermissions(string sessionTicket, string dataSource)
		{
			// Permissions for the data source named here. The string result is not parsed in this
			// class.
			object[] results = Invoke("GetUserPermissions", new object[] {sessionTicket, dataSource});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "KillUserSessions", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void KillUserSessions(string sessionTicket, string sessionIdsList)
		{
			// The session ids travel in one string rather than an array, unlike the int arrays
			// that the job calls use. The call is void, so only a fault reports a problem.
			Invoke("KillUserSessions", new object[] {sessionTicket, sessionIdsList});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "LockDocument", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string LockDocument(string sessionTicket, string strDoc)
		{
			// Returns a string. Failures the server reports in that string, rather than as a
			// fault, raise no exception here.
			object[] results = Invoke("LockDocument", new object[] {sessionTicket, strDoc});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "LockDocumentByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string LockDocumentByRef(string sessionTicket, string docReference)
		{
			// The reference form of LockDocument.
			object[] results = Invoke("LockDocumentByRef", new object[] {sessionTicket, docReference});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "Login", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string Login(string sessionTicket, string dataSourceName, string name, string password, int features)
		{
			// name and password travel as element text in the request body. features is a plain
			// int; AxLoginFeatures values fit after a cast, for example (int)(FullText |
			// ERMXReports) gives 3.
			object[] results = Invoke("Login", new object[] {sessionTicket, dataSourceName, name, password, features});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "LoginSet", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string LoginSet(string sessionTicket, string loginSetXml, int features)
		{
			// loginSetXml replaces the data source, name and password arguments of Login. features
			// keeps the same int form.
			object[] results = Invoke("LoginSet", new object[] {sessionTicket, loginSetXml, features});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "Logout", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Logout(string sessionTicket)
		{
			// Void and ticket only. A SoapException from Invoke is the only error signal.
			Invoke("Logout", new object[] {sessionTicket});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "LookupKeyReferenceByAppId", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string LookupKeyReferenceByAppId(string sessionTicket, string dataSource, short appId, string xmlIndex)
		{
			// xmlIndex is an opaque string placed after the short appId.
			object[] results = Invoke("LookupKeyReferenceByAppId", new object[] {sessionTicket, dataSource, appId, xmlIndex});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "MoveDocumentPage", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void MoveDocumentPage(string sessionTicket, string docReference, int pageNum, int newPageNum)
		{
			// Both page numbers are ints sent unchanged. No check that they differ or lie in range
			// happens here.
			Invoke("MoveDocumentPage", new object[] {sessionTicket, docReference, pageNum, newPageNum});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "OpenDocument", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string OpenDocument(string sessionTicket, string strDoc, bool openReadonly, bool checkOut, string checkoutComments)
		{
			// openReadonly and checkOut are independent bools sent as given. Any clash between
			// them is not checked here, and checkoutComments is sent either way.
			object[] results = Invoke("OpenDocument", new object[] {sessionTicket, strDoc, openReadonly, checkOut, checkoutComments});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "OpenDocumentByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string OpenDocumentByRef(string sessionTicket, string docReference, bool openReadonly, bool checkOut, string checkoutComments)
		{
			// The reference form of OpenDocument, with the same two flags.
			object[] results = Invoke("OpenDocumentByRef", new object[] {sessionTicket, docReference, openReadonly, checkOut, checkoutComments});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "QueryApplicationIndexesByAppId", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string QueryApplicationIndexesByAppId(string sessionTicket, string dataSource, short appId, bool outerJoin, bool ingnoreTimestamp, string xml, int startPosition, int pageSize, int maxSize)
		{
			// Nine arguments, with the two bools before the xml string. ingnoreTimestamp is sent
			// under that exact element name, so respelling the parameter would change the request.
			object[] results = Invoke("QueryApplicationIndexesByAppId", new object[] {sessionTicket, dataSource, appId, outerJoin, ingnoreTimestamp, xml, startPosition, pageSize, maxSize});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "QueryApplicationIndexesByAppName", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string QueryApplicationIndexesByAppName(string sessionTicket, string dataSource, string appName, bool outerJoin, bool ingnoreTimestamp, string xml, int startPosition, int pageSize, int maxSize)
		{
			// Same nine-slot order as the by-id form, but appName is a string.
			object[] results = Invoke("QueryApplicationIndexesByAppName", new object[] {sessionTicket, dataSource, appName, outerJoin, ingnoreTimestamp, xml, startPosition, pageSize, maxSize});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "QueryAutoIndexesByAppId", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string QueryAutoIndexesByAppId(string sessionTicket, string dataSource, short appId, string xmlIndex, bool ignoreTS, int startPos, int pageSize, int maxHits)
		{
			// The order differs from the application index queries: here xmlIndex comes before the
			// ignoreTS bool, and the cap is named maxHits. Arrays copied from the calls above
			// would put values under the wrong elements.
			object[] results = Invoke("QueryAutoIndexesByAppId", new object[] {sessionTicket, dataSource, appId, xmlIndex, ignoreTS, startPos, pageSize, maxHits});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "QueryDocumentIndexes", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string QueryDocumentIndexes(string sessionTicket, string strDocPtr, int startPos, int pageSize, int maxHits)
		{
			// startPos, pageSize and maxHits are three separate ints. None of them is checked
			// against the others here.
			object[] results = Invoke("QueryDocumentIndexes", new object[] {sessionTicket, strDocPtr, startPos, pageSize, maxHits});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "QueryDocumentIndexesByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string QueryDocumentIndexesByRef(string sessionTicket, string docReference, int startPos, int pageSize, int maxHits)
		{
			// The reference form of QueryDocumentIndexes.
			object[] results = Invoke("QueryDocumentIndexesByRef", new object[] {sessionTicket, docReference, startPos, pageSize, maxHits});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "QueryDocuments", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string QueryDocuments(string sessionTicket, string dataSource, string queryDataXml, int startPosition, int pageSize, int maxSize, bool saveQuery, bool saveQueryPrivate)
		{
			// saveQuery and saveQueryPrivate ride along with the query, so one round trip carries
			// both the search and the save flags.
			object[] results = Invoke("QueryDocuments", new object[] {sessionTicket, dataSource, queryDataXml, startPosition, pageSize, maxSize, saveQuery, saveQueryPrivate});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "QueryLockedDocuments", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string QueryLockedDocuments(string sessionTicket, string dataSource, int startPosition, int pageSize, int maxHits)
		{
			// Paging arguments only, scoped by data source.
			object[] results = Invoke("QueryLockedDocuments", new object[] {sessionTicket, dataSource, startPosition, pageSize, maxHits});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "QueryUserSessions", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string QueryUserSessions(string sessionTicket, int startPosition, int pageSize, int maxHits)
		{
			// No data source, in line with BrowseUserSessionResults.
			object[] results = Invoke("QueryUserSessions", new object[] {sessionTicket, startPosition, pageSize, maxHits});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "ReleaseDocumentsLock", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void ReleaseDocumentsLock(string sessionTicket, string dataSource, string lockedDocuments)
		{
			// lockedDocuments is one string, and the call is void. Nothing comes back apart from a
			// possible fault.
			Invoke("ReleaseDocumentsLock", new object[] {sessionTicket, dataSource, lockedDocuments});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "ResubmitJobs", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void ResubmitJobs(string sessionTicket, string dataSource, string queueName, int[] jobIds)
		{
			// Same argument shape and array serialization as DeleteJobs.
			Invoke("ResubmitJobs", new object[] {sessionTicket, dataSource, queueName, jobIds});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "SaveCAQConfiguration", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void SaveCAQConfiguration(string sessionTicket, string datasource, string queryName, string caqConfigurationXml)
		{
			// Uses the lower-case datasource element like GetCAQConfiguration, but names the query
			// by a string where GetCAQConfiguration takes an int id.
			Invoke("SaveCAQConfiguration", new object[] {sessionTicket, datasource, queryName, caqConfigurationXml});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "SaveQuery", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void SaveQuery(string sessionTicket, string dataSource, string queryDataXml, bool saveQueryPrivate)
		{
			// The standalone form of the save that QueryDocuments can also perform through its two
			// flags.
			Invoke("SaveQuery", new object[] {sessionTicket, dataSource, queryDataXml, saveQueryPrivate});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "SecuredLogin", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string SecuredLogin(string sessionTicket, string dataSourceName, string name, string currentKey, byte[] encryptedPassword, int features)
		{
			// encryptedPassword is a byte array sent as base64 text. currentKey travels as a plain
			// string next to it.
			object[] results = Invoke("SecuredLogin", new object[] {sessionTicket, dataSourceName, name, currentKey, encryptedPassword, features});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "SubmitFullTextJob", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void SubmitFullTextJob(string sessionTicket, string queueName, string strDocPtr)
		{
			// queueName comes before the document pointer, the reverse of most calls, where the
			// document follows the ticket directly.
			Invoke("SubmitFullTextJob", new object[] {sessionTicket, queueName, strDocPtr});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "SubmitFullTextJobByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void SubmitFullTextJobByRef(string sessionTicket, string queueName, string docReference)
		{
			// The reference form, with queueName still in second position.
			Invoke("SubmitFullTextJobByRef", new object[] {sessionTicket, queueName, docReference});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "UnlockDocument", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string UnlockDocument(string sessionTicket, string strDoc)
		{
			object[] results = Invoke("UnlockDocument", new object[] {sessionTicket, strDoc});
			// A string result here too, unlike the void ReleaseDocumentsLock.
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "UnlockDocumentByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string UnlockDocumentByRef(string sessionTicket, string docReference)
		{
			object[] results = Invoke("UnlockDocumentByRef", new object[] {sessionTicket, docReference});
			// The reference form of UnlockDocument.
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "UpdateAnnotationFromStream", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string UpdateAnnotationFromStream(string sessionTicket, string pageRef, short version, string streamXML)
		{
			// version is a short, as in GetFileInfo, and streamXML is opaque text.
			object[] results = Invoke("UpdateAnnotationFromStream", new object[] {sessionTicket, pageRef, version, streamXML});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "UploadDocumentPage", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string UploadDocumentPage(string sessionTicket, string strDoc, string strAction)
		{
			// strAction is an opaque string, and the page content is not a separate byte argument.
			object[] results = Invoke("UploadDocumentPage", new object[] {sessionTicket, strDoc, strAction});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "UploadDocumentPageByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string UploadDocumentPageByRef(string sessionTicket, string docReference, string strAction)
		{
			// The reference form of UploadDocumentPage.
			object[] results = Invoke("UploadDocumentPageByRef", new object[] {sessionTicket, docReference, strAction});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "UploadDocumentPageStreamByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string UploadDocumentPageStreamByRef(string sessionTicket, string docReference, string strAction, string strStreamData)
		{
			// Adds a fourth string, strStreamData, after strAction. The array order must keep the
			// action before the stream.
			object[] results = Invoke("UploadDocumentPageStreamByRef", new object[] {sessionTicket, docReference, strAction, strStreamData});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "UploadImageStream", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string UploadImageStream(string sessionTicket, string docReference, string streamXML)
		{
			// Identifies the document by reference and sends the stream as XML text.
			object[] results = Invoke("UploadImageStream", new object[] {sessionTicket, docReference, streamXML});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "WindowsLogin", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string WindowsLogin(string sessionTicket, string dataSourceName, int features)
		{
			// Sends no name or password, only the ticket, data source name and features int.
			object[] results = Invoke("WindowsLogin", new object[] {sessionTicket, dataSourceName, features});
			return (string)results[0];
		}
	}
}
