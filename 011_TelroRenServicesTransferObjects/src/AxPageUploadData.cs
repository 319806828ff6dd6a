/*
 * Carries the settings for uploading an image file as a new page: the file path, an upload action,
 * the 1-based target position, whether to split a multi-page image, a sub-page count and the file
 * type. Each property stores its private field and is serialized as an attribute of the
 * AxImgUploadData root, without range checks.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents parameters required to upload a new page image to the Axialis System. 
    /// Page can be created by uploading an image.
    /// </summary>
    [Serializable, XmlRoot("AxImgUploadData", Namespace="http://www.vendor.example/ax")] 
    public class AxPageUploadData : XmlSerializable 
    {
        private string _filePath="";
        /// <summary>
        /// Defaults to 1, the first position in 1-based numbering. Zero or negative values are not
        /// rejected here.
        /// </summary>
        private int _pos = 1;
        /// <summary>
        /// Splitting is on unless the caller turns it off.
        /// </summary>
        private bool _splitImg = true;
        private int _subpgCount;
        /// <summary>
        /// Action and FileType have no initializer, so each holds its enum's zero value until set.
        /// </summary>
        private AXTypes.PageUploadAction _act;
        private AXTypes.FileType _fileType;

        public AxPageUploadData()
        {
        }

        [XmlAttribute("filepath")]
        [AxDisplayName("FilePath")]
        [Description("Full filepath of an image file you want to upload as a page.")]
        [Category("AxPageUploadData")]
        public string FilePath
        {
            get
            {
                return (_filePath);
            }
            set
            {
                _filePath = value;
            }
        }

        [XmlAttribute("act")]
        [AxDisplayName("Action")]
        [Description("Type of actions for image uploading.")]
        [Category("AxPageUploadData")]
        public AXTypes.PageUploadAction Action
        {
            get
            {
                return (_act);
            }
            set
            {
                _act = value;
            }
        }

        [XmlAttribute("pos")]
        [AxDisplayName("Position")]
        [Description("1-based page position in a document.")]
        [Category("AxPageUploadData")]
        public int Position
        {
            get
            {
                return (_pos);
            }
            set
            {
                _pos = value;
            }
        }

        /// <summary>
        /// Its Category is AxDocumentCreationData rather than AxPageUploadData, so a property grid
        /// lists it in a separate group from the other upload settings.
        /// </summary>
        [XmlAttribute("splitimg")] 
        [AxDisplayName("SplitImagePages")] 
        [Description("Split image into multiple pages.")] 
        [Category("AxDocumentCreationData")]
        public bool SplitImagePages
        {
            get
            {
                return (_splitImg);
            }
            set
            {
                _splitImg = value;
            }
        }

        /// <summary>
        /// Defaults to 0, and nothing here ties it to the actual contents of the file.
        /// </summary>
        [XmlAttribute("subpages")]
        [AxDisplayName("SubpgCount")]
        [Description("Number of sub-pages in the image file.")]
        [Category("AxPageUploadData")]
        public int SubpgCount
        {
            get
            {
                return (_subpgCount);
            }
            set
            {
                _subpgCount = value;
            }
        }

        [XmlAttribute("filetype")]
        [AxDisplayName("FileType")]
        [Description("Type of the uploaded image file.")]
        [Category("AxPageUploadData")]
        public AXTypes.FileType FileType
        {
            get
            {
                return (_fileType);
            }
            set
            {
                _fileType = value;
            }
        }
    }
}
