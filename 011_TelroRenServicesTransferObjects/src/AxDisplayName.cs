/*
 * Attribute that carries a substitute display label for a property or field;
 * AxPropertyDescriptor.DisplayName returns its Name in place of the wrapped descriptor's own
 * display name.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	[AttributeUsage (AttributeTargets.Property | AttributeTargets.Field, AllowMultiple=false, Inherited=true), Serializable]
	public class AxDisplayName : System.Attribute
	{
		private string _displayName = "";

		public AxDisplayName(string name)
		{
			_displayName = name;
		}

		public string Name
		{
			get { return _displayName; } 
			set	{ _displayName = value; }
		}

		public override string ToString()
		{
			return _displayName;
		}
	}
}
