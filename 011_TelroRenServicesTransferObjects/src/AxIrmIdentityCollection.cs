using System;
using System.Xml.Serialization;
using System.Collections;
using TelroRen.Services;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Collection class for the <see cref="AxIrmIdentity"/> object that holds the IRM entities initialized in the policy.
	/// The collection is zero-based.
	/// </summary>
	[
	Serializable
	]
	public class AxIrmIdentityCollection : System.Collections.CollectionBase
	{
		#region Constructors

		/// <summary>
		/// Creates an empty AxIrmIdentityCollection collection.
		/// </summary>
		public AxIrmIdentityCollection() { }

		/// <summary>
		/// Creates an <see cref="AxIrmIdentityCollection"/> object with the contents of an existing collection.
		/// </summary>
		/// <param name="collection"><see cref="AxIrmIdentityCollection"/> collection to copy objects from.</param>
		public AxIrmIdentityCollection(AxIrmIdentityCollection collection)
		{
			// A null source gives an empty collection, and null identities are skipped. The items
			// are shared by reference, not cloned.
			if(collection != null)
			{
				foreach(AxIrmIdentity irmEntity in collection)
				{
					if(irmEntity != null)
						this.Add(irmEntity);
				}
			}
		}

		#endregion


		#region Methods

		/// <summary>Add an AxIrmIdentity object to the collection object.</summary>
		/// <param name="value">AxIrmIdentity object.</param>
		/// <returns>Int32.</returns>
		public int Add(AxIrmIdentity value)
		{
			// Returns the zero-based index of the added identity.
			return List.Add(value);
		}
		#endregion

		#region Indexers

		/// <summary>Gets or sets an item in the collection based on its index.</summary>
		/// <param name="index">Index of element to retrieve or set; must be a valid index.</param>
		public AxIrmIdentity this[Int32 index] 
		{
			get 
			{
				// An index outside 0..Count-1 throws ArgumentOutOfRangeException.
				return (AxIrmIdentity)List[index];
			}
				
			set 
			{
				List[index] = value;
			}
		}


		#endregion

	}
}
