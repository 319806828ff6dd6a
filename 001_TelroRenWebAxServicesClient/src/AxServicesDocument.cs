/*
 * Client-side handle for one document on a remote document service reached through a SOAP proxy.
 * Each operation takes the proxy and the current user's session ticket from
 * AxWebServicesClient.Instance. It addresses the document by its reference string when that is
 * non-empty, and otherwise by an AxDocumentPointer serialized to XML. Replies are parsed with
 * SerializerHelper, and operations that return a document refresh the cached document, pointer
 * fields and reference from them, so later calls go by reference. Page and index caches are kept
 * locally and mirrored into the instance registered in CurrentOpenDocuments, and SOAP faults are
 * rethrown wrapped in AxServicesExceptionDelegate.
 */
using System;
using System.Collections;

using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient.AxWebServices;

namespace TelroRen.Web.AxServicesClient
{
	/// <summary>
	/// Holds the addresses, last parsed document description, page cache, index cache and export
	/// job key for one remote document. None of its operations lock, so an instance should not be
	/// shared across threads.
	/// </summary>
	public class AxServicesDocument
	{
		/// <summary>
		/// Static, so it is shared by every instance, one per thread so concurrent calls do not
		/// read each other's reply. Each call resets it and then holds that call's raw reply, which
		/// means only the thread's most recent call's response can be read back.
		/// </summary>
		[ThreadStatic]
		public static string XmlResponse;
		/// <summary>
		/// Last document description parsed from a reply. It is null until an operation that
		/// returns a document succeeds, and ToString prefers it when set.
		/// </summary>
		private AxDocument _AxDocument = null;
		/// <summary>
		/// Structured address of the document. Whenever a reply carries a document, its data
		/// source, application, type and object id are overwritten with the reply's values, and it
		/// is created on demand if still null.
		/// </summary>
		private AxDocumentPointer _DocPointer = null;
		/// <summary>
		/// Preferred address: every operation tests its Length first, so a non-empty reference
		/// always wins over the pointer. It must not be null, because that Length check runs on
		/// every call.
		/// </summary>
		private string _DocReference = "";
		/// <summary>
		/// Copies of the index rows from the last GetIndexes call. GetIndexForEdit patches a
		/// matching row in place.
		/// </summary>
		private ArrayList _Indexes = new ArrayList();
		/// <summary>
		/// Page wrappers keyed by PageReference. StorePages rebuilds it, DeletePage removes single
		/// entries, and MovePage and CreateBatchFromDocumentPages empty it.
		/// </summary>
		private Hashtable _Pages = new Hashtable();
		/// <summary>
		/// Raw reply of the last ExportPages call. GetExportResults only contacts the service while
		/// this is non-empty.
		/// </summary>
		private string _currentJobKey = string.Empty;

		/// <summary>
		/// Leaves both addresses unset, so operations that address the document send no request,
		/// and Create returns null because it needs a pointer.
		/// </summary>
		public AxServicesDocument() {}

		/// <summary>
		/// Copies the pointer's reference through GetDocRef, so later calls use the by-reference
		/// service methods whenever that reference is non-empty. A null pointer leaves both
		/// addresses unset.
		/// </summary>
		public AxServicesDocument(AxDocumentPointer docPointer)
		{
			_DocPointer = docPointer;
			if (_DocPointer != null)
			{
				_DocReference = _DocPointer.GetDocRef();
			}
		}

		/// <summary>
		/// Only the reference is set; the pointer is built later from the first reply that carries
		/// a document.
		/// </summary>
		public AxServicesDocument(string docReference)
		{
			_DocReference = docReference;
		}

		public AxDocument AxDocument
		{
			get
			{
				return _AxDocument;
			}
		}

		public AxDocumentPointer AxDocumentPointer
		{
			get
			{
				return _DocPointer;
			}
		}

		public string DocReference
		{
			get
			{
				return _DocReference;
			}
		}

