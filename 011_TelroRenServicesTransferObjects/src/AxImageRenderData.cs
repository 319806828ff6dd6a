/*
 * Carries the parameters of one page-image rendering request as an XML-serializable object: which
 * page version and sub-page to draw, at what zoom, for which target, with which form overlay, and
 * how a printer friendly view is laid out. Scalar settings become attributes of the
 * AxImgRenderData root, while the audit data and the printer friendly settings become child
 * elements. Each property only stores and returns its backing field, with no range checks. The
 * constructor fixes the starting values, which a caller or the deserializer then overwrites.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents parameters required to perform image rendering for the Axialis System. 
    /// </summary>
    [Serializable, XmlRoot("AxImgRenderData", Namespace="http://www.vendor.example/ax")]
    public class AxImageRenderData : XmlSerializable
    {
        /// <summary>
        /// Public field, so XmlSerializer writes it as the auditData child element. The constructor
        /// leaves it null, and XmlSerializer omits a null element from the output.
        /// </summary>
        [XmlElement("auditData")]
        public AxAuditData AuditData;
        /// <summary>
        /// Private backing fields are not serialized directly; they reach XML only through their
        /// public properties.
        /// </summary>
        private string _pageRef = "";
        private short _ver;
        private int _subpg;
        private AxFormOverlayItem.FormTypes _formType = AxFormOverlayItem.FormTypes.None;
        private int _zoomPercent = 100;
        private AXTypes.ImageRenderingTarget _renderTarget;
        private bool _textView;
        private bool _COLDWithOverlay;
        private AxPfvData _pfvData;
        /// <summary>
        /// Starts true, while TextView and COLDWithOverlay start false.
        /// </summary>
        private bool _outputToUserPath = true;

        /// <summary>
        /// The constructor sets PageRef to null, replacing the empty string from its field
        /// initializer. It sets RenderTarget explicitly to ImageView instead of leaving the field's
        /// default. It gives PfvData a fresh instance, so the nested print settings are never null
        /// after construction.
        /// </summary>
        public AxImageRenderData()
        {
            // XmlSerializer omits a null string attribute, so an object built here without a
            // PageRef writes no pageref attribute at all.
            PageRef = null;
            AuditData = null;
            Version = 0;
            SubPage = 0;
            FormType = AxFormOverlayItem.FormTypes.None;
            ZoomPercent = 100;
            RenderTarget = AXTypes.ImageRenderingTarget.ImageView;
            // The new AxPfvData brings its own defaults (150 dpi, an 8.5 by 11 area, margins of
            // 1.0), which apply unless the request overrides them.
            PfvData = new AxPfvData();
        }

        /// <summary>
        /// Serialized as the pageref attribute. The ComponentModel Description and Category
        /// attributes only affect how a property grid presents it.
        /// </summary>
        [XmlAttribute("pageref")]
        [AxDisplayName("PageRef")]
        [Description("Object reference string identifying a page.")]
        [Category("AxPageRenderData")]
        public string PageRef
        {
            get
            {
                return (_pageRef);
            }
            set
            {
                _pageRef = value;
            }
        }
                
        /// <summary>
        /// Held as a 16-bit short, so values above 32767 cannot be carried. A new object holds 0
        /// until the caller sets it.
        /// </summary>
        [XmlAttribute("ver")]
        [AxDisplayName("Version")]
        [Description("1-based version number.")]
        [Category("AxPageRenderData")]
        public short Version
        {
            get
            {
                return (_ver);
            }
            set
            {
                _ver = value;
            }
        }

        [XmlAttribute("subpage")]
        [AxDisplayName("SubPage")]
        [Description("1-based Sub-page index.")]
        [Category("AxPageRenderData")]
        public int SubPage
        {
            get
            {
                return (_subpg);
            }
            set
            {
                _subpg = value;
            }
        }

        [XmlAttribute("formtype")]
        [AxDisplayName("FormType")]
        [Description("Type of the form overlay that needs to be applied to the image.")]
        [Category("AxPageRenderData")]
        public AxFormOverlayItem.FormTypes FormType
        {
            get
            {
                return (_formType);
            }
            set
            {
                _formType = value;
            }
        }

        /// <summary>
        /// Defaults to 100 both from the field and from the constructor. No bounds are enforced, so
        /// 0 or negative values pass through unchanged.
        /// </summary>
        [XmlAttribute("zoom")]
        [AxDisplayName("ZoomPercent")]             
        [Description("Zoom percentage.")]
        [Category("AxPageRenderData")]
        public int ZoomPercent
        {
            get
            {
                return (_zoomPercent);
            }
            set
            {
                _zoomPercent = value;
            }
        }

        [XmlAttribute("target")]
        [AxDisplayName("RenderTarget")]             
        [Description("Specify the rendering target.")]
        [Category("AxPageRenderData")]
        public AXTypes.ImageRenderingTarget RenderTarget 
        {
            get
            {
                return (_renderTarget);
            }
            set
            {
                _renderTarget = value;
            }
        }

        [XmlAttribute("txtview")]
        [AxDisplayName("TextView")]             
        [Description("Whether to retrieve the text view of a page version image.")]
        [Category("AxPageRenderData")]
        public bool TextView
        {
            get
            {
                return (_textView);
            }
            set
            {
                _textView = value;
            }
        }

        /// <summary>
        /// The XML attribute name asciioncold differs from the property name, and it is the XML
        /// name that appears in serialized data.
        /// </summary>
        [XmlAttribute("asciioncold")]
        [AxDisplayName("COLDWithOverlay")]             
        [Description("Whether to merge an ASCII overlay on top of the COLD image.")]
        [Category("AxPageRenderData")]
        public bool COLDWithOverlay
        {
            get
            {
                return (_COLDWithOverlay);
            }
            set
            {
                _COLDWithOverlay = value;
            }
        }

        /// <summary>
        /// ExpandableObjectConverter lets a property grid show the nested print settings as an
        /// expandable node. In XML they form a PfvData child element.
        /// </summary>
        [XmlElement("PfvData")]
        [AxDisplayName("PfvData")]
        [Description("Data for rendering image for printer friendly view.")]
        [Category("AxPageRenderData")]
        [TypeConverter(typeof(ExpandableObjectConverter))]
        public AxPfvData PfvData
        {
            get
            {
                return (_pfvData);
            }
            set
            {
                _pfvData = value;
            }
        }

        /// <summary>
        /// Serialized under the attribute name FileOut, not OutputToUserPath, so XML producers must
        /// use that name.
        /// </summary>
        [XmlAttribute("FileOut")]
        [AxDisplayName("OutputToUserPath")]
        [Description("Whether to ouput image file into user path if file is ready right away with asynchronios reqiest")]
        [Category("AxDocumentCreationData")]
        public bool OutputToUserPath
        {
            get
            {
                return (_outputToUserPath);
            }
            set
            {
                _outputToUserPath = value;
            }
        }
    }
}
