// Stand-in for the document server (see AxServicesInterface.cs) and its DocumentServices (see
// DocumentServices.cs): a SOAP 1.1 endpoint (document/literal, wrapped) on
// http://127.0.0.1:<port>/AxServicesInterface.asmx, and on any address ending in
// DocumentServices.asmx, that calls the method the request's body names, with the parameters read
// by name.
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Security;
using System.Text;
using System.Web.Services.Protocols;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;

namespace DocServer
{
	static class Program
	{
		static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";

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
			AxServicesInterface.BaseUrl = context.Request.Url.GetLeftPart(UriPartial.Authority) + "/";
			if (context.Request.HttpMethod != "POST")
			{
				string docref = context.Request.QueryString["docref"];
				Write(context.Response, 200, "text/plain", docref == null ? "document-server stand-in" : AxServicesInterface.Display(docref));
				return;
			}
			XElement request = XDocument.Load(context.Request.InputStream).Root;
			XElement call = request.Element(Soap + "Body").Elements().First();
			bool documentServices = context.Request.Url.AbsolutePath.EndsWith("DocumentServices.asmx", StringComparison.OrdinalIgnoreCase);
			object service = documentServices ? (object)new DocumentServices(request.Element(Soap + "Header")) : new AxServicesInterface();
			XNamespace ns = documentServices ? DocumentServices.Ns : AxServicesInterface.Ns;
			string name = call.Name.LocalName;
			XElement reply = new XElement(ns + (name + "Response"));
			int status = 200;
			try
			{
				MethodInfo method = service.GetType().GetMethod(name);
				if (method == null)
					throw new SoapException("The stand-in does not offer " + name, SoapException.ClientFaultCode);
				ParameterInfo[] parameters = method.GetParameters();
				object[] values = parameters.Select(p => p.IsOut ? null : Read(call.Element(ns + p.Name), p.ParameterType)).ToArray();
				object result;
				try { result = method.Invoke(service, values); }
				catch (TargetInvocationException ex) { throw ex.InnerException; }
				if (result != null)
					reply.Add(new XElement(ns + (name + "Result"), Content(result, ns)));
				for (int i = 0; i < parameters.Length; i++)
					if (parameters[i].IsOut)
						reply.Add(new XElement(ns + parameters[i].Name, Content(values[i], ns)));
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
			if (type == typeof(int[])) return value.Elements().Select(item => XmlConvert.ToInt32(item.Value)).ToArray();
			return Convert.ChangeType(value.Value, type);
		}

		/// <summary>A result as the proxies read it: a DataSet as its schema and diffgram, an array as items.</summary>
		static object Content(object result, XNamespace ns)
		{
			if (result is string[])
				return ((string[])result).Select(item => new XElement(ns + "string", item));
			if (!(result is DataSet))
				return result;
			XDocument serialized = new XDocument();
			using (XmlWriter writer = serialized.CreateWriter())
				new XmlSerializer(typeof(DataSet)).Serialize(writer, result);
			return serialized.Root.Elements();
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
