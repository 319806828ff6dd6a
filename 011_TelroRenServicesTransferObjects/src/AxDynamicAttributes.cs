/*
 * Keeps a bitmask of Hidden and Disabled flags for each property, keyed by a string made from the
 * component type's ToString, a colon and the property name. Add ORs flags into the mask and Delete
 * clears them. IsSet, GetAttributes and GetProperties read the masks back, and a key that was
 * never added reads as no flags.
 */
using System;
using System.Collections;
using System.Collections.Specialized;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	public class AxDynamicAttributes
	{
		public enum DynAttribute { Hidden = 0x0001, Disabled = 0x0002 }
		private Hashtable propertyAttributes;

		public AxDynamicAttributes()
		{
			propertyAttributes = new Hashtable();
		}

		/// <summary>
		/// Flags combine per key: adding Hidden (1) and then Disabled (2) to the same key stores 3,
		/// and adding a flag that is already set leaves the mask unchanged.
		/// </summary>
		public void Add(DynAttribute attr, Type component, string propertyName)
		{
			string key = string.Format("{0}:{1}", component.ToString(), propertyName);

			if (propertyAttributes.ContainsKey(key))
			{
				int i = (int)propertyAttributes[key];
				i |= (int)attr;
				propertyAttributes[key] = i;
			}
			else
				propertyAttributes.Add(key, (int)attr);
		}

		/// <summary>
		/// Clearing bits keeps the key even when its mask drops to 0. GetProperties then skips it,
		/// and GetAttributes returns 0 just as for an unknown key. Unknown keys are ignored.
		/// </summary>
		public void Delete(DynAttribute attr, Type component, string propertyName)
		{
			string key = string.Format("{0}:{1}", component.ToString(), propertyName);

			if (propertyAttributes.ContainsKey(key))
			{
				int i = (int)propertyAttributes[key];
				i &= ~(int)attr;
				propertyAttributes[key] = i;
			}
		}

		public bool IsSet(DynAttribute attr, Type component, string propertyName)
		{
			string key = string.Format("{0}:{1}", component.ToString(), propertyName);
			return (propertyAttributes.ContainsKey(key) && ((int)propertyAttributes[key] & (int)attr) != 0);
		}

		public int GetAttributes(Type component, string propertyName)
		{
			string key = string.Format("{0}:{1}", component.ToString(), propertyName);

			if (propertyAttributes.ContainsKey(key))
				return (int)propertyAttributes[key];

			return 0;
		}

		/// <summary>
		/// Returns the full composite keys, not bare property names, of every entry that has any
		/// bit of attr set.
		/// </summary>
		public StringCollection GetProperties(DynAttribute attr)
		{
			StringCollection sc = new StringCollection();

			foreach (string key in propertyAttributes.Keys)
				if (((int)propertyAttributes[key] & (int)attr) != 0)
					sc.Add(key);

			return sc;
		}
	}
}
