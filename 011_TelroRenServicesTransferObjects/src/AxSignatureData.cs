/*
 * Carries a signature string with its issuer, machine name and comment, each serialized as an XML
 * attribute (sig, issuer, machine, comment) under the AxSignatureData root. AxDisplayName supplies
 * the label that AxPropertyDescriptor shows, while Description and Category are the standard
 * component-model hints. The backing fields start null, and XmlSerializer leaves null attributes
 * out of the output.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRootAttribute("AxSignatureData", Namespace="http://www.docserver.example/ax")]
	public class AxSignatureData : XmlSerializable
	{
		#region Private members
		private string _signature;
		private string _issuer;
		private string _machineName;
		private string _comment;
		#endregion

		#region Public properties
		[XmlAttribute("sig")]
		[AxDisplayName("Signature")]
		[Description("Signature."), Category("AxSignatureData")]
		public string Signature
		{
			get { return _signature; }
			set { _signature = value; }
		}

		[XmlAttribute("issuer")]
		[AxDisplayName("Issuer")]
		[Description("Name of the signature issuer."), Category("AxSignatureData")]
		public string Issuer
		{
			get { return _issuer; }
			set { _issuer = value; }
		}

		[XmlAttribute("machine")]
		[AxDisplayName("MachineName")]
		[Description("Name of the machine."), Category("AxSignatureData")]
		public string MachineName
		{
			get { return _machineName; }
			set { _machineName = value; }
		}

		[XmlAttribute("comment")]
		[AxDisplayName("Comment")]
		[Description("Comments."), Category("AxSignatureData")]
		public string Comment
		{
			get { return _comment; }
			set { _comment = value; }
		}
		#endregion
	}
}
