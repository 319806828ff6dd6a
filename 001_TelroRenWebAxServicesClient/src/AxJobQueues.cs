  /*
   * Caches, per data source, the job queues that the remote service returns, along with the jobs
   * and job elements loaded for each queue, and forwards job resubmit and delete requests.
   * LoadList is the static entry point. It fetches and deserializes the queue list, builds a new
   * AxJobQueues holding one AxClientJobQueue per queue, and hands that object to the client
   * singleton under the data source. Instance calls then use the stored data source, look up
   * queues by name regardless of case, and store fetched jobs and elements on the matching entry
   * when there is one. Each remote call first resets the thread-static XmlResponse to empty and
   * then leaves the raw XML reply in it.
   */
  using System;
using System.Collections;
using System.Web.Services.Protocols;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient.AxWebServices;

namespace TelroRen.Web.AxServicesClient
{
	public class AxJobQueues
	{
        // Static outputs for integration tool, one per thread so concurrent calls keep their own reply
        [ThreadStatic]
        public static string XmlResponse;

        public AxJobQueues()
		{
		}

		public AxJobQueues(string dataSource)
		{
			_dataSource = dataSource;
		}

		public string DataSource
		{
			get
			{
				// A null field is replaced by "" and kept, so the getter never returns null. The
				// instance methods read _dataSource directly, so this substitution applies only to
				// callers of the property.
				if (_dataSource == null) 
				{
					_dataSource = "";
				}

				return _dataSource;
			}

			set
			{
				_dataSource = value;
			}
		}

		public AxClientJobQueue this[string queueName]
		{
			get
			{
				// The Hashtable keys keep the server's spelling of each name, so the lookup scans
				// every entry and compares with ignoreCase true: "print" finds a queue named
				// "PRINT". When nothing matches, the result is null.
				foreach (DictionaryEntry de in _jobQueues)
				{
					AxClientJobQueue axJobQueue = de.Value as AxClientJobQueue;

					if (String.Compare(axJobQueue.JobQueue.Name, queueName, true) == 0)
					{
						return axJobQueue;
					}
				}
                
				return null;
			}
		}

		public AxClientJobQueue CurrentJobQueue
		{
			get
			{
				return _currentQueue;
			}

			set
			{
				_currentQueue = value;
			}
		}


			#region Web Service Calls


		/// <summary>
		/// Each call builds a fresh AxJobQueues for the data source, and it starts with empty job
		/// and element caches and no current queue.
		/// </summary>
		public static AxJobQueueArray LoadList(string dataSource)
		{
            XmlResponse = "";

			AxJobQueueArray axJobQueueArray = null;

			try
			{
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				XmlResponse = AxWebServicesClient.Instance.AxWebServices.GetJobQueueList(axWebServicesUser.SessionTicket, dataSource);
				axJobQueueArray = SerializerHelper.FromXml(XmlResponse, typeof(AxJobQueueArray)) as AxJobQueueArray;

				// Add a new AxJobQueues object to the data source table with the AxJobQueueArray setting
				AxJobQueues axJobQueues = new AxJobQueues(dataSource);
				axJobQueues.SetList(axJobQueueArray);

				AxWebServicesClient.Instance.SetJobQueues(dataSource, axJobQueues);

			}

			catch (SoapException soapException)
			{
				// SOAP faults are wrapped in AxServicesExceptionDelegate; any other exception is
				// rethrown from the catch below.
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}

			return axJobQueueArray;
		}

		public AxJobArray LoadJobs(string queueName)
		{
            XmlResponse = "";

			AxJobArray axJobArray = null;

			try
			{
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				XmlResponse = AxWebServicesClient.Instance.AxWebServices.GetJobList(axWebServicesUser.SessionTicket, _dataSource, queueName);
				axJobArray = SerializerHelper.FromXml(XmlResponse, typeof(AxJobArray)) as AxJobArray;

				// Jobs are cached only when the queue name is known from the last SetList.
				// Otherwise the array is only returned.
				AxClientJobQueue axClientJobQueue = this[queueName];

				if (axClientJobQueue != null) 
				{
					axClientJobQueue.Jobs = axJobArray;
				}
				
			}

			catch (SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}

			return axJobArray;
		}

