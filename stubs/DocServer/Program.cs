// Stand-in for the document server (see AxServicesInterface.cs): a SOAP 1.1 endpoint
// (document/literal, wrapped) on http://127.0.0.1:<port>/AxServicesInterface.asmx that calls the
// AxServicesInterface method the request's body names, with the parameters read by name.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Security;
using System.Text;
using System.Web.Services.Protocols;
using System.Xml;
using System.Xml.Linq;

namespace DocServer
{
	static class Program
	{
		static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
		static readonly XNamespace Ns = AxServicesInterface.Ns;

		static void Main(string[] args)
		{
			HttpListener listener = new HttpListener();
			listener.Prefixes.Add("http://127.0.0.1:" + (args.Length > 0 ? args[0] : "8089") + "/");
			listener.Start();
			while (true)
			{
				HttpListenerContext context = listener.GetContext();
				try { Answer(context); }
				catch (Exception ex) { Console.Error.WriteLine(ex); }
				finally { context.Response.Close(); }
			}
		}

		static void Answer(HttpListenerContext context)
		{
			if (context.Request.HttpMethod != "POST")
			{
				Write(context.Response, 200, "text/plain", "document-server stand-in");
				return;
			}
			XElement call = XDocument.Load(context.Request.InputStream).Root.Element(Soap + "Body").Elements().First();
			string name = call.Name.LocalName;
			XElement reply = new XElement(Ns + (name + "Response"));
			int status = 200;
			try
			{
				MethodInfo method = typeof(AxServicesInterface).GetMethod(name);
				if (method == null)
					throw new SoapException("The stand-in does not offer " + name, SoapException.ClientFaultCode);
				ParameterInfo[] parameters = method.GetParameters();
				object[] values = parameters.Select(p => Read(call.Element(Ns + p.Name), p.ParameterType)).ToArray();
				object result;
				try { result = method.Invoke(new AxServicesInterface(), values); }
				catch (TargetInvocationException ex) { throw ex.InnerException; }
				if (method.ReturnType != typeof(void))
					reply.Add(new XElement(Ns + (name + "Result"), result));
			}
			catch (SoapException ex)
			{
				status = 500;
				reply = new XElement(Soap + "Fault", new XElement("faultcode", "soap:" + ex.Code.Name), new XElement("faultstring", ex.Message),
					ex.Detail == null ? null : XElement.Parse(ex.Detail.OuterXml));
			}
			XDocument envelope = new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName), new XElement(Soap + "Body", reply)));
			Write(context.Response, status, "text/xml; charset=utf-8", envelope.ToString(SaveOptions.DisableFormatting));
		}

		static object Read(XElement value, Type type)
		{
			if (value == null) return type.IsValueType ? Activator.CreateInstance(type) : null;
			if (type == typeof(bool)) return XmlConvert.ToBoolean(value.Value);
			if (type == typeof(byte[])) return Convert.FromBase64String(value.Value);
			return Convert.ChangeType(value.Value, type);
		}

		static void Write(HttpListenerResponse response, int status, string contentType, string body)
		{
			byte[] bytes = Encoding.UTF8.GetBytes(body);
			response.StatusCode = status;
			response.ContentType = contentType;
			response.ContentLength64 = bytes.Length;
			response.OutputStream.Write(bytes, 0, bytes.Length);
		}
	}
}
