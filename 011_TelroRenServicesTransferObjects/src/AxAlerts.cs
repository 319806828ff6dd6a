/*
 * Carries one alert as three XML attributes on an AxAlerts root: a flag word, an integer parameter
 * and a message. Values of AlertType combine by bitwise OR into AlertFlags, which is stored as a
 * plain int.
 */
using System;
using System.Xml.Serialization;
using System.Xml;


namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// A transfer object for alerts
    /// </summary>
    [Serializable]
    [XmlRoot("AxAlerts", Namespace = "http://www.docvendor.example/ax")]
    public class AxAlerts : XmlSerializable
    {
        [Flags]
        public enum AlertType 
        {
            None = 0x00000000,
            AppRestart = 0x00000001
        }

        [XmlAttribute("flags")]
        public int AlertFlags;

        [XmlAttribute("params")]
        public int Parameter;

        [XmlAttribute("msg")]
        public string Message = "";
    
    
        public AxAlerts () {}
        public AxAlerts(int flags, int param, string message)
        {
		    AlertFlags = flags;
		    Parameter = param;
            Message = message;
        }
    }
}