		public AxJobElementArray LoadJobElements(string queueName, int jobId)
		{
            XmlResponse = "";

			AxJobElementArray axJobElementArray = null;

			try
			{

				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				XmlResponse = AxWebServicesClient.Instance.AxWebServices.GetJobElementList(axWebServicesUser.SessionTicket, _dataSource, queueName, jobId);
				axJobElementArray = SerializerHelper.FromXml(XmlResponse, typeof(AxJobElementArray)) as AxJobElementArray;

				AxClientJobQueue axClientJobQueue = this[queueName];

				if (axClientJobQueue != null)
				{
					// Stores the array under jobId and replaces any array loaded earlier for the
					// same job.
					axClientJobQueue.SetJobElements(jobId, axJobElementArray);
				}

			}

			catch (SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}

			return axJobElementArray;
		}

		public void ResubmitJobs(string queueName, int[] jobIds)
		{
			try
			{
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				// Only the server is changed here; the cached Jobs and elements of the queue stay
				// as they are.
				AxWebServicesClient.Instance.AxWebServices.ResubmitJobs(axWebServicesUser.SessionTicket, _dataSource, queueName, jobIds);
			}

			catch (SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}
		}

		public void DeleteJobs(string queueName, int[] jobIds)
		{
			try
			{
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;

				AxWebServicesClient.Instance.AxWebServices.DeleteJobs(axWebServicesUser.SessionTicket, _dataSource, queueName, jobIds);
                
				// The local cache is updated only after the remote delete returns without
				// throwing.
				AxClientJobQueue axClientJobQueue = this[queueName];

				if (axClientJobQueue != null)
				{
					foreach (int id in jobIds) 
					{
						// Reads Jobs.Items, so this relies on LoadJobs having filled Jobs for this
						// queue.
						for(int i=0; i<axClientJobQueue.Jobs.Items.Count; i++) 
						{
							if (id == ((AxJob) axClientJobQueue.Jobs.Items[i]).ID) 
							{
								axClientJobQueue.Jobs.Items.RemoveAt(i);
								// Stops at the first job with this ID, which also keeps i valid
								// after RemoveAt. Deleting {5, 7} from [3, 5, 7] gives [3, 7] and
								// then [3].
								break;
							}
						}

						// Keeps the key with a null value, so GetJobElements returns null for the
						// job, the same as for a job never loaded.
						axClientJobQueue.SetJobElements(id, null);

						if (axClientJobQueue.CurrentJob != null && axClientJobQueue.CurrentJob.ID == id)
						{
							axClientJobQueue.CurrentJob = null;
						}
					}
				}
			}

			catch (SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}
		}
		#endregion

		/// <summary>
		/// Builds the array from the cached entries in Hashtable enumeration order, which need not
		/// match the order the server sent.
		/// </summary>
		public AxJobQueueArray GetList()
		{
			AxJobQueueArray axJobQueueArray = new AxJobQueueArray();

			foreach (DictionaryEntry de in _jobQueues)
			{
				AxClientJobQueue axJobQueue = de.Value as AxClientJobQueue;
				axJobQueueArray.Items.Add(axJobQueue.JobQueue);
			}

			return axJobQueueArray;
		}
 
		protected void SetList(AxJobQueueArray jobQueues) 
		{
			// Clearing first drops queues that are missing from the new list. A later queue with
			// the same exact name replaces an earlier one.
			_jobQueues.Clear();

			for(int i=0; i<jobQueues.Items.Count; i++) 
			{
				AxClientJobQueue axClientJobQueue = new AxClientJobQueue();
                
				axClientJobQueue.JobQueue = jobQueues.Items[i] as AxJobQueue;
				_jobQueues[axClientJobQueue.JobQueue.Name] = axClientJobQueue;
			}
		}

		private string _dataSource;
		private AxClientJobQueue _currentQueue;
		
		/// <summary>
		/// Keyed by queue name as sent, with case-sensitive keys.
		/// </summary>
		private Hashtable _jobQueues = new Hashtable();
	}

	/// <summary>
	/// Per-queue cache: the queue descriptor, its loaded jobs, the selected job, and element arrays
	/// keyed by job id.
	/// </summary>
	public class AxClientJobQueue
	{
		public AxJobQueue   JobQueue;
		public AxJobArray   Jobs;

		public AxJob CurrentJob
		{
			get 
			{
				return _currentJob;
			}
      
			set 
			{
				_currentJob = value;
			} 
		}

		public AxJobElementArray GetJobElements(int jobId) 
		{
			// A job id that was never stored gives null, because the Hashtable indexer returns
			// null for a missing key and the cast accepts null.
			return (AxJobElementArray) _jobElements[jobId];
		}

		public void SetJobElements(int jobId, AxJobElementArray jobElements)
		{
       
			_jobElements[jobId] = jobElements;
		}
      
		private AxJob _currentJob;
		private Hashtable _jobElements = new Hashtable();
	}
}