		/// <summary>
		/// Built from the page cache's values. Hashtable enumeration order is unspecified, so the
		/// array is not guaranteed to be in page order.
		/// </summary>
		public AxPage[] Pages
		{
			get
			{
				ArrayList list = new ArrayList();
				foreach (DictionaryEntry de in _Pages)
				{
					list.Add(((AxServicesPage)de.Value).AxPage);
				}
				return list.ToArray(typeof(AxPage)) as AxPage[];
			}
			set
			{
				// Replaces the whole cache. A duplicate or null PageReference makes the underlying
				// Hashtable.Add throw.
				StorePages(value);
			}
		}
		/// <summary>
		/// Gets the indexes of the Document
		/// </summary>
		/// <remarks>
		/// In order for the field to be populated the 
		/// <see cref="AxServicesDocument.GetIndexes"/> method must to be called
		/// first. Any changes in this list will NOT be reflected on the document 
		/// until <see cref="AxServicesDocument.GetIndexes"/> is called again
		/// </remarks>
		public AxDocumentIndex[] Indexes
		{
			get
			{
				// Returns a new array on each read, so changes to the returned array do not touch
				// the cache.
				return _Indexes.ToArray(typeof(AxDocumentIndex)) as AxDocumentIndex[];
			}
			set
			{
				// Copies the given array into a fresh list. A null value makes the ArrayList
				// constructor throw ArgumentNullException.
				_Indexes = new ArrayList(value);
			}
		}

		public override string ToString()
		{
			// Prefers the parsed document's identifiers and falls back to the reference; the last
			// branch is reached only if a null reference was passed to the string constructor.
			if(_AxDocument != null)
				return string.Format("DS:{0} APP:{1}, DOC:{2} {3}", _AxDocument.DataSourceName,
										_AxDocument.AppID, _AxDocument.ID, _AxDocument.ObjRef);
			else if(_DocReference != null)
				return string.Format("DocRef:{0}", _DocReference );
			else
				return "Empty AxServicesDocument!";
		}

		/// <summary>
		/// Opens the document, optionally read-only and checked out with comments, then refreshes
		/// local state from the returned document and registers this instance as open.
		/// </summary>
		public AxDocument Open(bool openReadonly, bool checkOut, string checkoutComments )
		{
			// Cleared first, so a call that throws leaves an empty reply rather than the previous
			// call's reply.
			XmlResponse = "";

			try
			{
				AxServicesInterface webService = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					// The reference wins whenever it is non-empty; the pointer is only used for
					// instances that have no reference yet.
					XmlResponse = webService.OpenDocumentByRef( svcsUser.SessionTicket, _DocReference, openReadonly, checkOut, checkoutComments );
				}
				else if( _DocPointer != null )
				{
					// The service takes the pointer as an XML string rather than as an object.
					string strDoc = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webService.OpenDocument( svcsUser.SessionTicket, strDoc, openReadonly, checkOut, checkoutComments );
				}

				// If neither address is set, no request is sent and the empty reply is what gets
				// parsed here.
				_AxDocument = SerializerHelper.FromXml(XmlResponse, typeof(AxDocument)) as AxDocument;
				if( _DocPointer == null )
				{
					_DocPointer = new AxDocumentPointer();
				}
				_DocPointer.DataSourceName = _AxDocument.DataSourceName;
				_DocPointer.AppId = _AxDocument.AppID;
				_DocPointer.DocType = _AxDocument.Type;
				_DocPointer.ObjId = _AxDocument.ID;
				// After this assignment the reference is normally non-empty, so every later
				// operation on this instance goes by reference.
				_DocReference = _AxDocument.ObjRef;
				// Registration happens only after parsing and syncing succeed; a failed call
				// leaves the registry untouched.
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );


			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}

		/// <summary>
		/// Checks the document in with the given data, then syncs local state from the returned
		/// document the same way Open does.
		/// </summary>
		public AxDocument CheckIn(AxCheckInData checkInData)
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webService = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				// Serialized before the address check, so a null or invalid checkInData fails even
				// when no request would be sent.
				string strCheckInData = SerializerHelper.ToXml( checkInData );
				if( _DocReference.Length > 0 )
				{
					XmlResponse = webService.CheckInDocumentByRef( svcsUser.SessionTicket, _DocReference, strCheckInData );
				}
				else if( _DocPointer != null )
				{
					string strDoc = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webService.CheckInDocument( svcsUser.SessionTicket, strDoc, strCheckInData );
				}

