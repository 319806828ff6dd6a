  /*
   * Produces a temporary XML file that holds an image or text form overlay. Each Generate method
   * picks the first overlay item of its type from the array given at construction. It then
   * downloads that overlay's bytes in chunks through GenerateOverlayFileBytes and
   * DownloadImageStream. Next it copies the item's layout settings and the bytes into an
   * XmlSerializer-annotated class and serializes that as UTF-8 into a file created by
   * Path.GetTempFileName. The store name given at construction goes with every download call. The
   * returned path is null when the array has no item of the requested type.
   */
  using System;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient.AxWebServices;

namespace TelroRen.Web.AxServicesClient
{
	/// <summary>
	/// AxServicesFormOverlay is a wrapper around the remote Web service calls for
	/// form overlays. Generate* methods download the first overlay item of the matching
	/// form type and write it to a temporary XML file.
	/// </summary>
	public class AxServicesFormOverlay
	{
		private AxServicesPage axServicesPage;
		private string storeName;
		private AxFormOverlayItemArray overlayItemArray;

		public AxServicesFormOverlay(AxServicesPage page, string store, AxFormOverlayItemArray itemArray)
		{
			this.axServicesPage = page;
			this.storeName = store;
			this.overlayItemArray = itemArray;
		}

		/// <summary>
		/// The ticket is read from the singleton on each access, so every call uses the session of
		/// the user current at that moment.
		/// </summary>
		private string SessionTicket
		{
			get
			{
				return AxWebServicesClient.Instance.CurrentUser.SessionTicket;
			}
		}
	
		private AxServicesInterface AxWebServices
		{
			get 
			{
				return AxWebServicesClient.Instance.AxWebServices;
			}
		}

		/// <summary>
		/// Method GenerateImageFormOverlayXml downloads the image form overlay through
		/// the Web service and writes it to a temporary XML file.
		/// </summary>
		/// <returns><c>string</c> of complete path to the generated XML file, null on failure.</returns>
		public string GenerateImageFormOverlayXml()
		{
			AxFormOverlayItem item = null;

			// The if statement is the whole loop body, and break keeps the first image item when
			// there are several.
			foreach (AxFormOverlayItem i in this.overlayItemArray.Items) 
				if (i.Type == AxFormOverlayItem.FormTypes.Image) 
				{
					item = i;
					break;
				}
                
			// For example, an array with only text items makes this method return null without
			// calling the server.
			if (item == null) return null;

			Byte[] formOverlayBytes = GenerateOverlayFileBytes(item);
			string returnXmlFilePath = null;

			if (formOverlayBytes != null) 
			{
				ImageFormOverlay imageFormOverlay = new ImageFormOverlay();
            
				imageFormOverlay.FormName = item.Name;
				imageFormOverlay.Left = item.Left;
				imageFormOverlay.Top = item.Top;
				imageFormOverlay.Lpi = item.LPI;
				// The Orient and Unit enum values are written as their member names.
				imageFormOverlay.Orientation = item.Orient.ToString();
				imageFormOverlay.RatioX = item.RatioX;
				imageFormOverlay.RatioY = item.RatioY;
				imageFormOverlay.Units = item.Unit.ToString();
				imageFormOverlay.Cpi = item.CPI;
				imageFormOverlay.FormOverlayFile = formOverlayBytes;

				// GetTempFileName creates an empty file, and FileMode.Create below truncates it.
				// Nothing here deletes the file, so the caller owns it.
				returnXmlFilePath = Path.GetTempFileName();
				XmlSerializer xs = new XmlSerializer(typeof(ImageFormOverlay));
                
				FileStream fs = new FileStream(returnXmlFilePath, FileMode.Create);
				StreamWriter sw = new StreamWriter(fs, System.Text.Encoding.UTF8);
                
				try
				{
					xs.Serialize(sw, imageFormOverlay);
				}
				finally
				{
					// Closing the underlying stream rather than the StreamWriter is how the writer
					// is ended here, also when Serialize fails; Serialize has written the XML out
					// by then.
					fs.Close();
				}
			}
			return returnXmlFilePath;
		}

		public string GenerateTextFormOverlayXml()
		{
			AxFormOverlayItem item = null;

			foreach (AxFormOverlayItem i in this.overlayItemArray.Items) 
				if (i.Type == AxFormOverlayItem.FormTypes.Text) 
				{
					item = i;
					break;
				}
                
			if (item == null) return null;

			Byte[] formOverlayBytes = GenerateOverlayFileBytes(item);
			string returnXmlFilePath = null;

			if (formOverlayBytes != null) 
			{
                TextFormOverlay textFormOverlay = new TextFormOverlay();

                textFormOverlay.FormName = item.Name;
                // The int casts drop any fractional part of the position, so 2.75 becomes 2; the
                // image overlay keeps floats instead.
                textFormOverlay.Left = (int)item.Left;
                textFormOverlay.Top = (int)item.Top;
                textFormOverlay.Orientation = item.Orient.ToString();
                textFormOverlay.FormOverlayFile = formOverlayBytes;
                
                returnXmlFilePath = Path.GetTempFileName();
                XmlSerializer xs = new XmlSerializer(typeof(TextFormOverlay));
                FileStream fs = new FileStream(returnXmlFilePath, FileMode.Create);
                StreamWriter sw = new StreamWriter(fs, System.Text.Encoding.UTF8);

                try
                {
                    xs.Serialize(sw, textFormOverlay);
                }
                finally
                {
                    // As in the image method, closing the FileStream in finally also runs when
                    // Serialize throws.
                    fs.Close();
                }
            }
            return returnXmlFilePath;
            
		}

