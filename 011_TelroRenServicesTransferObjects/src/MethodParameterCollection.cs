/*
 * Keeps an ordered list of MethodParameter entries that can be filled from a method's signature by
 * AddRange, looked up or replaced by name through the indexer, and turned into an argument array
 * by ToArray. ToArray follows insertion order, so values line up with a method's arguments only
 * when entries were added in signature order, as AddRange does.
 */
using System;
using System.Collections;
using System.Reflection;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	public class MethodParameterCollection : IEnumerable
	{
		#region Data member
		private ArrayList _params = new ArrayList();
		#endregion
		
		public MethodParameterCollection()
		{
		}
		
		#region IEnumerable implementation
		public IEnumerator GetEnumerator()
		{
			return (IEnumerator) new MethodParameterCollectionEnumerator(this);
		}
		#endregion

		#region Dynamic properties
		/// <summary>
		/// The getter returns the first entry whose Name matches, or null. The setter replaces that
		/// first match in place, keeping its position, or appends value when none matches. The
		/// stored item is value itself, even if its Name differs from propName.
		/// </summary>
		public MethodParameter this[string propName]
		{
			get
			{
				MethodParameter	retVal = null;

				foreach (MethodParameter param in _params)
					if (param.Name == propName) 
					{
						retVal = param; 
						break;
					}
					
				return retVal;
			}

			set
			{
				MethodParameter	retVal = null;

				foreach (MethodParameter param in _params)
					if ( param.Name == propName) 
					{
						retVal = param; 
						break;
					}
					
				if ( retVal != null )
					_params[_params.IndexOf(retVal)] = value;
				else
					Add(value);
			}
		}
		#endregion

		#region Helper methods
		public void Add(MethodParameter param)
		{
			_params.Add(param);
		}

		public void AddRange(MethodInfo method)
		{
			foreach (ParameterInfo p in method.GetParameters())
			{
				MethodParameter mp = new MethodParameter(p.ParameterType, p.Name);
				_params.Add(mp);
			}
		}

		public ArrayList Parameters
		{
			get { return _params; }
		}

		/// <summary>
		/// An empty collection returns null rather than an empty array. Otherwise each slot holds
		/// that entry's Value, which is null where none was set.
		/// </summary>
		public object[] ToArray()
		{
			if (_params.Count > 0)
			{
				object[] parameters = new object[_params.Count];

				for (int i=0; i<_params.Count; i++)
				{
					MethodParameter param = (MethodParameter)_params[i];
					parameters[i] = param.Value;
				}

				return parameters;
			}

			return null;
		}
		#endregion

		/// <summary>
		/// Walks the live Parameters list by index, starting from -1. Count is read on every
		/// MoveNext, so items added during iteration are visited.
		/// </summary>
		[Serializable]
		public class MethodParameterCollectionEnumerator : IEnumerator
		{
			#region Data member
			int _currentItem = -1;
			MethodParameterCollection _params;
			#endregion

			public MethodParameterCollectionEnumerator(MethodParameterCollection paramList)
			{
				_params = paramList;
			}

			#region IEnumerator implementation
			public void Reset()
			{
				_currentItem = -1;
			}

			public object Current
			{
				get 
				{ 
					return _params.Parameters[_currentItem]; 
				}
			}

			public bool MoveNext()
			{
				_currentItem++;

				if (_currentItem == _params.Parameters.Count)
					return false;
	
				return true;
			}
			#endregion
		}
	}
}
