/*
 * Groups an application's field list, ODMA field list and query list under its id for XML
 * transfer. AxApplicationDataCollection gathers several of these inside one AxAppData array
 * element.
 */
using System;
using System.Xml.Serialization;
using System.Xml;
using System.Xml.Schema;
using System.Collections.ObjectModel;


namespace TelroRen.Services.TransferObjects
{
    [Serializable]
	[XmlRoot("AxApplicationsData", Namespace = "http://www.docvendor.example/ax")]
    public class AxApplicationDataCollection : XmlSerializable
    {
        [XmlArray("AxAppData")]
        public Collection<AxApplicationData> AppsData
        {
            get;
            set;
        }

        public AxApplicationDataCollection()
        {
            // The collection starts empty rather than null, so callers can add items at once, and
            // an empty list still writes the array element.
            AppsData = new Collection<AxApplicationData>();
        }
    }

    [Serializable]
    [XmlRoot("AxAppData", Namespace = "http://www.docvendor.example/ax")]
    public class AxApplicationData : XmlSerializable
	{
        [XmlAttribute("id")]
        public Int16 Id
        {
            get;
            set;
        }

        [XmlElement("Fields")]
        public AxApplicationFieldArray Fields
        {
            get;
            set;
        }

        [XmlElement("OdmaFields")]
        public AxApplicationFieldArray OdmaFields
        {
            get;
            set;
        }

        [XmlElement("Queries")]
        public AxApplicationQueryArray Queries
        {
            get;
            set;
        }

        /// <summary>
        /// Fields, OdmaFields and Queries stay null here, and the serializer omits each one until
        /// it is assigned.
        /// </summary>
        public AxApplicationData()
        {
        }
    }
}
