using System;
using System.Xml.Serialization;
using System.Collections;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Collection class for the <see cref="AxIrmGroup"/> object. The collection is zero based.
	/// </summary>
	[
	Serializable
	]
	public class AxIrmGroupCollection : System.Collections.CollectionBase
	{
		#region Constructors

		/// <summary>
		/// Creates an empty IrmGroupCollection collection.
		/// </summary>
		public AxIrmGroupCollection() { }

		/// <summary>
		/// Creates an <see cref="AxIrmGroupCollection"/> object with the contents of an existing collection.
		/// </summary>
		/// <param name="collection"><see cref="AxIrmGroupCollection"/> collection to copy objects from.</param>
		public AxIrmGroupCollection(AxIrmGroupCollection collection)
		{
			// A null source gives an empty collection. Null entries are skipped, so Count can be
			// smaller than the source's. The groups are shared by reference, not copied.
			if(collection != null)
			{
				foreach(AxIrmGroup group in collection)
				{
					if(group != null)
						this.Add(group);
				}
			}
		}

		#endregion

		#region Methods

		/// <summary>Add an AxIrmGroup object to the collection object.</summary>
		/// <param name="value">AxIrmGroup object.</param>
		/// <returns>Int32.</returns>
		public int Add(AxIrmGroup value)
		{
			// Returns the zero-based index at which the group was placed.
			return List.Add(value);
		}
		#endregion

		#region Indexers

		/// <summary>Gets or sets an item in the collection based on its index.</summary>
		/// <param name="index">Index of element to retrieve or set; must be a valid index.</param>
		public AxIrmGroup this[Int32 index] 
		{
			get 
			{
				// An index outside 0..Count-1 throws ArgumentOutOfRangeException.
				return (AxIrmGroup)List[index];
			}
				
			set 
			{
				List[index] = value;
			}
		}


		#endregion

	}
}
