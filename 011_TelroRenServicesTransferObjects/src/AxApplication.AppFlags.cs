namespace TelroRen.Services.TransferObjects
{
	partial class AxApplication
	{
		/// <summary>
		/// This enum describes all the flag bits associated with an application. These flags control
		/// workflow settings such as whether to use locking, auditing, and history for a document class
		/// </summary>
		public enum AppFlags : int
		{
			/// <summary>
			/// Each flag is a single bit, so values combine with bitwise OR and are tested with AND
			/// against FlagsEx.
			/// </summary>
			DUP_INDEX		= 0x00000001,	// Duplicate index data.   						(1)
			DLS 			= 0x00000002,	// Activated DLS									(2) NOT USED ANYMORE
			AUTOINDEX		= 0x00000004,	// Auto index function activated					(4) NOT USED ANYMORE
			REFFILES 		= 0x00000008,	// Reference IX data to image file in cache		(8)
			/// <summary>
			/// UNIQUEKEY and DUP_INDEX are separate bits, and nothing in these types prevents both
			/// from being set.
			/// </summary>
			UNIQUEKEY		= 0x00000010,	// Unique index data								(16)
			CLUSTINDEX		= 0x00000020,	// 													(32)
			DOCRESERVED		= 0x00000040,	// COLD same as reserved documents					(64) NOT USED ANYMORE
			PROMPTCHKOUT	= 0x00000080,	// Prompt User to store Comment by check out		(128)
			CHKOUTCOMMENT	= 0x00000100,	// Prompt User to enter comment at check out		(256)
			CHKINCOMMENT	= 0x00000200,	// Prompt User to enter comment at check in			(512)
			HIPAACOMMENT	= 0x00000400,	// COLD displays the Hipaa Comments at logon		(1024)
			DOCUMENTSIGNING = 0x00000800,	// COLD when applied to a COLD application can hold signature and signatorie sigings metadata			(2048)
			RETENTION		= 0x00001000,	// Enterprise Mode: The document is part of a records management process, disables deletion for the document	(4096)
			RMTRANSFER		= 0x00002000,	// Enterprise Mode: Flag that signifies this document can be transferred to another content management system	(8192)
			CENTERA			= 0x00004000,	// Enterprise Mode: Flag that signifies documents will be transfered to Centera	(16384)
			IRM_OPTIONAL	= 0x00008000,	// Flag that signifies documents may be protected with Rights Management encryption	(32768)
			SOFT_RETENTION	= 0x00010000,	// Flag that signifies documents will have a "Flag" set that but will allow users to still delete them, enforcement of deletion policies will be up to the storage system	(65536)
			EDB				= 0x00020000,	// Flag that signifies app will contain encrypted data fields	(131072)
			/// <summary>
			/// Bits from here up lie above 0x7fff, so the legacy Flags property always drops them;
			/// read FlagsEx instead.
			/// </summary>
			IRM_REQUIRED	= 0x00040000,	// Flag that signifies documents will be protected with Rights Management encryption	(262144)
		}
	}
}
