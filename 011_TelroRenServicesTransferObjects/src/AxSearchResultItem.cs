/*
 * Holds one row of a document search result as string attributes in the inherited string indexer,
 * keyed by SearchItemAttributes member names, plus the inherited Fields list of field values.
 * Typed properties parse those strings on read and format them on write through GetAttribute and
 * SetAttribute. A null or empty attribute reads as 0, and text that does not parse makes the
 * getter throw. The constructors cover document rows, report rows where DocId holds a report id,
 * and rows known only by an object reference. PgCount, AxDoc and ElecDoc are written only by
 * constructors and have no typed property.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRoot("QueryItem", Namespace="http://www.docserver.example/ax")]
	public class AxSearchResultItem : AxQueryResultItem
	{
		#region Data member
		/// <summary>
		/// Member names double as attribute keys, so renaming a member changes the key that is
		/// stored and read.
		/// </summary>
		public enum SearchItemAttributes { ObjRef, DocId, AppName, AppId, PgCount, Flags, FtCount, AxDoc, ElecDoc }

		[XmlIgnore]
		[AxDisplayName("ObjectReference")]
		[DefaultValue(0), Description("Encrypted Document Object Reference string for the document."), Category("AxSearchResultItem")]
		public string ObjectReference
		{
			get { return	GetAttribute(SearchItemAttributes.ObjRef); }
			// This is only a shape check. Null skips it; any other value needs at least four
			// characters with ':' as the third, as in "ab:c", or ArgumentException is thrown.
			set 
			{ 
				// make sure client does not set this to a value that is not an encrypted value
				if ( value != null )
				{
					if ((value.Length < 4) || (value[2] != ':'))
						throw new ArgumentException("ObjectReference can only be set to an encrypted string value!");
				}

				SetAttribute(SearchItemAttributes.ObjRef, value); 
			}
		}

		[XmlIgnore]
		[AxDisplayName("AppId")]
		[DefaultValue(0), Description("Application ID."), Category("AxSearchResultItem")]
		public short AppId
		{
			get 
			{ 
				string	val = GetAttribute(SearchItemAttributes.AppId);
				if ((val != null) && (val.Length > 0))
					return short.Parse(val);

				return 0;
			}

			set { SetAttribute(SearchItemAttributes.AppId, value.ToString()); }
		}

		[XmlIgnore]
		[AxDisplayName("AppName")]		
		[DefaultValue(0), Description("Application name."), Category("AxSearchResultItem")]
		public string AppName
		{
			get { return GetAttribute(SearchItemAttributes.AppName); }
			set { SetAttribute(SearchItemAttributes.AppName, value); }
		}

		[XmlIgnore]
		[AxDisplayName("DocId")]
		[DefaultValue(0), Description("Document ID."), Category("AxSearchResultItem")]
		public uint DocId
		{
			// Parses as unsigned first. If that fails, as with "-1", it parses as signed and
			// casts, so "-1" yields 4294967295. Text that neither parse accepts still throws.
			get 
			{
				string	val = GetAttribute(SearchItemAttributes.DocId);
				if ((val != null) && (val.Length > 0))
				{
					try
					{
						return System.UInt32.Parse(val);
					}
					catch(Exception)
					{
						return (uint)System.Int32.Parse(val);
					}
				}
				
				return 0;
			}

			set { SetAttribute(SearchItemAttributes.DocId, value.ToString()); }
		}

		[XmlIgnore]
		[AxDisplayName("Flags")]
		[DefaultValue(0), Description("Flags indicating status of document."), Category("AxSearchResultItem")]
		public byte Flags
		{
			// byte.Parse rejects values outside 0 to 255, so such stored text makes this getter
			// throw.
			get 
			{ 
				string	val = GetAttribute(SearchItemAttributes.Flags);
				if ((val != null) && (val.Length > 0))
					return byte.Parse(val);

				return 0;
			}

			set { SetAttribute(SearchItemAttributes.Flags, value.ToString()); }
		}

		[XmlIgnore]
		[AxDisplayName("FullTextHitCount")]
		[DefaultValue(0), Description("Full text hit count on the document."), Category("AxSearchResultItem")]
		public uint FullTextHitCount
		{
			get 
			{
				string	val = GetAttribute(SearchItemAttributes.FtCount);
				if ((val != null) && (val.Length > 0))
					return uint.Parse(val);

				return 0; 
			}

			set { SetAttribute(SearchItemAttributes.FtCount, value.ToString()); }
		}
		#endregion

		#region Constructor
		public AxSearchResultItem()
		{
		}

		/// <summary>
		/// The row id goes to the inherited ID. The other arguments are stored as given and are not
		/// parsed until a typed getter reads them.
		/// </summary>
		public AxSearchResultItem(int rowId, string docId, string appName, string pageCount, string flags)
		{
			ID = rowId;
			this[SearchItemAttributes.DocId.ToString()] = docId;
			this[SearchItemAttributes.AppName.ToString()] = appName;
			this[SearchItemAttributes.PgCount.ToString()] = pageCount;
			this[SearchItemAttributes.Flags.ToString()] = flags;
		}

		public AxSearchResultItem(int rowId, string docId, short appId, string pageCount, string flags)
		{
			ID = rowId;
			this[SearchItemAttributes.DocId.ToString()] = docId;
			this[SearchItemAttributes.AppId.ToString()] = appId.ToString();
			this[SearchItemAttributes.PgCount.ToString()] = pageCount;
			this[SearchItemAttributes.Flags.ToString()] = flags;
		}

		public AxSearchResultItem(int rowId, uint docId, short appId, int pageCount, byte flags)
		{
			ID = rowId;
			this[SearchItemAttributes.DocId.ToString()] = docId.ToString();
			this[SearchItemAttributes.AppId.ToString()] = appId.ToString();
			this[SearchItemAttributes.PgCount.ToString()] = pageCount.ToString();
			this[SearchItemAttributes.Flags.ToString()] = flags.ToString();
		}

		/// <summary>
		/// Report row: the report id is stored under the DocId key and no Flags entry is written.
		/// </summary>
		public AxSearchResultItem(int rowId, string reportId, short appId, string pageCount)
		{
			ID = rowId;
			this[SearchItemAttributes.DocId.ToString()] = reportId;
			this[SearchItemAttributes.AppId.ToString()] = appId.ToString();
			this[SearchItemAttributes.PgCount.ToString()] = pageCount;
		}

		public AxSearchResultItem(int rowId, int reportId, short appId, int pageCount)
		{
			ID = rowId;
			this[SearchItemAttributes.DocId.ToString()] = reportId.ToString();
			this[SearchItemAttributes.AppId.ToString()] = appId.ToString();
			this[SearchItemAttributes.PgCount.ToString()] = pageCount.ToString();
		}

		/// <summary>
		/// Stores the two booleans as "True"/"False" text and fixes AppId at "0". The reference
		/// goes through the ObjectReference setter, so a malformed one throws ArgumentException
		/// here.
		/// </summary>
		public AxSearchResultItem(bool isAXDocument, bool isElectronicDocument, string dRefEnc)
		{
			// Note that for electronic documents where Report Id is being returned as document Id, appId
			// will be set to 0 and not -1.  For Report Queries, DocId will always be a report Id.
			this[SearchItemAttributes.AppId.ToString()] = "0";
			this[SearchItemAttributes.AxDoc.ToString()] = isAXDocument.ToString();
			this[SearchItemAttributes.ElecDoc.ToString()] = isElectronicDocument.ToString();

			ObjectReference = dRefEnc;
		}
		#endregion

		#region Public methods
		public void SetAttribute(SearchItemAttributes attribute, string val)
		{
			this[attribute.ToString()] = val;
		}

		public string GetAttribute(SearchItemAttributes attribute)
		{
			return this[attribute.ToString()];
		}

		/// <summary>
		/// Linear scan of Fields for the first entry with a matching ID. A field flagged IsNull and
		/// a missing field both return null, so callers cannot tell them apart.
		/// </summary>
		public string GetFieldValue(int fieldId)
		{
			foreach (AxFieldValue field in Fields)
			{
				if (field.ID == fieldId)
				{
					if (field.IsNull)
						return null;
					else
						return field.Value;
				}
			}

			return null;
		}
		#endregion
	}
}
