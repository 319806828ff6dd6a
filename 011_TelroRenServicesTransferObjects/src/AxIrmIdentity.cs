using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Summary description for AxIrmIdentity.
	/// </summary>
	[
	Serializable, 
	XmlRoot("AxIrmIdentity", Namespace="http://schemas.example/ax")
	]
	public class AxIrmIdentity : XmlSerializable
	{
		private string _name;
		/// <summary>
		/// The default is IRMGroup (0). XmlEnum makes the values serialize as the digits "0", "1"
		/// and "2", so renumbering the members changes what is exchanged.
		/// </summary>
		private AxIrmIdentityType _identityType;

		/// <summary>Default constructor for the 'AxIrmIdentity' object.</summary>
		public AxIrmIdentity()
		{
		}

		/// <summary>
		/// Constructor used to set parameters for the 'AxIrmIdentity' object.
		/// </summary>
		/// <param name="name">Name of the IRM entity.</param>
		/// <param name="identityType">Type of IRM entity.</param>
		public AxIrmIdentity(string name, AxIrmIdentityType identityType)
		{
			Name = name;
			// Writes the field directly. This has the same effect as the IdentityType setter.
			this._identityType = identityType;
		}

		#region Property Declarations
		/// <summary>Name of the IRM entity.</summary>
		[
		XmlAttribute("Name")
		]
		public string	Name	
		{
			get
			{
				// Null is replaced by an empty string, so the getter never returns null and the
				// Name attribute is always written.
				if(this._name == null)
					this._name = string.Empty;
				return this._name;
			}
			set	
			{
				this._name	= value;
			}
		}

		/// <summary>
		/// A entities identity type.
		/// </summary>
		[
		XmlAttribute("IdentityType")
		]
		public AxIrmIdentityType	IdentityType	
		{
			get
			{
				return this._identityType;
			}
			set	
			{
				this._identityType	= value;
			}
		}

		#endregion
		#region Public Enums

		/// <summary>Enumeration of the different identity types supported for policy.</summary>
		[Flags]
		public enum AxIrmIdentityType : short
		{
			
			/// <summary>Identity is an IRM group.</summary>
			[XmlEnum("0")]IRMGroup = 0,

			/// <summary>Identity is an IRM shared secret user.</summary>
			[XmlEnum("1")]IRMSharedSecretUser = 1,

			/// <summary>Identity is a Domain Entity (user or user group).</summary>
			[XmlEnum("2")]DomainEntity = 2,
		}


		#endregion
	}
}
