/*
 * Pairs a parameter's type and name with a value. The two-argument constructor fills in type and
 * name and leaves Value null until it is set.
 */
using System;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	public class MethodParameter
	{
		#region Data member
		private System.Type _type;
		private string _name;
		private object _val;
		#endregion

		#region Properties
		public Type Type
		{
			get { return _type; }
			set { _type = value; }
		}

		public string Name
		{
			get { return _name; }
			set { _name = value; }
		}

		public object Value
		{
			get { return _val; }
			set { _val = value; }
		}
		#endregion

		#region Constructor
		public MethodParameter()
		{
		}

		public MethodParameter(Type type, string name)
		{
			_type = type;
			_name = name;
		}
		#endregion
	}
}
