/*
 * Holds layout settings for a printer friendly rendering: a fit-height flag, horizontal and
 * vertical dpi, the print area size in inches, and four margins. Each value lives in a private
 * field and is exposed by a property serialized under a short XML attribute name such as DpiX or
 * TM. The defaults describe a 150 dpi, 8.5 by 11 inch area with margins of 1.0. Nothing here
 * checks that the margins fit inside the area or that the dpi is positive.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents data to apply at image rendering for printer friendly view.
    /// </summary>
    [Serializable, XmlRoot("PfvData", Namespace="http://www.vendor.example/ax")]
    public class AxPfvData : XmlSerializable
    {
        private bool _fitHeight = true;
        /// <summary>
        /// At the defaults the print area spans 8.5 × 150 = 1275 dots across and 11 × 150 = 1650
        /// dots down.
        /// </summary>
        private double _dpiX = 150.0;
        private double _dpiY = 150.0;
        private double _printX = 8.5;
        private double _printY = 11.0;
        /// <summary>
        /// Units for the margins are not stated in this class; they are plain doubles that default
        /// to 1.0.
        /// </summary>
        private double _topMargin = 1.0;
        private double _bottomMargin = 1.0;
        private double _leftMargin = 1.0;
        private double _rightMargin = 1.0;

        public AxPfvData()
        {
        }

        /// <summary>
        /// Property names start in lowercase and differ from their XML names; for example,
        /// fitHeight is written as FitHt and printAreaInX as InX.
        /// </summary>
        [XmlAttribute("FitHt")]
        [AxDisplayName("fitHeight")]
        [Description("Whether to fit the height.")]
        [Category("AxPfvData")]
        public bool fitHeight
        {
            get
            {
                return (_fitHeight);
            }
            set
            {
                _fitHeight = value;
            }
        }

        /// <summary>
        /// As a double, the dpi may be fractional, and 0 or negative values are accepted unchanged.
        /// </summary>
        [XmlAttribute("DpiX")]
        [AxDisplayName("dpiX")]
        [Description("Horizontal DPI value.")]
        [Category("AxPfvData")]
        public double dpiX
        {
            get
            {
                return (_dpiX);
            }
            set
            {
                _dpiX = value;
            }
        }

        [XmlAttribute("DpiY")]
        [AxDisplayName("dpiY")]
        [Description("Vertical DPI value.")]
        [Category("AxPfvData")]
        public double dpiY
        {
            get
            {
                return (_dpiY);
            }
            set
            {
                _dpiY = value;
            }
        }

        [XmlAttribute("InX")]
        [AxDisplayName("printAreaInX")]
        [Description("Horizontal size of the print area in Inches.")]
        [Category("AxPfvData")]
        public double printAreaInX
        {
            get
            {
                return (_printX);
            }
            set
            {
                _printX = value;
            }
        }

        [XmlAttribute("InY")]
        [AxDisplayName("printAreaInY")]
        [Description("Vertical size of the print area in Inches.")]
        [Category("AxPfvData")]
        public double printAreaInY
        {
            get
            {
                return (_printY);
            }
            set
            {
                _printY = value;
            }
        }

        [XmlAttribute("TM")]
        [AxDisplayName("topMargin")]
        [Description("Top margin.")]
        [Category("AxPfvData")]
        public double topMargin
        {
            get
            {
                return (_topMargin);
            }
            set
            {
                _topMargin = value;
            }
        }

        [XmlAttribute("LM")]
        [AxDisplayName("leftMargin")]
        [Description("Left margin.")]
        [Category("AxPfvData")]
        public double leftMargin
        {
            get
            {
                return (_leftMargin);
            }
            set
            {
                _leftMargin = value;
            }
        }

        [XmlAttribute("BM")]
        [AxDisplayName("bottomMargin")]
        [Description("Bottom margin.")]
        [Category("AxPfvData")]
        public double bottomMargin
        {
            get
            {
                return (_bottomMargin);
            }
            set
            {
                _bottomMargin = value;
            }
        }

        [XmlAttribute("RM")]
        [AxDisplayName("rightMargin")]
        [Description("Right margin.")]
        [Category("AxPfvData")]
        public double rightMargin
        {
            get
            {
                return (_rightMargin);
            }
            set
            {
                _rightMargin = value;
            }
        }
    }
}