		/// <summary>
		/// Serializes a name-and-type pointer to XML, asks the client for the server file
		/// reference, and then pulls the file chunk by chunk until the server reports no more.
		/// </summary>
		private Byte[] GenerateOverlayFileBytes(AxFormOverlayItem item)
		{
			Byte[] fileBytes = null;

			try
			{
				AxFormOverlayPointer axFormOverlayPointer = new AxFormOverlayPointer();
                
				axFormOverlayPointer.Name = item.Name;
				axFormOverlayPointer.Type = item.Type;

				// Create the XML required for download.
				string overLayXml = SerializerHelper.ToXml(axFormOverlayPointer);

				// Server file reference of the overlay.
				string fileRef = AxWebServicesClient.Instance.GetFormOverlayFileByName(storeName, overLayXml);

				// Build the byte[] by downloading the file in chunks.
				fileBytes = new byte[0];
                
				AxImageStreamData streamData = new AxImageStreamData();
				// Each request asks for at most 10 * 1024 = 10240 bytes.
				streamData.MaxByte = 10 * 1024;
				streamData.StartByte = 0;
                
				AxImageStreamResult streamResult;
				int currentBytes = 0;
                
				do 
				{
					// Advances past the bytes already received; on the first pass currentBytes is
					// 0. Chunks of 10240, 10240 and 3000 bytes give StartByte values 0, 10240 and
					// 20480, and a final length of 23520.
					streamData.StartByte += currentBytes;

					streamResult = DownloadImageStream(fileRef, streamData);
					currentBytes = streamResult.ByteAmount;

					// Each pass allocates a larger array and copies both the bytes gathered so far
					// and the new chunk into it.
					Byte[] bytes = new Byte[fileBytes.Length + currentBytes];

					Buffer.BlockCopy(fileBytes, 0, bytes, 0, fileBytes.Length);
					// Only ByteAmount bytes are taken from ImageBytes, so anything past that in
					// the reply buffer is ignored.
					Buffer.BlockCopy(streamResult.ImageBytes, 0, bytes, fileBytes.Length, currentBytes);
                                    
					fileBytes = bytes;
                
				} while (streamResult.IsContinue);
			}

			catch (System.Web.Services.Protocols.SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}
			return fileBytes;
		}

		private AxImageStreamResult DownloadImageStream(string fileRef, AxImageStreamData data)
		{
			// Serializes the current StartByte and MaxByte on each call, so the request reflects
			// the loop's latest offset, and deserializes the reply into AxImageStreamResult.
			return (AxImageStreamResult) SerializerHelper.FromXml(AxWebServices.DownloadImageStream(SessionTicket, storeName, fileRef, SerializerHelper.ToXml(data)), typeof(AxImageStreamResult));
		}
	}

	/// <summary>
	/// Serialized as root element TextForm in the namespace given here; the positions are whole
	/// numbers.
	/// </summary>
	[XmlRoot("TextForm", Namespace="http://www.docvendor.example/ax")]
	public class TextFormOverlay 
	{
		[XmlNamespaceDeclarations]
		public XmlSerializerNamespaces xmlns;
        
		public TextFormOverlay() 
		{
			// A field marked XmlNamespaceDeclarations makes XmlSerializer write the "ax" prefix
			// for this namespace on the root.
			xmlns = new XmlSerializerNamespaces(new XmlQualifiedName[] { new XmlQualifiedName("ax", "http://www.docvendor.example/ax") });
		}

		[XmlElement()]
		public string     FormName 
		{ 
			get; 
			set;
		}
        
		[XmlElement()]
		public int        Left 
		{ 
			get; 
			set;
		}

		[XmlElement()]
		public int        Top
		{ 
			get;
			set;
		}
        
		[XmlElement()]
		public string     Orientation
		{ 
			get; 
			set;
		}

		/// <summary>
		/// With DataType base64Binary, the bytes are written as base64 text inside the element.
		/// </summary>
		[XmlElement(DataType="base64Binary")]
		public byte[]     FormOverlayFile 
		{ 
			get; 
			set;
		}
	}

	[XmlRoot("ImageForm", Namespace="http://www.docvendor.example/ax")]
	public class ImageFormOverlay 
	{
		/// <summary>
		/// NonSerialized affects only runtime serialization; XmlSerializer ignores it, so the "ax"
		/// prefix declaration still takes effect.
		/// </summary>
		[NonSerialized]
		[XmlNamespaceDeclarations]
		public XmlSerializerNamespaces xmlns;
        
		public ImageFormOverlay() 
		{
			xmlns = new XmlSerializerNamespaces(new XmlQualifiedName[] { new XmlQualifiedName("ax", "http://www.docvendor.example/ax") });
		}
        
		[XmlElement()]
		public string     FormName 
		{
			get;
			set; 
		}
        
		/// <summary>
		/// Unlike TextFormOverlay, this class keeps position, pitch and ratio values as floats.
		/// </summary>
		[XmlElement()]
		public float      Left 
		{
			get;
			set; 
		}
        
		[XmlElement()]
		public float      Top 
		{
			get;
			set;
		}
        
		[XmlElement()]
		public string     Orientation 
		{
			get;
			set;
		}
        
		[XmlElement()]
		public float      Cpi 
		{
			get;
			set;
		}
        
		[XmlElement()]
		public float      Lpi 
		{
			get;
			set;
		}
        
		[XmlElement()]
		public string     Units 
		{
			get;
			set;
		}
        
		[XmlElement()]
		public float      RatioX 
		{
			get;
			set;
		}
        
		[XmlElement()]
		public float      RatioY 
		{
			get;
			set;
		}
        
		[XmlElement(DataType="base64Binary")]
		public Byte[]     FormOverlayFile 
		{ 
			get;
			set;
		}
	}
}