				_AxDocument = SerializerHelper.FromXml(XmlResponse, typeof(AxDocument)) as AxDocument;
				if( _DocPointer == null )
				{
					_DocPointer = new AxDocumentPointer();
				}
				_DocPointer.DataSourceName = _AxDocument.DataSourceName;
				_DocPointer.AppId = _AxDocument.AppID;
				_DocPointer.DocType = _AxDocument.Type;
				_DocPointer.ObjId = _AxDocument.ID;
				_DocReference = _AxDocument.ObjRef;
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );

			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}

		/// <summary>
		/// Closes the document and removes it from the open-document registry. The service reply is
		/// not kept, so XmlResponse stays empty.
		/// </summary>
		public void Close(bool checkIn, AxCheckInData checkInData )
		{
			XmlResponse = "";
			try
			{
				string strCheckInData = "";
				// Check-in data is serialized only when checking in; otherwise an empty string is
				// sent and checkInData may be null.
				if( checkIn )
				{
					strCheckInData = SerializerHelper.ToXml( checkInData );
				}

				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					webServices.CloseDocumentByRef( svcsUser.SessionTicket, _DocReference, checkIn, strCheckInData );
				}
				else if( _DocPointer != null )
				{
					string strDoc = SerializerHelper.ToXml(_DocPointer );
					webServices.CloseDocument( svcsUser.SessionTicket, strDoc, checkIn, strCheckInData );
				}
				// Removal runs only after the service call returns without throwing, so a failed
				// close leaves the document registered.
				AxWebServicesClient.Instance.CurrentOpenDocuments.RemoveDocument( this );
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Checks the document out with a comment and syncs local state from the returned document.
		/// </summary>
		public AxDocument CheckOut(string comment )
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.CheckOutDocumentByRef( svcsUser.SessionTicket, _DocReference, comment );
				}
				else if( _DocPointer != null )
				{
					string strDoc = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webServices.CheckOutDocument( svcsUser.SessionTicket, strDoc, comment );
				}

				_AxDocument = SerializerHelper.FromXml(XmlResponse, typeof(AxDocument)) as AxDocument;
				if( _DocPointer == null )
				{
					_DocPointer = new AxDocumentPointer();
				}
				_DocPointer.DataSourceName = _AxDocument.DataSourceName;
				_DocPointer.AppId = _AxDocument.AppID;
				_DocPointer.DocType = _AxDocument.Type;
				_DocPointer.ObjId = _AxDocument.ID;
				_DocReference = _AxDocument.ObjRef;
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument(this);
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}

		/// <summary>
		/// Locks the document on the service; the returned document replaces the cached one and
		/// re-registers this instance.
		/// </summary>
		public AxDocument Lock()
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.LockDocumentByRef( svcsUser.SessionTicket, _DocReference );
				}
				else if( _DocPointer != null )
				{
					string strDoc = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webServices.LockDocument( svcsUser.SessionTicket, strDoc );
				}
				_AxDocument = SerializerHelper.FromXml(XmlResponse, typeof(AxDocument)) as AxDocument;
				if( _DocPointer == null )
				{
					_DocPointer = new AxDocumentPointer();
				}
				_DocPointer.DataSourceName = _AxDocument.DataSourceName;
				_DocPointer.AppId = _AxDocument.AppID;
				_DocPointer.DocType = _AxDocument.Type;
				_DocPointer.ObjId = _AxDocument.ID;
				_DocReference = _AxDocument.ObjRef;
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );

			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}

		/// <summary>
		/// Mirror of Lock: unlocks the document and syncs from the returned document.
		/// </summary>
		public AxDocument Unlock()
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.UnlockDocumentByRef( svcsUser.SessionTicket, _DocReference );
				}
				else if( _DocPointer != null )
				{
					string strDoc = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webServices.UnlockDocument( svcsUser.SessionTicket, strDoc );
				}
				_AxDocument = SerializerHelper.FromXml(XmlResponse, typeof(AxDocument)) as AxDocument;
				if( _DocPointer == null )
				{
					_DocPointer = new AxDocumentPointer();
				}
				_DocPointer.DataSourceName = _AxDocument.DataSourceName;
				_DocPointer.AppId = _AxDocument.AppID;
				_DocPointer.DocType = _AxDocument.Type;
				_DocPointer.ObjId = _AxDocument.ID;
				_DocReference = _AxDocument.ObjRef;
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );

			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}



		/// <summary>
		/// <para>
		/// This function retrieves the current document's page
		/// list, including the doc reference on the pages.
		/// </para>
		/// <para>
		/// Old Name: AxGetDocumentPageList
		/// </para>
		/// </summary>
		/// <param name="startPage">Page to start at</param>
		/// <param name="pagAmount">Amount of pages to retrieve</param>
		/// <returns></returns>
		public AxPage[] GetPages( int startPage, int pagAmount )
		{
			XmlResponse = "";
			// Returned unchanged only if an exception is thrown, which propagates to the caller
			// anyway.
			AxPage[] pages = new AxPage[0];
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.GetDocumentPageListByRef( svcsUser.SessionTicket, _DocReference,startPage, pagAmount );
				}
				else if( _DocPointer != null )
				{
					string strDoc = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webServices.GetDocumentPageList(svcsUser.SessionTicket, strDoc, startPage, pagAmount );
				}

				// The reply is an AxPageArray whose Items list is converted to a typed array.
				pages = (SerializerHelper.FromXml( XmlResponse, 
					typeof( AxPageArray ) ) as AxPageArray).Items.ToArray(typeof(AxPage)) as AxPage[];

				// Now store them in the SvcsPage objects.
				StorePages( pages );
				// The registry may hold a different instance for the same document, so its page
				// cache is overwritten with the same pages to keep both views alike.
				AxServicesDocument cachedDoc = AxWebServicesClient.Instance.CurrentOpenDocuments.GetOpenDocument(this);
				if (cachedDoc != null)
				{
					cachedDoc.Pages = pages;
				}
				else
				{
					AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );
				}
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return pages;
		}

		/// <summary>
		/// Creates a new document from an index and a file path. It uses only the pointer's
		/// application id and data source, and does nothing without a pointer.
		/// </summary>
		public AxDocument Create(AxDocumentIndex docIndex, string filePath,
			bool ignoreDupIndex, bool ignoreDLS )
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				// Without a pointer, no request is sent and the current document, null for a fresh
				// instance, is returned.
				if( _DocPointer != null )
				{
					string strDocIndex = SerializerHelper.ToXml(docIndex) ;
					AxDocumentCreationData docData = new AxDocumentCreationData();
					docData.AppID = _DocPointer.AppId; 
					docData.DataSourceName = _DocPointer.DataSourceName;
					docData.FilePath = filePath;
					docData.IgnoreDupIndex = ignoreDupIndex;
					docData.IgnoreDLS = ignoreDLS;
					string strDocData = SerializerHelper.ToXml(docData);
					XmlResponse = webServices.CreateNewDocument( svcsUser.SessionTicket, strDocData, strDocIndex );
					// Unlike the other operations, the reply here wraps the document inside a
					// creation result.
					AxDocumentCreationResult createResult = SerializerHelper.FromXml(XmlResponse, typeof(AxDocumentCreationResult)) as AxDocumentCreationResult;
					_AxDocument = createResult.Document;
					_DocPointer.DataSourceName = _AxDocument.DataSourceName;
					_DocPointer.AppId = _AxDocument.AppID;
					_DocPointer.DocType = _AxDocument.Type;
					_DocPointer.ObjId = _AxDocument.ID;
					_DocReference = _AxDocument.ObjRef;
					AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );
				}
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}

		/// <summary>
		/// Deletes the document and unregisters it, returning the raw reply string. The cached
		/// document, pointer and page cache are left as they were.
		/// </summary>
		public string DeleteDocument()
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.DeleteDocumentByRef( svcsUser.SessionTicket,  _DocReference );
				}
				else if( _DocPointer != null )
				{
					string strDocPtr = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webServices.DeleteDocument( svcsUser.SessionTicket, strDocPtr );
				}
				AxWebServicesClient.Instance.CurrentOpenDocuments.RemoveDocument( this );
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return XmlResponse;
		}

		/// <summary>
		/// Deletes one page addressed only by its page reference, independent of this document's
		/// own addresses. The reply is the updated document.
		/// </summary>
		public AxDocument DeletePage(string pageRef)
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				XmlResponse = webServices.DeleteDocumentPageByRef( svcsUser.SessionTicket, pageRef );
				_AxDocument = SerializerHelper.FromXml(XmlResponse, typeof(AxDocument)) as AxDocument;
				if( _DocPointer == null )
				{
					_DocPointer = new AxDocumentPointer();
				}
				_DocPointer.DataSourceName = _AxDocument.DataSourceName;
				_DocPointer.AppId = _AxDocument.AppID;
				_DocPointer.DocType = _AxDocument.Type;
				_DocPointer.ObjId = _AxDocument.ID;
				_DocReference = _AxDocument.ObjRef;
				// Removing a key that is not cached is a no-op on Hashtable, so this is harmless
				// when pages were never loaded.
				_Pages.Remove( pageRef );
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}
		/// <summary>
		/// Deletes a page identified by the full page object, with the data source and application
		/// id supplied by the caller rather than taken from this document.
		/// </summary>
		public AxDocument DeletePage(string dataSource, short appId, AxPage axPage)
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				// The page is serialized through its XmlSerializable.SaveXML rather than
				// SerializerHelper.
				string strPage = ((XmlSerializable)axPage).SaveXML();
				XmlResponse = webServices.DeleteDocumentPage( svcsUser.SessionTicket, dataSource, appId, strPage);
				_AxDocument = SerializerHelper.FromXml(XmlResponse, typeof(AxDocument)) as AxDocument;
				if( _DocPointer == null )
				{
					_DocPointer = new AxDocumentPointer();
				}
				_DocPointer.DataSourceName = _AxDocument.DataSourceName;
				_DocPointer.AppId = _AxDocument.AppID;
				_DocPointer.DocType = _AxDocument.Type;
				_DocPointer.ObjId = _AxDocument.ID;
				_DocReference = _AxDocument.ObjRef;
				// The cache entry is removed by the page's own reference, matching the key
				// StorePages used.
				_Pages.Remove( axPage.PageReference );
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}



		/// <summary>
		/// Returns null when the reference is not cached, so GetPages or the Pages setter must have
		/// run first.
		/// </summary>
		public AxServicesPage GetPageObject(string pageRef )
		{
			return _Pages[ pageRef ] as AxServicesPage;
		}

		/// <summary>
		/// <para>
		/// Retrieves the indexes of the document
		/// </para>
		/// <para>
		/// Old Name: AxGetDocumentIndexesByRef
		/// </para>
		/// </summary>
		/// <param name="load">
		/// <para>
		/// Indicates if the results should be reloaded from the database
		/// or lookup up from the document's saved indexes ready for browsing.
		/// 
		/// Set to True if you're doing this for the first time.
		/// </para>
		/// </param>
		/// <param name="startPos">Which index to start at.</param>
		/// <param name="pageSize">How many to retrieve in each pass</param>
		/// <param name="maxHits">Maximum amount of hits to retrieve</param>
		/// <returns></returns>
		public AxDocumentIndex[] GetIndexes(bool load, int startPos, int pageSize, int maxHits )
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webService = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					if( load )
					{
						XmlResponse = webService.QueryDocumentIndexesByRef( svcsUser.SessionTicket, _DocReference, startPos, pageSize, maxHits );
					}
					else
					{
						XmlResponse = webService.BrowseDocumentIndexResultsByRef( svcsUser.SessionTicket, _DocReference, startPos, pageSize );
					}
				}
				else if( _DocPointer != null )
				{
					string strDocPtr = SerializerHelper.ToXml(_DocPointer );
					if( load )
					{
						XmlResponse = webService.QueryDocumentIndexes( svcsUser.SessionTicket, strDocPtr, startPos, pageSize, maxHits );
					}
					else
					{
						XmlResponse = webService.BrowseDocumentIndexResults( svcsUser.SessionTicket, strDocPtr, startPos, pageSize );
					}
				}

				AxDocumentIndexResults indexResults = SerializerHelper.FromXml(XmlResponse, typeof(AxDocumentIndexResults)) as AxDocumentIndexResults;
				// Cleared before filling, so the cache holds only the rows of this call's window,
				// for example rows startPos to startPos plus pageSize.
				_Indexes.Clear();
				foreach( AxDocumentIndex di in ((AxQueryResults)indexResults).Results )
				{
					// Each row is copied with its RowID stored as the item ID; GetIndexForEdit
					// later matches on exactly that ID.
					AxDocumentIndex newIdx = new AxDocumentIndex();
					((AxQueryResultItem)newIdx).ID = di.RowID;
					newIdx.DocID = di.DocID;
					newIdx.Type = di.Type;
					((AxQueryResultItem)newIdx).Fields = ((AxQueryResultItem)di).Fields;
					_Indexes.Add( newIdx );
				}
				// Keeps the registry's instance for this document in step with this cache; nothing
				// is registered if none exists.
				AxServicesDocument cachedDoc = AxWebServicesClient.Instance.CurrentOpenDocuments.GetOpenDocument(this);
				if (cachedDoc != null)
				{
					cachedDoc.Indexes = Indexes;
				}
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return Indexes;
		}

		/// <summary>
		/// <para>
		/// Returns a doc index for editing purposes.  This does not
		/// lock the indexes on the AT_ITM_RSCLASS table so if you change the indexes of a document.
		///
		/// If you do change the indexes, make SURE that you do a
		/// LockDocument first!
		/// </para>
		/// <para>
		/// Once you've finished editing the doc indexes, you can store the
		/// indexes again by creating a V2 DocumentIndexes object with the new
		/// indexes, aDocument.Indexes = alteredIndexes;
		/// </para>
		/// </summary>
		/// <param name="rsID">The rsID from the doc indexes!</param>
		/// <returns></returns>
		public AxDocumentIndex GetIndexForEdit( int rsID )
		{
			XmlResponse = "";
			AxDocumentIndex axDocIndex = null;
			try
			{
				AxServicesInterface webService = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					XmlResponse = webService.GetDocumentIndexForEdit( svcsUser.SessionTicket, _DocReference, rsID );
				}
				else if( _DocPointer != null )
				{
					throw new NotSupportedException("DocumentPoiner is not supported for this call");
				}

				axDocIndex = SerializerHelper.FromXml(XmlResponse, typeof(AxDocumentIndex)) as AxDocumentIndex;

				// Now update the row that we've replaced in our own collection - makes designer programming
				// a bit easier!
				foreach( AxDocumentIndex di in _Indexes )
				{
					if( ((AxQueryResultItem)di).ID == axDocIndex.RowID )
					{
						((AxQueryResultItem)di).Fields = ((AxQueryResultItem)axDocIndex).Fields;
						break;
					}
				}
				// The patched cache is copied into the registry's instance so both show the edited
				// fields.
				AxServicesDocument cachedDoc = AxWebServicesClient.Instance.CurrentOpenDocuments.GetOpenDocument(this);
				if (cachedDoc != null)
				{
					cachedDoc.Indexes = Indexes;
				}
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return axDocIndex;
		}

		/// <summary>
		/// Uploads a page described by the upload data; SetDocumentResult then syncs from the
		/// returned document. The page cache is not updated.
		/// </summary>
		public AxDocument UploadPage(AxPageUploadData pageUploadData)
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				string strAction = SerializerHelper.ToXml( pageUploadData );
				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.UploadDocumentPageByRef( svcsUser.SessionTicket, _DocReference, strAction );
				}
				else if( _DocPointer != null )
				{
					string strDoc = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webServices.UploadDocumentPage( svcsUser.SessionTicket, strDoc, strAction );
				}
				SetDocumentResult();
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}
		/// <summary>
		/// Stream upload exists only by reference. A pointer-only instance sends nothing, and
		/// SetDocumentResult then parses an empty reply.
		/// </summary>
		public AxDocument UploadStreamPage(AxPageUploadData pageUploadData, AxStreamData streamData )
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				string strAction = SerializerHelper.ToXml( pageUploadData );
				string strStreamData = SerializerHelper.ToXml(streamData );
				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.UploadDocumentPageStreamByRef( svcsUser.SessionTicket, _DocReference, strAction, strStreamData );
				}
				SetDocumentResult();
				AxWebServicesClient.Instance.CurrentOpenDocuments.AddOpenDocument( this );
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return _AxDocument;
		}

		/// <summary>
		/// Returns the service's reply as-is without parsing, or an empty string when neither
		/// address is set.
		/// </summary>
		public string GetDisplayUrl()
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.GetDocumentDisplayUrlByRef(  svcsUser.SessionTicket, _DocReference );
				}
				else if( _DocPointer != null )
				{
					string strDocPtr = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webServices.GetDocumentDisplayUrl(  svcsUser.SessionTicket, strDocPtr );
				}
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return XmlResponse;
		}
		/// <summary>
		/// The reply is stored as the export job key and also returned, so a later GetExportResults
		/// can poll that job.
		/// </summary>
		public string ExportPages( AxDocumentExportData exportData )
		{
			XmlResponse = "";
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				string strExportData = SerializerHelper.ToXml( exportData );
				if( _DocReference.Length > 0 )
				{
					XmlResponse = webServices.ExportDocumentPagesByRef( svcsUser.SessionTicket, _DocReference, strExportData );
				}
				else if( _DocPointer != null )
				{
					string strDocPtr = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webServices.ExportDocumentPages( svcsUser.SessionTicket, strDocPtr, strExportData );
				}
				_currentJobKey = XmlResponse;
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return XmlResponse;
		}

		/// <summary>
		/// Without a prior ExportPages on this instance, it returns an empty AxStringArray and
		/// sends no request.
		/// </summary>
		public AxStringArray GetExportResults(bool files)
		{
			XmlResponse = "";
			AxStringArray results = new AxStringArray();
			if( _currentJobKey != null && _currentJobKey.Length > 0 )
			{
				try
				{

					AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
					AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
					// The client's current data source is sent, not this document's, along with
					// the stored job key.
					XmlResponse = webServices.GetExportDocumentPagesResult( svcsUser.SessionTicket, AxWebServicesClient.Instance.CurrentDataSource, _currentJobKey, files );
					results = SerializerHelper.FromXml(XmlResponse, typeof(AxStringArray)) as AxStringArray;
				}
				catch(System.Web.Services.Protocols.SoapException se)
				{
					throw new AxServicesExceptionDelegate(se);
				}
				catch(Exception ex)
				{
					throw ex;
				}
			}
			return results;
		}

		/// <summary>
		/// Queues a full-text job for the document on the named queue. No reply is kept, so
		/// XmlResponse stays empty.
		/// </summary>
		public void SubmitFullTextJob( string queueName )
		{
			try
			{
				XmlResponse = "";
				AxServicesInterface webService = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					webService.SubmitFullTextJobByRef( svcsUser.SessionTicket, queueName, _DocReference);
				}
				else if( _DocPointer != null )
				{
					string strDocPtr = SerializerHelper.ToXml(_DocPointer );
					webService.SubmitFullTextJob( svcsUser.SessionTicket, queueName, strDocPtr);
				}
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Returns the hit count straight from the service; it is 0 when neither address is set,
		/// and XmlResponse stays empty.
		/// </summary>
		public int GetFullTextHitCount()
		{
			try
			{
				XmlResponse = "";
				int fullTextHitCount = 0;
				AxServicesInterface webService = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					fullTextHitCount = webService.GetFullTextHitCountByRef( svcsUser.SessionTicket, _DocReference);
				}
				else if( _DocPointer != null )
				{
					string strDocPtr = SerializerHelper.ToXml(_DocPointer );
					fullTextHitCount = webService.GetFullTextHitCount( svcsUser.SessionTicket, strDocPtr);
				}
				return fullTextHitCount;
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Fetches details of one full-text hit by its index; the result may be null if the reply
		/// does not parse as a hit.
		/// </summary>
		public AxFullTextHit GetFullTextHitInfo( int hitIndex )
		{
			XmlResponse = "";
			AxFullTextHit fullTextHit = null;
			try
			{
				AxServicesInterface webService = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if( _DocReference.Length > 0 )
				{
					XmlResponse = webService.GetFullTextHitInfoByRef( svcsUser.SessionTicket, _DocReference, hitIndex);
				}
				else if( _DocPointer != null )
				{
					string strDocPtr = SerializerHelper.ToXml(_DocPointer );
					XmlResponse = webService.GetFullTextHitInfo( svcsUser.SessionTicket, strDocPtr, hitIndex);
				}
				fullTextHit = SerializerHelper.FromXml(XmlResponse, typeof(AxFullTextHit)) as AxFullTextHit;
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return fullTextHit;
		}

		/// <summary>
		/// Moves a page from one position to another, addressing the document only by reference.
		/// </summary>
		public void MovePage( int pageNum, int newPageNum )
		{
			XmlResponse = "";
			try
			{
				// The page cache is cleared before the call, so it is empty afterwards even if the
				// move fails; GetPages must be called to reload it.
				_Pages.Clear();
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				webServices.MoveDocumentPage( svcsUser.SessionTicket, DocReference, pageNum, newPageNum );
				// The service returns nothing here, so a fixed message is stored for callers
				// reading XmlResponse.
				XmlResponse = "Move complete. This operation returns no response data.";
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Copies or moves the listed pages into a new batch in the destination application. The
		/// page list is passed to the service as given, and the page cache is cleared first.
		/// </summary>
		public void CreateBatchFromDocumentPages( short destAppId, bool bMove, bool bIncludePageVersions, string pageList, string batchName)
		{
			XmlResponse = "";
			try
			{
				_Pages.Clear();
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;
				
				XmlResponse = webServices.CreateBatchFromDocumentPages( svcsUser.SessionTicket, DocReference,  destAppId,  bMove,  bIncludePageVersions,  pageList,  batchName );
				// After the call, any alert message the proxy received is appended to the reply on
				// a new line.
				if (webServices.AxSoapAlertsValue != null && !string.IsNullOrEmpty(webServices.AxSoapAlertsValue.Message))
				{
					XmlResponse += "\r\n";
					XmlResponse += webServices.AxSoapAlertsValue.Message;
				}
			}
			catch(System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		#region Irm

		/// <summary>
		/// Fetches policy templates for an index row by reference only; it returns null when the
		/// instance has no reference.
		/// </summary>
		public AxIrmPolicyInfoCollection GetIrmPolicyTemplates(int RsID)
		{
			XmlResponse = "";
			AxIrmPolicyInfoCollection policyInfo = null;
			try
			{
				AxServicesInterface webServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser svcsUser = AxWebServicesClient.Instance.CurrentUser;

				if (_DocReference.Length > 0)
				{
					XmlResponse = webServices.GetIrmPolicyTemplates(svcsUser.SessionTicket, _DocReference, RsID);
					policyInfo = SerializerHelper.FromXml(XmlResponse, typeof(AxIrmPolicyInfoCollection)) as AxIrmPolicyInfoCollection;
				}
			}
			catch (System.Web.Services.Protocols.SoapException se)
			{
				throw new AxServicesExceptionDelegate(se);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			return policyInfo;
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Rebuilds the cache from scratch. A duplicate reference throws from Hashtable.Add partway
		/// through, leaving only the pages added before it.
		/// </summary>
		private void StorePages( AxPage[] pages )
		{
			_Pages.Clear();
			foreach( AxPage _page in pages )
			{
				_Pages.Add( _page.PageReference, new AxServicesPage(_page));
			}
		}

		/// <summary>
		/// Shared sync step for the upload methods: it parses XmlResponse as a document, so it must
		/// run after the reply is stored, and it then copies the reply's identifiers into the
		/// pointer and reference.
		/// </summary>
		private void SetDocumentResult()
		{
			_AxDocument = SerializerHelper.FromXml(XmlResponse, typeof(AxDocument)) as AxDocument;
			if( _DocPointer == null )
			{
				_DocPointer = new AxDocumentPointer();
			}
			_DocPointer.DataSourceName = _AxDocument.DataSourceName;
			_DocPointer.AppId = _AxDocument.AppID;
			_DocPointer.DocType = _AxDocument.Type;
			_DocPointer.ObjId = _AxDocument.ID;
			_DocReference = _AxDocument.ObjRef;
		}

		#endregion Private Methods


	}
}
