/*
 * Wraps a page of search rows in the inherited Results list together with Count, Total and
 * StartPosition, and offers per-row lookups that delegate to AxSearchResultItem.
 */
using System;
using System.Xml.Serialization;
using System.Collections;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRoot("QueryResults", Namespace="http://www.docserver.example/ax")]
	public class AxSearchResults : AxQueryResults
	{
		public AxSearchResults()
		{
			Count			= 0;

			Total			= 0;

			StartPosition	= 0;
		}
		
		/// <summary>
		/// Count comes from the list and Total from the caller's overall match count. A null list
		/// throws here when its Count is read.
		/// </summary>
		public AxSearchResults(ArrayList results, int totalMatchedRecords)
		{
			Results = results;
			Count = results.Count;
			Total = totalMatchedRecords;
			StartPosition = 0;
		}

		/// <summary>
		/// The column is resolved by display name first, so an unknown name returns null before the
		/// row index is checked. Only indexes at or past the end are rejected, and a row that is
		/// not an AxSearchResultItem gives null.
		/// </summary>
		public string GetFieldValue(int rowIndex, string fieldName)
		{
			AxQueryColumn Column = GetColumnByDisplayName(fieldName);
			
			if (Column == null)
				return null;

			if (rowIndex >= Results.Count)
				throw new ArgumentOutOfRangeException("rowIndex", rowIndex, "The row index is out of range");

			AxSearchResultItem resultItem = Results[rowIndex] as AxSearchResultItem;
			
			if (resultItem == null) 
				return null;

			return (resultItem.GetFieldValue(Column.FieldID));
		}

		public uint GetDocId(int rowIndex)
		{
			if (rowIndex >= Results.Count)
				throw new ArgumentOutOfRangeException("rowIndex", rowIndex, "The row index is out of range");

			AxSearchResultItem resultItem = Results[rowIndex] as AxSearchResultItem;
			
			if (resultItem == null) 
				return 0;

			return resultItem.DocId;
		}
	}
}
