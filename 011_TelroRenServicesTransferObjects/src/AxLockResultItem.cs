/*
 * Describes one lock entry returned by a lock query, kept as a keyed attribute collection
 * inherited from AxQueryResultItem. Each typed property converts to and from text through
 * SetAttribute and GetAttribute, keyed by the name of a LockItemAttributes member. The numeric
 * getters use Int32.Parse, so an entry whose text is not an integer throws. The nested enums give
 * key kinds and lock modes their short codes.
 */
using System;
using System.Web;
using System.Web.Services;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Represents data returned from a Lock query.
	/// </summary>
	[Serializable, XmlRoot("QueryItem", Namespace="http://www.vendor.example/ax")] 
	public class AxLockResultItem : AxQueryResultItem
	{
		public AxLockResultItem()
		{
		}

		[XmlIgnore]
		public int SessionId
		{
			get
			{
				// Throws FormatException if the stored text is not an integer, and
				// ArgumentNullException if it is null.
				return Int32.Parse(GetAttribute(LockItemAttributes.SessionId));
			}
			set
			{
				SetAttribute(LockItemAttributes.SessionId, value.ToString());
			}
		}

		[XmlIgnore]
		public int UserId
		{
			get
			{
				return Int32.Parse(GetAttribute(LockItemAttributes.UserId));
			}
			set
			{
				SetAttribute(LockItemAttributes.UserId, value.ToString());
			}
		}

		[XmlIgnore]
		public KeyTypes KeyType
		{
			get
			{
				// Parses the text as an int, narrows it to short and casts it to the enum. This
				// mirrors the setter, which writes the short code; for example, DOCKEY is stored
				// as "2" and read back as DOCKEY.
				return (KeyTypes)(short)Int32.Parse(GetAttribute(LockItemAttributes.KeyType));
			}
			set
			{
				SetAttribute(LockItemAttributes.KeyType, ((short)value).ToString());
			}
		}

		[XmlIgnore]
		public LockModes LockMode
		{
			get
			{
				return (LockModes)(short)Int32.Parse(GetAttribute(LockItemAttributes.LockMode));
			}
			set
			{
				SetAttribute(LockItemAttributes.LockMode, ((short)value).ToString());
			}
		}

		[XmlIgnore]
		public string TimeStamp
		{
			get
			{
				// Returned as raw text with no parsing, so unlike the numeric properties this
				// getter cannot fail on format.
				return (GetAttribute(LockItemAttributes.TimeStamp));
			}
			set
			{
				SetAttribute(LockItemAttributes.TimeStamp, value);
			}
		}

		[XmlIgnore]
		public int AppId
		{
			get
			{
				return Int32.Parse(GetAttribute(LockItemAttributes.AppId));
			}
			set
			{
				SetAttribute(LockItemAttributes.AppId, value.ToString());
			}
		}

		[XmlIgnore]
		public int ObjId
		{
			get
			{
				return Int32.Parse(GetAttribute(LockItemAttributes.ObjId));
			}
			set
			{
				SetAttribute(LockItemAttributes.ObjId, value.ToString());
			}
		}

		[XmlIgnore]
		public int WksId
		{
			get
			{
				return Int32.Parse(GetAttribute(LockItemAttributes.WksId));
			}
			set
			{
				SetAttribute(LockItemAttributes.WksId, value.ToString());
			}
		}

		[XmlIgnore]
		public int SeqNum
		{
			get
			{
				return Int32.Parse(GetAttribute(LockItemAttributes.SeqNum));
			}
			set
			{
				SetAttribute(LockItemAttributes.SeqNum, value.ToString());
			}
		}

		public void SetAttribute(LockItemAttributes attribute, string val)
		{
			// The key is the member name, so LockItemAttributes.SeqNum is stored under "SeqNum",
			// not under its number 8.
			this[attribute.ToString()] = val;
		}

		public string GetAttribute(LockItemAttributes attribute)
		{
			return (this[attribute.ToString()]);
		}

        /// <summary>
        /// Codes follow declaration order from 0 (NOKEY 0, APPKEY 1, DOCKEY 2, QRYKEY 3). Inserting
        /// a member shifts later codes and changes what stored numbers mean.
        /// </summary>
        public enum KeyTypes: short
        {
            NOKEY = 0,
            APPKEY,
            DOCKEY,
            QRYKEY
        }

        public enum LockItemAttributes: short
        {
            SessionId=0,
            UserId,
            KeyType,
            LockMode,
            TimeStamp,
            AppId,
            ObjId,
            WksId,
            SeqNum
        }

        /// <summary>
        /// RO is 0 and RW is 1. These are the short codes the LockMode property writes and parses.
        /// </summary>
        public enum LockModes: short
        {
            RO=0,
            RW
        }

    }
}
