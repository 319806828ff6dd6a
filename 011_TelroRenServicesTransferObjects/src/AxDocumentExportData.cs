/*
 * Carries the options for one document export: the output format, PDF-specific switches, the form
 * overlay type, annotation handling and a page range, each serialized as an XML attribute. Most
 * options start from field initializers rather than from the constructor, so a fresh instance
 * already has usable defaults. Three nested objects hold image format settings, audit data and IRM
 * policy settings and are written as child elements. None of these child objects is created here,
 * so each stays null until a caller assigns it.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Encapsulates document export data.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: 
	///			<list type="bullet">
	///			<item><see cref="AxUserPrivilegeLevel.ReadOrExport"/> or <see cref="AxUserPrivilegeLevel.Admin"/> on <see cref="AxSystemResource.DlcFolderTree"/> resource :
	///					If not enough privileges, will throw <see cref="AxPrivilegeException"/></item>
	///				<item><see cref="AxAppPrivilegeLevel.Read"/> or <see cref="AxAppPrivilegeLevel.InsertOrUpdate"/> or <see cref="AxAppPrivilegeLevel.DeleteOrExport"/>
	///					or <see cref="AxAppPrivilegeLevel.Admin"/>
	///					on application resource : If not enough privileges, will throw <see cref="AxPrivilegeException"/></item>				 					
	///			</list>
	///			</para>
	/// </remarks>
	[Serializable]
	[XmlRoot("AxDocumentExportData", Namespace="http://www.vendor.example/ax")]
	public class AxDocumentExportData : XmlSerializable
	{
		/// <summary>
		/// Backed by Int16 with explicit values, so the numbers sent on the wire stay fixed even if
		/// members are reordered.
		/// </summary>
		public enum AxExportFormat:Int16
		{
			PDF = 0,
			TIFF = 1,
			XPS = 2,
			IMAGE = 3
		};

		/// <summary>
		/// With no initializer this field takes the enum's zero value, so an untouched instance
		/// exports as PDF.
		/// </summary>
		AxExportFormat		_format;
		bool				_singlePDFFile = false;
		bool				_PDFFileUseLink = true;
		/// <summary>
		/// Starts at FormTypes.None, so no overlay is applied unless a caller picks one.
		/// </summary>
		AxFormOverlayItem.FormTypes _formType = AxFormOverlayItem.FormTypes.None;
		/// <summary>
		/// Defaults to true, so annotations are hidden unless a caller turns this off.
		/// </summary>
		bool				_hideAnnotations = true;
		bool				_PDFForceHideAnnotations = false;
		/// <summary>
		/// Starts empty rather than null, so the pageRange attribute is present with an empty value
		/// when nothing is set.
		/// </summary>
		string				_pageRange = string.Empty;

        [Category("AxDocumentExportData")]
		[Description("Output file format for export")]
		[XmlAttribute("format")]
		[AxDisplayName("Format")]
		public AxExportFormat Format 
		{
			get 
			{
				return this._format;
			}
			set 
			{
				this._format = value;
			}
		}

        [Category("AxDocumentExportData")]
		[Description("This flag indicates whether the value has been set. A value of True indicates that this field is empty.")]
		[XmlAttribute("singlePDFFile")]
		[AxDisplayName("SinglePDFFileOnly")]
		public bool SinglePDFFileOnly 
		{
			get 
			{
				return this._singlePDFFile;
			}
			set 
			{
				this._singlePDFFile = value;
			}
		}

        [Category("AxDocumentExportData")]
		[Description("If True, PDF File contains linked place holder for unmergeable page files.")]
		[XmlAttribute("PDFFileUseLink")]
		[AxDisplayName("PDFFileUseLink")]
		public bool PDFFileUseLink 
		{
			get 
			{
				return this._PDFFileUseLink;
			}
			set
			{
				this._PDFFileUseLink = value;
			}
		}

        [Category("AxDocumentExportData")]
		[Description("Type of the form overlay that needs to be applied to the image.")]
		[XmlAttribute("formtype")]
		[AxDisplayName("FormType")]
		public AxFormOverlayItem.FormTypes FormType 
		{
			get 
			{
				return this._formType;
			}
			set 
			{
				this._formType = value;
			}
		}

        [Category("AxDocumentExportData")]
		[Description("")]
		[XmlAttribute("hideAnnotations")]
		[AxDisplayName("HideAnnotations")]
		public bool HideAnnotations 
		{
			get 
			{
				return this._hideAnnotations;
			}
			set 
			{
				this._hideAnnotations = value;
			}
		}
		
		[Category("AxDocumentExportData")]
		[Description("If True, preserve orginal PDF content without annotations.")]
		[XmlAttribute("pdfForceHideAnnotations")]
		[AxDisplayName("PDFForceHideAnnotations")]
		public bool PDFForceHideAnnotations 
		{
			get 
			{
				return this._PDFForceHideAnnotations;
			}
			set 
			{
				this._PDFForceHideAnnotations = value;
			}
		}


        [Category("AxDocumentExportData")]
		[Description("Array of pages for export")]
		[XmlAttribute("pageRange")]
		[AxDisplayName("PageRange")]
		public string PageRange 
		{
			get 
			{
                return this._pageRange;
			}
			set 
			{
                this._pageRange = value;
			}
		}
		
        /// <summary>
        /// AxDocumentExportData constructor.
        /// </summary>
        /// <remarks>
        /// <para>Required Privilege: None</para>
        /// </remarks>
        public AxDocumentExportData()
		{		
		}		

		/// <summary>
		/// Null unless assigned, and XmlSerializer writes no ImageExportFormatData element for a
		/// null field.
		/// </summary>
		[XmlElement("ImageExportFormatData")]
		[Category("AxDocumentExportData")]
		[Description("")]
		[AxDisplayName("ImageExportFormatData")]
		public AxImageExportFormatData AxImageExportFormatData;

		/// <summary>
		/// Also null by default; it has no Category or Description attributes, so property grids
		/// give it no label or grouping.
		/// </summary>
		[XmlElement("auditData")]
		public AxAuditData AuditData;

		/// <summary>
		/// Null by default, in which case no IrmPolicyInfo element is written.
		/// </summary>
		[XmlElement("IrmPolicyInfo")]
		[Category("AxDocumentExportData")]
		[Description("Irm attributes for performing Irm protection")]
		[AxDisplayName("IrmPolicyInfo")]
		public AxIrmPolicyInfo IrmPolicyInfo;

	}
}
