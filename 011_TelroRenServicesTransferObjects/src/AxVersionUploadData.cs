/*
 * Carries the settings for uploading an image file as a new version: the file path, a sub-page
 * count, a split flag and the file type, each serialized as an attribute of the
 * AxVersionUploadData root. It shares these members and defaults with AxPageUploadData but has no
 * action or position. Unlike the other request types here, it does not derive from
 * XmlSerializable.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents parameters required to upload a new version image to the Axialis System. 
    /// </summary>
    [Serializable, XmlRoot("AxVersionUploadData", Namespace="http://www.vendor.example/ax")]
    public class AxVersionUploadData
    {
        private string _filePath="";
        /// <summary>
        /// Splitting defaults to on, as in the page upload request.
        /// </summary>
        private bool _splitImg = true;
        private int _subpgCount;
        /// <summary>
        /// No initializer, so FileType holds the enum's zero value until set.
        /// </summary>
        private AXTypes.FileType _fileType;

        public AxVersionUploadData()
        {
        }

        [XmlAttribute("filepath")]
        [AxDisplayName("FilePath")]
        [Description("Full filepath of the uploaded image file.")]
        [Category("AxVersionUploadData")]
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

        [XmlAttribute("subpages")]
        [AxDisplayName("SubpgCount")]
        [Description("Number of sub-pages.")]
        [Category("AxVersionUploadData")]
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

        /// <summary>
        /// Its Category is AxDocumentCreationData, so a property grid groups it apart from the
        /// other AxVersionUploadData settings.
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

        [XmlAttribute("filetype")]
        [AxDisplayName("FileType")]
        [Description("Type of the uploaded image file.")]
        [Category("AxVersionUploadData")]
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
