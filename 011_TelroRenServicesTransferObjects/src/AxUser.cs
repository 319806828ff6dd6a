/*
 * XML-serializable user record: XmlSerializer writes UserId, UserName and UserFullName as the
 * userId, userName and userFullName attributes of an AxUser root element, with no checks on any
 * value.
 */
using System;
using System.Xml;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
  [Serializable()]
  [XmlRootAttribute("AxUser", Namespace = "http://www.vendor.example/ax")]
  public class AxUser :  XmlSerializable
  {
      public AxUser()
      {
      }

      [XmlAttribute("userId")]
      public int UserId
      {
          get;
          set;
      }
    
      [XmlAttribute("userName")]
      public string UserName
      {
          get;
          set;
      }
    
      [XmlAttribute("userFullName")]
      public string UserFullName
      {
          get;
          set;
      }
  }
}
