/*
 * Keeps an in-memory list of open AxServicesDocument objects. An entry is found by its document
 * reference when the searched document has one, and otherwise by the six fields of its document
 * pointer. AddOpenDocument, GetOpenDocument and RemoveDocument all look entries up through
 * FindOpenDocument, so adding a document whose key is already listed replaces that entry instead
 * of storing it twice. DeleteDocuments asks the shared AxWebServicesClient to delete documents on
 * the server with the current user's session ticket, then drops those references from the list.
 */
namespace TelroRen.Web.AxServicesClient
{
	using System;
	using System.Collections;
	using TelroRen.Services.TransferObjects;

	/// <summary>
	/// List of open documents.
	/// </summary>
	public class AxOpenDocuments
	{
		/// <summary>
		/// Holds the raw reply of the last DeleteDocuments call; it is cleared first, so a failed
		/// call leaves it empty.
		/// </summary>
		public string XmlResponse = "";

		private ArrayList _openDocuments = new ArrayList();

		public AxOpenDocuments()
		{
		}

		public void AddOpenDocument(AxServicesDocument doc)
		{
			int inx = FindOpenDocument(doc);
			if(inx < 0)
			{
				_openDocuments.Add(doc);
			}
			else
			{
				// Replacing in place keeps the entry's position, so OpenDocuments stays ordered by
				// when each key was first added.
				_openDocuments[inx] = doc;
			}
		}

		public AxServicesDocument GetOpenDocument(AxServicesDocument doc)
		{
			AxServicesDocument openDoc = null;
			int inx = FindOpenDocument(doc);
			if(inx >= 0)
			{
				openDoc = _openDocuments[inx] as AxServicesDocument;
			}
			return openDoc;
		}

		public void RemoveDocument(AxServicesDocument doc)
		{
			int inx = FindOpenDocument(doc);
			if(inx >= 0)
			{
				_openDocuments.RemoveAt(inx);
			}
		}

		public void RemoveDocument(string docRef)
		{
			for(int i = 0; i < _openDocuments.Count; i++)
			{
				// Compares with case-sensitive string equality and removes only the first match.
				if(((AxServicesDocument)_openDocuments[i]).DocReference == docRef)
				{
					_openDocuments.RemoveAt(i);
					break;
				}
			}
		}

		public int FindOpenDocument(AxServicesDocument doc)
		{
			int inx = -1;
			
			for(int i = 0; i < _openDocuments.Count; i++)
			{
				AxServicesDocument d = (AxServicesDocument)_openDocuments[i];
				// The key comes from the searched document. With a reference such as "R1", only
				// references are compared. With a null or empty reference, pointers are compared
				// instead, and if either pointer is null that entry cannot match, so the result
				// can be -1.
				if(doc.DocReference != null && doc.DocReference.Length > 0)
				{
					if(d.DocReference == doc.DocReference)
					{
						inx = i;
						break;
					}
				}
				else
				{
					if(d.AxDocumentPointer != null && doc.AxDocumentPointer != null 
						&& IsEqualPointers(d.AxDocumentPointer, doc.AxDocumentPointer))
					{
						inx = i;
						break;
					}
				}
			}
			return inx;
		}

		public AxServicesDocument[] OpenDocuments
		{
			// Returns a new array, so changing the list afterwards does not alter arrays already
			// handed out.
			get{return _openDocuments.ToArray(typeof(AxServicesDocument)) as AxServicesDocument[];}
		}

		/// <summary>
		/// delete documents
		/// </summary>
		/// <param name="refs"></param>
		/// <returns></returns>
		public string DeleteDocuments(ArrayList refs)
		{
			XmlResponse = "";
			try
			{
				AxWebServicesClient webClient = AxWebServicesClient.Instance;
				AxServicesUser user = AxWebServicesClient.Instance.CurrentUser;
				// refs must hold only strings, because ToArray(typeof(string)) throws on any other
				// element type.
				string xml = SerializerHelper.ToXml(new AxStringArray(refs.ToArray(typeof(string)) as string[]));
				XmlResponse = webClient.AxWebServices.DeleteDocumentsByRef(user.SessionTicket, xml);
				// Local entries are removed only after the server call has returned; if it throws,
				// the list stays unchanged.
				foreach(string docRef in refs)
				{
					RemoveDocument(docRef);
				}
			}
			catch(System.Web.Services.Protocols.SoapException e)
			{
				throw new AxServicesExceptionDelegate(e);
			}
			catch(Exception ex)
			{
				throw ex;
			}
			return XmlResponse;
		}

		private bool IsEqualPointers(AxDocumentPointer operand1, AxDocumentPointer operand2)
		{
			return (operand1.AppId == operand2.AppId) &&
				(operand1.DataSourceName == operand2.DataSourceName) &&
				(operand1.DocType == operand2.DocType) && 
				(operand1.ObjId == operand2.ObjId) &&
				(operand1.Page == operand2.Page) &&
				(operand1.Version == operand2.Version);
		}
	}
}
