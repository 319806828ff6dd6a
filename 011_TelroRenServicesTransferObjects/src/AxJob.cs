/*
 * Holds one job's identity, document count, priority, submitter, status and start, submit and
 * finish times as a plain data object whose properties map to short XML attributes such as "id"
 * and "dtStart". The times are kept as strings with no parsing or validation, and every string
 * property returns "" instead of null, replacing a null field with "" on first read. Status
 * defaults to Processing until set.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects 
{
	/// <summary>
	/// Summary description for AxJob.
	/// </summary>
	[Serializable]
	public class AxJob
	{
		private int _id;
		private int _numDocs; 
		private string _description;
		private int _priority; 
		private int _userId; 
		private string _statusDescription;
		private string _started;
		private string _submitted;
		private string _finished;

		#region public methods
		public AxJob()
		{
		}

		/// <summary>
		/// Assigns through the properties rather than the fields, so null strings passed in are
		/// stored as null and only become "" when a getter first reads them.
		/// </summary>
		public AxJob(int id, int numberOfDocuments, string description, int priority, int userId, AxJob.JobStatus status, string statusDescription, string started, string submitted, string finished)
		{
			ID = id;
			NumberOfDocuments = numberOfDocuments;
			Description = description;
			Priority = priority;
			UserID = userId;
			Status = status;
			StatusDescription = statusDescription;
			Started = started;
			Submitted = submitted;
			Finished = finished;



		}
		#endregion

		#region public properties

		/// <summary>
		/// Job identifier.
		/// </summary>
		[XmlAttribute("id"), AxDisplayName("ID"), Description("Job Identifier."), Category("AxJob")]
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
		/// Number of documents contained in this job.
		/// </summary>
		[XmlAttribute("numDocs"),AxDisplayName("NumberOfDocuments"),Description("Number of documents contained in this job."), Category("AxJob")]
		public int NumberOfDocuments	
		{
			get
			{
				return this._numDocs;
			}
			set	
			{
				this._numDocs	= value;
			}
		}

		
		/// <summary>
		/// Job description. 
		/// </summary>
		[XmlAttribute("desc"),AxDisplayName("Description"),Description("Job description."), Category("AxJob")]
		public string	Description	
		{
			get
			{
				// A null description, from the default constructor or an explicit null, is
				// replaced by "" and stored, so later reads and XML serialization see an empty
				// string.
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
		/// Job priority. 
		/// </summary>
		[XmlAttribute("priority"),AxDisplayName("Priority"),Description("Job priority."), Category("AxJob")]
		public int Priority	
		{
			get
			{
				return this._priority;
			}
			set	
			{
				this._priority	= value;
			}
		}



		/// <summary>
		/// Job Submitter's User id
		/// </summary>
		[XmlAttribute("usrid"), AxDisplayName("UserID"), Description("User identifier of job submitter."), Category("AxJob")]
		public int UserID	
		{
			get
			{
				return this._userId;
			}
			set	
			{
				this._userId	= value;
			}
		}

		/// <summary>
		/// Status of the job.
		/// </summary>
		[XmlAttribute("status"), AxDisplayName("Status"), Description("Job processing status."), Category("AxJob")]
		public JobStatus Status 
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

		[XmlAttribute("statusDesc"), AxDisplayName("StatusDescription"), Description("Status Description."), Category("AxJob")]
		public string StatusDescription
		{
			get
			{
				// Same null-to-empty rule as Description, so an unset status description comes
				// back as "".
				if(this._statusDescription == null)
					this._statusDescription = "";

				return this._statusDescription;
			}
			set{this._statusDescription = value;}
		}


		/// <summary>
		/// Time that the job was started in AX.
		/// </summary>
		[XmlAttribute("dtStart"), AxDisplayName("StartedTime"), Description("Date/time the job began processing."), Category("AxJob")]
		public string	Started	
		{
			get
			{
				// Started, Submitted and Finished each store "" on a null read, so a job with no
				// finish time set shows "" rather than null in Finished.
				if(this._started == null)
					this._started = "";
				return this._started;
			}
			set	
			{
				this._started	= value;
			}
		}

		/// <summary>
		/// Timestamp of job submission.
		/// </summary>
		[XmlAttribute("dtSubmit"), AxDisplayName("TimeSubmitted"), Description("Date/time the job was submitted."), Category("AxJob")]
		public string	Submitted	
		{
			get
			{
				if(this._submitted == null)
					this._submitted = "";
					
				return this._submitted;
			}
			set	
			{
				this._submitted	= value;
			}
		}


		/// <summary>
		/// Timestamp of job completion
		/// </summary>
		[XmlAttribute("dtFinish"), AxDisplayName("TimeFinished"), Description("Date/time the job was finished."), Category("AxJob")]
		public string	Finished	
		{
			get
			{
				if(this._finished == null)
					this._finished = "";
				
				return this._finished;
			}
			set	
			{
				this._finished	= value;
			}
		}

		#endregion

		/// <summary>
		/// Deleted is -1 and the others count up from 0; the underlying type is short, and
		/// XmlSerializer writes the member name such as "Failed" into the status attribute.
		/// </summary>
		public enum JobStatus : short { Waiting = 0, Processing = 1, Failed = 2, Finished = 3, Deleted = -1 };
		/// <summary>
		/// Initialized to Processing, not Waiting (0), so a job built with the default constructor
		/// or deserialized without a status attribute reports Processing.
		/// </summary>
		private JobStatus _status = JobStatus.Processing;
	}
}
