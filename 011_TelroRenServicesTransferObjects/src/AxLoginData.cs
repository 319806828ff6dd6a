/*
 * Holds one login entry: a data source name, a user name, a password and a features integer, each
 * in a private field and serialized as an attribute of the AxLoginData root. The three strings
 * start empty rather than null, so their attributes appear even when unset, and features starts at
 * 0.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Represents a login entry used on the Login method of the AxServices object.
	/// </summary>
	[Serializable, XmlRoot("AxLoginData", Namespace="http://www.vendor.example/ax")]
	public class AxLoginData : XmlSerializable
	{
		private string _dataSource="";
		private string _usrName="";
		private string _usrPasswd="";
		private int _features;

		public AxLoginData()
		{
		}

		[XmlAttribute("dsn")]
		[AxDisplayName("DataSourceName")]
		[Description("Data source name.")]
		[Category("AxLoginData")]
		public string DataSourceName
		{
			get
			{
				return (_dataSource);
			}
			set
			{
				_dataSource = value;
			}
		}

		[XmlAttribute("name")]
		[AxDisplayName("Name")]
		[Description("User name.")]
		[Category("AxLoginData")]
		public string Name
		{
			get
			{
				return (_usrName);
			}
			set
			{
				_usrName = value;
			}
		}

		[XmlAttribute("password")]
		[AxDisplayName("Password")]
		[Description("User password.")]
		[Category("AxLoginData")]
		public string Password
		{
			get
			{
				return (_usrPasswd);
			}
			set
			{
				_usrPasswd = value;
			}
		}

		/// <summary>
		/// Passed through unchanged; this class gives the integer no meaning and does not check it.
		/// </summary>
		[XmlAttribute("features")]
		[AxDisplayName("Features")]
		[Description("Features to aquire at login.")]
		[Category("AxLoginData")]
		public int Features
		{
			get
			{
				return (_features);
			}
			set
			{
				_features = value;
			}
		}
	}
}
