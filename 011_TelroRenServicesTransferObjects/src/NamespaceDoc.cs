using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Contains data transfer objects used by the server and client to communicate.
	/// </summary>
	[Serializable]
	public class NamespaceDoc{}
}
