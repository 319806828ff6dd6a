  /*
   * Holds one AxPage and offers two remote image calls: one fetches a whole image file and one
   * fetches a single byte range of an image. Each call serializes its request objects to XML,
   * sends them with the current session ticket, and deserializes the reply. The raw reply goes
   * into the thread-static XmlResponse, which is reset to empty before the call.
   */
  using System;
using System.Web.Services.Protocols;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient.AxWebServices;

namespace TelroRen.Web.AxServicesClient
{
	public class AxServicesPage
	{
		// Static outputs for integration tool, one per thread so concurrent calls keep their own reply
		[ThreadStatic]
		public static string XmlResponse;

		private AxPage _DocPage;
        
		public AxServicesPage(AxPage docPage)
		{
			_DocPage = docPage;
		}

		public AxPage AxPage
		{
			get
			{
				return _DocPage;
			}
		}
        
		/// <summary>
		/// The image is chosen by fileData alone; the stored page is not sent.
		/// </summary>
		public AxImageFileResult GetPageImageFile(AxImageFileData fileData)
		{
			AxImageFileResult imageFileResult = null;

			XmlResponse = "";

			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;
                
				string imageFileDataXml = SerializerHelper.ToXml(fileData);

				XmlResponse = axWebServices.GetImageFile(axWebServicesUser.SessionTicket, imageFileDataXml);

				imageFileResult = SerializerHelper.FromXml(XmlResponse, typeof(AxImageFileResult)) as AxImageFileResult;

			}

			catch (SoapException soapException)
			{
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}

			return imageFileResult;
		}



		/// <summary>
		/// streamData carries StartByte and MaxByte. A caller reads a whole image by repeating the
		/// call with StartByte advanced by each ByteAmount while IsContinue is set, as
		/// GenerateOverlayFileBytes does for overlays.
		/// </summary>
		public AxImageStreamResult GetPageImageStream(AxImageFileData fileData, AxImageStreamData streamData) 
		{
			AxImageStreamResult imageStreamResult = null;

			XmlResponse = "";

			try
			{
				AxServicesInterface axWebServices = AxWebServicesClient.Instance.AxWebServices;
				AxServicesUser axWebServicesUser = AxWebServicesClient.Instance.CurrentUser;
                
				string imageFileDataXml = SerializerHelper.ToXml(fileData);
				string imageStreamDataXml = SerializerHelper.ToXml(streamData);

				XmlResponse = axWebServices.GetImageStream(axWebServicesUser.SessionTicket, imageFileDataXml, imageStreamDataXml);

				imageStreamResult = SerializerHelper.FromXml(XmlResponse, typeof(AxImageStreamResult)) as AxImageStreamResult;
                
			}

			catch (SoapException soapException)
			{
				// SOAP faults are wrapped in AxServicesExceptionDelegate; other exceptions are
				// rethrown.
				throw new AxServicesExceptionDelegate(soapException);
			}

			catch (Exception exception)
			{
				throw exception;
			}

			return imageStreamResult;
		}
	}
}
