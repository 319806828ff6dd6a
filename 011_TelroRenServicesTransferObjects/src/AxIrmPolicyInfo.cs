using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Summary description for AxIrmPolicyInfo.
	/// </summary>
	[
	Serializable, 
	XmlRoot("AxIrmPolicyInfo", Namespace="http://schemas.example/ax")
	]
	public class AxIrmPolicyInfo : XmlSerializable
	{
		private string _policyName;
		private AxIrmIdentityCollection _allowedIdentities;
		/// <summary>
		/// The default is GlobalTemplate (0). XmlEnum serializes the values as the digits "0" and
		/// "1".
		/// </summary>
		private AxIrmPolicyType _policyType;

		#region public method
		public AxIrmPolicyInfo()
		{
		}


		/// <summary>Constructor for IRM policy containing IRM entities.</summary>
		/// <param name="policyName">Unique name of the policy.</param>
		/// <param name="policyType">Predefined policy type.</param>
		/// <param name="allowedIdentities">Collection of IRM entities allowed access.</param>
		public AxIrmPolicyInfo(string policyName, AxIrmPolicyType policyType, AxIrmIdentityCollection allowedIdentities)
		{
			PolicyName = policyName;
			PolicyType = policyType;
			// A null argument is accepted here. The AllowedIdentities getter then replaces it with
			// an empty collection on first read.
			AllowedIdentities = allowedIdentities;
		}
		#endregion
		#region Property Declarations
		/// <summary>Unique name of the policy.</summary>
		[XmlAttribute]
		public string	PolicyName	
		{
			get
			{
				// Null becomes an empty string, so name lookups in the collection never compare
				// against null.
				if(this._policyName == null)
					this._policyName = string.Empty;
				return this._policyName;
			}
			set	
			{
				this._policyName	= value;
			}
		}

		/// <summary>Predefined policy type.</summary>
		[XmlAttribute]
		public AxIrmPolicyType	PolicyType	
		{
			get
			{
				return this._policyType;
			}
			set	
			{
				this._policyType	= value;
			}
		}

		/// <summary>Collection of IRM entities allowed access.</summary>
		public AxIrmIdentityCollection	AllowedIdentities
		{
			get
			{
				// Created on first read, so reading AllowedIdentities never yields null.
				if(this._allowedIdentities == null)
					this._allowedIdentities = new AxIrmIdentityCollection();
				
				return this._allowedIdentities;
			}
			set	
			{
				this._allowedIdentities	= value;
			}
		}

	#endregion
		#region Public Enums

/// <summary>Type of IRM policy.</summary>
		public enum AxIrmPolicyType : int
		{
			/// <summary>Template Policy</summary>
			[XmlEnum("0")]GlobalTemplate = 0,
			/// <summary>Document Policy</summary>
			[XmlEnum("1")]SharedPolicy = 1,
		}

		#endregion
	}
}
