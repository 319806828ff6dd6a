/*
 * Serializable list of AxUser records carrying a total attribute. The constructor starts UsersData
 * empty rather than null. Total is set separately, so nothing keeps it equal to the list's count.
 */
using System;
using System.Xml;
using System.Collections.ObjectModel;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
  [Serializable()]
  [XmlRootAttribute("AxUserArray", Namespace = "http://www.vendor.example/ax")]
  public class AxUserCollection :  XmlSerializable
  {
      public AxUserCollection()
      {
          this.UsersData = new Collection<AxUser>();
      }

      [XmlAttribute("total")]
      public int Total
      {
          get;
          set;
      }

      [XmlArray("AxUsers")]
      public Collection<AxUser> UsersData
      {
          get;
          set;
      }
  }
}
