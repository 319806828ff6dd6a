/*
 * A SOAP 1.1 client proxy that sends the document server's page-annotation operations (delete,
 * find page, get, modify) as document/literal wrapped calls through the inherited Invoke. Each
 * method passes its arguments, session ticket first, in the order the server's operation declares
 * them. The inherited Url must point at the service before any call. Each call also reads an
 * alerts header from the response into one shared field.
 */
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace TelroRen.Web.AxServicesClient.AxWebServicesAnnotation
{
	using TelroRen.Web.AxServicesClient.AxWebServices;

	/// <summary>
	/// SOAP 1.1 proxy of the document server's annotation service (document/literal).
	/// </summary>
	[WebServiceBinding(Name = "AxServicesAnnotationSoap", Namespace = Ns)]
	public class AxServicesAnnotation : SoapHttpClientProtocol
	{
		/// <summary>
		/// Reused from the main interface proxy, so both proxies build their SOAPAction values as
		/// this namespace plus the method name.
		/// </summary>
		public const string Ns = AxServicesInterface.Ns;

		/// <summary>
		/// Set by the framework from the response header after each call, so it reflects only the
		/// latest call; it is never sent.
		/// </summary>
		public AxSoapAlerts AxSoapAlertsValue;

		/// <summary>
		/// Out means the header is read from responses only.
		/// </summary>
		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "DeleteDocumentPageAnnotationByIdStringByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void DeleteDocumentPageAnnotationByIdStringByRef(string sessionTicket, string pageRef, string idString)
		{
			// No result is returned here, but a server fault still surfaces as a SoapException.
			Invoke("DeleteDocumentPageAnnotationByIdStringByRef", new object[] {sessionTicket, pageRef, idString});
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "FindDocumentPageFromIdStringByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string FindDocumentPageFromIdStringByRef(string sessionTicket, string docRef, string idString, bool bAllVersions)
		{
			object[] results = Invoke("FindDocumentPageFromIdStringByRef", new object[] {sessionTicket, docRef, idString, bAllVersions});
			// With the wrapped style, the first element of the results holds the operation's
			// return value.
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "GetDocumentPageAnnotationsByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetDocumentPageAnnotationsByRef(string sessionTicket, string pageRef)
		{
			object[] results = Invoke("GetDocumentPageAnnotationsByRef", new object[] {sessionTicket, pageRef});
			return (string)results[0];
		}

		[SoapHeader("AxSoapAlertsValue", Direction = SoapHeaderDirection.Out)]
		[SoapDocumentMethod(Ns + "ModifyDocumentPageAnnotationByRef", RequestNamespace = Ns, ResponseNamespace = Ns, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void ModifyDocumentPageAnnotationByRef(string sessionTicket, string pageRef, string xmlAnno, bool updateOnly)
		{
			Invoke("ModifyDocumentPageAnnotationByRef", new object[] {sessionTicket, pageRef, xmlAnno, updateOnly});
		}
	}
}
