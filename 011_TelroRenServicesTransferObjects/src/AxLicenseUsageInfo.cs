/*
 * Describes one license as named string entries kept in the inherited attribute collection rather
 * than in fields. Each property reads or writes the entry whose key is the name of a private enum
 * member, converting between text and an enum, a bool or an unsigned count. All properties are
 * XmlIgnore, so only what the base collection serializes reaches XML; the typed properties are
 * views over those entries. The nested public enum assigns each license kind a fixed numeric code.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents data returned for a single license.
    /// </summary>
    [Serializable, XmlRoot("AxLicenseInfo", Namespace = "http://www.vendor.example/ax")]
    public class AxLicenseUsageInfo : AxAttributeCollection
    {
        public AxLicenseUsageInfo()
        {
        }

        [XmlIgnore]
        public string LicenseName
        {
            get
            {
                return this[AttributeIDs.LicenseName.ToString()];
            }
            set
            {
                this[AttributeIDs.LicenseName.ToString()] = value;
            }
        }

        [XmlIgnore]
        public AxLicenseType LicenseType
        {
            get
            {
                // Falls back to AX_Users, not Unknown, when the stored text is empty.
                AxLicenseType retVal = AxLicenseType.AX_Users;
                string strVal = this[AttributeIDs.LicenseType.ToString()];
                if (strVal.Length > 0)
                {
                    // Enum.Parse here ignores case and accepts either a member name such as
                    // "ax_ocr" or a number such as "4". Text that matches no name and is not
                    // numeric throws ArgumentException.
                    retVal = (AxLicenseType)Enum.Parse(typeof(AxLicenseType), strVal, true);
                }
                return retVal;
            }
            set
            {
                // Stores the member name, for example "AX_OCR" rather than "4", which the getter
                // parses back to the same value.
                this[AttributeIDs.LicenseType.ToString()] = value.ToString();
            }
        }

        [XmlIgnore]
        public bool EvaluationLicense
        {
            get
            {
                // The second argument is the default handed to the base collection's helper, here
                // false; the count properties below pass 0.
                return (GetBooleanValue(AttributeIDs.EvaluationLicense.ToString(), false));
            }
            set
            {
                // bool.ToString writes "True" or "False", which is the text the boolean getter
                // reads back through the base helper.
                this[AttributeIDs.EvaluationLicense.ToString()] = value.ToString();
            }
        }

        [XmlIgnore]
        public bool CountedLicense
        {
            get
            {
                return (GetBooleanValue(AttributeIDs.CountedLicense.ToString(), false));
            }
            set
            {
                this[AttributeIDs.CountedLicense.ToString()] = value.ToString();
            }
        }

        [XmlIgnore]
        public uint MaxUsers
        {
            get
            {
                return (GetUintValue(AttributeIDs.MaxUsers.ToString(), 0));
            }
            set
            {
                // Written as the decimal text of the unsigned value, so for example 25 becomes
                // "25".
                this[AttributeIDs.MaxUsers.ToString()] = value.ToString();
            }
        }

        [XmlIgnore]
        public uint CurUsers
        {
            get
            {
                return (GetUintValue(AttributeIDs.CurUsers.ToString(), 0));
            }
            set
            {
                this[AttributeIDs.CurUsers.ToString()] = value.ToString();
            }
        }

        /// <summary>
        /// Kept as raw text with no date parsing, so the getter returns exactly the string that was
        /// stored.
        /// </summary>
        [XmlIgnore]
        public string ExpirationDate
        {
            get
            {
                return (this[AttributeIDs.ExpirationDate.ToString()]);
            }
            set
            {
                this[AttributeIDs.ExpirationDate.ToString()] = value;
            }
        }

        /// <summary>
        /// Members serve only as keys through ToString, so the key is the member name, such as
        /// "MaxUsers". Renaming a member changes the key and loses entries stored under the old
        /// name.
        /// </summary>
        private enum AttributeIDs
        {
            LicenseName,
            LicenseType,
            EvaluationLicense,
            CountedLicense,
            MaxUsers,
            CurUsers,
            ExpirationDate
        }

        /// <summary>
        ///  License type
        /// </summary>
        public enum AxLicenseType
        {
            /// <summary>
            /// Codes are explicit and have gaps, so each number stays fixed even if members are
            /// added or reordered. Unknown is 0 and All is 9999.
            /// </summary>
            Unknown = 0,
            AX_Users = 1,	// Image
            AX_FullText = 3,	// Fulltext
            AX_OCR = 4,	// OCR
            AX_VerityFullText = 6,	// Verity Fulltext
            Image_Processing = 7,	// Image Processing
            AX_VerityServer = 8,	// RDC-IDX (RDC indexing)
            AX_ProIdxServer = 9,		// Prolink Indexing Server
            ERMX_Server = 30,	// e-RMX
            ERMX_AFP = 33,
            ERMX_METACODE = 34,
            ERMX_PCL = 35,
            ERMX_PDF = 36,
            ERMX_BIGateway = 37,
            SX_Users = 50,	// Storage
            WX_ReadOnlyUsers = 61,	// Web Access
            WFX_Users = 70,	// Workflow
            WFX_BPInstall = 71,	// Process Builder
            WFX_ProcessBuilder = 72,	// Process Builder
            WFX_AccountsPayable = 73,	// Accounts Payable
            WFX_DocumentRouting = 74,	// Document Routing
            Services = 127,	// Services
            RX_Reintegration = 130,
            RX_Extraction = 131,
            RecordsManager = 140,	// Records Manager
            RetentionAdmin = 141,	// RM Admin
            CenteraRetention = 142,	// RM Centera Retention
            RecordsManagerAdmin = 143,	// RM Rmgr GUI
            RecordsManagerAdditionalAdmin = 144,
            RecordsManagerDeveloper = 145,	// RM Rmgr GUI
            SoftwareRetention = 146,
            SAP = 150,
            Sharescan = 151,
            QSP = 152,
            Ascent = 153,
            CernerMMF = 154,
            Office = 155,
            Language_French = 160,	// French language
            Language_German = 161,	// German language
            Language_Spanish = 162,	// Spanish language
            Language_Italian = 163,	// Italian language
            Language_BrazilianPortuguese = 164,	// Brazilian Portuguese language
            Language_Chinese = 165,	// Chinese language
            SharepointWebParts = 170,
            SharepointIntegration = 171,
            Connector = 180,
            AX_xPloreFullText = 181,      // Full text xPlore
            AX_xPloreServer = 182,        // xPlore indexing

            All = 9999
        }

    }
}
