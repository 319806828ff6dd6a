/*
 * Describes a processing queue by id, type, name, description and status, each mapped to an XML
 * attribute with display and category metadata. Name and Description turn null into "" on read and
 * keep it; the constructor assigns through the properties.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;
using TelroRen.Services;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Summary description for AxQueue.
	/// </summary>
	[
	Serializable, 
	XmlRoot("AxJobQueue", Namespace="http://schemas.example/ax")
	]
	public class AxJobQueue : XmlSerializable
	{
		private int _id;
        /// <summary>
        /// Defaults to FULLTEXT (1), not PRINT (0), so a queue created by the default constructor
        /// or deserialized without a type attribute is a full-text queue.
        /// </summary>
        private AxJobQueueType _queueType = AxJobQueueType.FULLTEXT;
		private string _name;
		private string _description;
		/// <summary>
		/// Left uninitialized, so status starts at Unlocked, the zero value; Deleted is -1 in the
		/// short-based enum.
		/// </summary>
		private QueueStatus _status ;
	
		#region public methods
		public AxJobQueue()
		{
		}

        /// <summary>
        /// The desc parameter feeds Description; null arguments for name or desc are stored and
        /// only replaced by "" when read.
        /// </summary>
        public AxJobQueue(int id, AxJobQueueType queueType, string name, string desc, QueueStatus status)
		{
			ID = id;
            QueueType = queueType;
			Name = name;
			Description = desc;
			Status = status;
		}
		#endregion

		#region public properties

		/// <summary>
		/// Job Queue Identifier.
		/// </summary>
		[XmlAttribute("id"), AxDisplayName("ID"), Description("Job Queue Identifier."), Category("AxJobQueue")]
		public int ID	
		{
			get
			{
				return this._id;
			}
			set	
			{
				this._id	= value;
			}
		}
        
		/// <summary>
        /// Type of processing queue.
		/// </summary>
        [XmlAttribute("type"), AxDisplayName("Type"), Description("Type of processing queue."), Category("AxJobQueue")]
        public AxJobQueueType QueueType
		{
			get
			{
				return this._queueType;
			}
			set	
			{
				this._queueType	= value;
			}
		}

		/// <summary>
		/// Name of processing queue.
		/// </summary>
        [XmlAttribute("name"), AxDisplayName("Name"), Description("Name of processing queue."), Category("AxJobQueue")]
		public string Name
		{
			get
			{
				// Null becomes "", so the name attribute is always written on serialization.
				if(this._name == null)
					this._name = "";

				return this._name;
			}
			set
			{
				this._name = value;
			}
		}

		/// <summary>
		/// Queue description. 
		/// </summary>
        [XmlAttribute("desc"), AxDisplayName("Description"), Description("Queue description."), Category("AxJobQueue")]
		public string Description	
		{
			get
			{
				if(this._description == null)
					this._description = "";

				return this._description;
			}
			set	
			{
				this._description	= value;
			}
		}

		/// <summary>
		/// Job Queue Status.
		/// </summary>
		[XmlAttribute("status"), AxDisplayName("Status"), Description("Status of processing queue."), Category("AxJobQueue")]
		public QueueStatus Status 
		{
			get
			{
				return this._status;
			}
			set 
			{
				this._status = value; 
			}
		}

		#endregion 

		
		/// <summary>
		/// Type of processing queue this job is submitted to.
		/// </summary>
        public enum AxJobQueueType { PRINT = 0, FULLTEXT = 1, OCR = 2, IPS = 3 };

		/// <summary>
		/// Job Queue Status types.
		/// </summary>
		public enum QueueStatus : short {Unlocked = 0, Locked = 1, Paused = 2, Deleted = -1};
	}
}
