using System;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Shared server enumerated types.
	/// </summary>
	[Serializable]
	public class AXTypes
	{
		/// <summary>
		/// Additional data provider features.
		/// </summary>
		[Flags]
		public enum AxFeature : uint
		{
			/// <summary>
			/// Flag values combine bitwise; aliases share a bit with the name they equal, so both
			/// names test true together.
			/// </summary>
			None = 0x0000,
			RequestFullTextSearch = 0x0001,
			FullTextSearchVerity = RequestFullTextSearch,
			FullTextSearchProIndex = 0x0002,
			RequestImageProcessing = 0x0004,
			ImageProcessing = RequestImageProcessing,
			OCR = 0x0008,
			/// <summary>
			/// Still defined so existing values keep their meaning; 0x0020 through 0x0080 are
			/// unused.
			/// </summary>
			[Obsolete("ERMX document features are always enabled")]
			ERMXDocuments = 0x0010,
			Retention = 0x0100,
			RMTransfer = 0x0200,
			CenteraRetention = 0x0400,
			SoftwareRetention = 0x0800,
			CernerMMF = 0x1000
		};

		/// <summary>
		/// Document field types.
		/// </summary>
		public enum FieldType : short
		{
			Text		= 0,
			Integer		= 1,
			Number		= 2,
			Date		= 3,
			Time		= 4,
			Timestamp	= 5,
			SSN			= 6,
			Telephone	= 7,
			ZipCode		= 8,
			Currency	= 9,
			Boolean		= 10,
			UserList	= 11,
			Custom		= 300,
		};

		/// <summary>
		/// File types used during document storage.
		/// </summary>
		public enum FileType
		{
			FT_UNKNOWN					= 0,
			FT_Text						= 1,		// 8位无格式文件, ASCII
			FT_CompressedText			= 2,		// 压缩的ASCII
			FT_ForeignFile				= 3,		// 外部文件
			FT_OLE						= 4,		// OLE2.0

			FT_RTF						= 5,		// RFT
			FT_HTML						= 6,		// HTML
			FT_PDF						= 7,		// PDF
			FT_IMAGE					= 8,		// 图象文件

			/// <summary>
			/// Annotation uses 255, apart from the content types 1..8.
			/// </summary>
			FT_Annotation				= 255,		// 批注
		};

		/// <summary>
		/// Document types.
		/// </summary>
		public enum DocumentType
		{
			/// <summary>
			/// No explicit values, so reordering members changes the numbers sent.
			/// </summary>
			Document,
			Report
		}

		/// <summary>
		/// Image quality types.
		/// </summary>
		public enum ImageRenderingTarget
		{
			ImageView = 0,			// default.
			Thumbnail = 1,
			PrinterFriendlyView = 2
		}; 
			
		/// <summary>
		/// Image data types.
		/// </summary>
		public enum ImageTypes
		{
			IFT_UNKNOWN			=0,
			IFT_BMP				=1,
			IFT_TIFF			=2,
			IFT_TGA				=3,
			IFT_GIF				=4,
			IFT_PCX				=5,
			IFT_DCX				=6,
			IFT_JPEG			=7,
			IFT_RASTER			=8,
			IFT_MACPAINT		=9,
			IFT_LASERDATA		=10
		}

		/// <summary>
		/// Upload page after.
		/// </summary>
		public enum PageUploadAction
		{
			InsertBefore,
			InsertAfter,
			Replace
		}

		/// <summary>
		/// This member is simply an information holder and provider for the type of column
		/// that needs to be created on the client side.
		/// </summary>
		public enum QueryColumnType
		{
			FieldValueColumn,
			SelectionColumn,
			ItemIconColumn,
			AttributeColumn,
			ThumbnailColumn
		}

		/// <summary>
		/// QueryRetentionType is used to specify retention search options.
		/// </summary>
		public enum QueryRetentionType
		{
			AllIncludingRetention,
			AllExcludingRetention,
			OnlyUnderRetention,
			OnlyOnRetentionHold,
			OnlyUnderRetentionNotOnHold
		}

		/// <summary>
		/// QueryType describes query execution options.
		/// </summary>
		public enum QueryType
		{
			Normal,
			CAQ,
			Report
		}

		/// <summary>
		/// Rm client file types.
		/// </summary>
		public enum RmFileAction
		{
			FileForRetention	= 0,
			Classify			= 1,
			Unknown				= 2
		}

		/// <summary>
		/// SortOrder is used to indicate the sort order for individual fields.
		/// </summary>
		public enum SortOrder
		{
			/// <summary>
			/// None is 2, not 0, so a default-initialized SortOrder means Ascending.
			/// </summary>
			Ascending   = 0,
			Descending  = 1,
			None        = 2
		}

		/// <summary>
		/// Supported data service providers.
		/// </summary>
		public enum DataProvider
		{
			ApplicationXtender,
			RecordsManager
		}

		#region Built-in applications
		/// <summary>
		/// Reserved application names beginning with an underscore.
		/// </summary>
		public const string FormsApp = "_FORMS";
		public const string RubberStampsApp = "_RSTAMP";
		#endregion
	}
}
