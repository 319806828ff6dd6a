using System;
using System.Collections;
using System.Xml.Serialization;
using TelroRen.Services;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Zero based collection class for the <see cref="AxIrmPolicyInfo"/> object.
	/// </summary>
	[
	Serializable
	]

	public class AxIrmPolicyInfoCollection : System.Collections.CollectionBase
	{
		#region Constructors

		/// <summary>
		/// Creates an empty AxIrmPolicyInfoCollection collection.
		/// </summary>
		public AxIrmPolicyInfoCollection() { }

		/// <summary>
		/// Creates an <see cref="AxIrmPolicyInfoCollection"/> object with the contents of an existing collection.
		/// </summary>
		/// <param name="collection"><see cref="AxIrmPolicyInfoCollection"/> collection to copy objects from.</param>
		public AxIrmPolicyInfoCollection(AxIrmPolicyInfoCollection collection)
		{
			// A null source gives an empty collection and null entries are skipped. The policies
			// are shared by reference, not copied.
			if(collection != null)
			{
				foreach(AxIrmPolicyInfo policy in collection)
				{
					if(policy != null)
						this.Add(policy);
				}
			}
		}

		#endregion

		#region Methods

		/// <summary>Add an AxIrmPolicyInfo object to the collection object.</summary>
		/// <param name="value">AxIrmPolicyInfo object.</param>
		/// <returns>Int32.</returns>
		public int Add(AxIrmPolicyInfo value)
		{
			return List.Add(value);
		}
		#endregion
		#region Indexers

		/// <summary>Gets or sets an item in the collection based on its index.</summary>
		/// <param name="index">Index of element to retrieve or set; must be a valid index.</param>
		public AxIrmPolicyInfo this[Int32 index] 
		{
			get 
			{
				// An index outside 0..Count-1 throws ArgumentOutOfRangeException.
				return (AxIrmPolicyInfo)List[index];
			}
				
			set 
			{
				List[index] = value;
			}
		}

		/// <summary>Gets an item in the collection based on its policy name.</summary>
		/// <param name="policyName">Policy name to find; must be a valid policy name.</param>
		public AxIrmPolicyInfo this[string policyName] 
		{
			get 
			{
				// Returns the first policy whose name matches. The comparison is case-sensitive
				// and uses String.CompareTo, which is culture-aware. A null name never matches,
				// because CompareTo(null) returns 1.
				foreach(AxIrmPolicyInfo info in List)
				{
					if(info.PolicyName.CompareTo(policyName) == 0)
						return info;
				}
				// When no policy matches, this returns a new empty policy rather than null, so a
				// null check cannot detect absence. Use ContainsPolicy for that.
				return new AxIrmPolicyInfo();
			}
		}

		#endregion
		
		/// <summary>
		/// Indicates if the policy name is in the collection.
		/// </summary>
		/// <param name="policyName">Name of the policy to find (case-sensitive).</param>
		/// <returns></returns>
		public bool ContainsPolicy(string policyName) 
		{
			// Uses the same case-sensitive CompareTo match as the name indexer, so the two agree
			// on which names exist.
			foreach(AxIrmPolicyInfo info in List)
			{
				if(info.PolicyName.CompareTo(policyName) == 0)
					return true;
			}
			return false;
		}
	}
}
