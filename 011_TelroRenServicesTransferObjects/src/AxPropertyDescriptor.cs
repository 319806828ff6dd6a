/*
 * Wraps another PropertyDescriptor and forwards to it, except where two switches take over:
 * IsHidden masks the property and Enabled turns off editing. A hidden property shows a placeholder
 * name, description and value, reports type object, ignores SetValue and ResetValue, and cannot be
 * reset. A disabled property is read-only and offers no editor or type converter. Both switches
 * start in the visible, enabled state and are changed by callers after construction.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
	// Property descriptor used to dyanmically set some property browser and property grid attributes
	// such as hidden/displayable properties and disabled/enabled editable fields.
	[Serializable]
	public class AxPropertyDescriptor : PropertyDescriptor
	{
		private PropertyDescriptor	basePropertyDescriptor;
		private bool				hiddenProperty;
		private bool				enabled;

		public AxPropertyDescriptor(PropertyDescriptor basePropertyDescriptor) : base(basePropertyDescriptor)
		{
			this.basePropertyDescriptor = basePropertyDescriptor;
			hiddenProperty = false;
			enabled = true;
		}

		public override string Name 
		{ 
			get { return basePropertyDescriptor.Name; } 
		}

		public override string Category 
		{ 
			get	{ return basePropertyDescriptor.Category; }
		}

		/// <summary>
		/// An AxDisplayName among this descriptor's Attributes wins over the wrapped display name.
		/// The type check is exact, so a subclass of AxDisplayName is not matched.
		/// </summary>
		public override string DisplayName
		{
			get
			{
				if (!hiddenProperty)
				{
					foreach (Attribute a in Attributes)
					{
						if (a.GetType().Equals(typeof(AxDisplayName)))
							return ((AxDisplayName)a).Name;
					}

					return basePropertyDescriptor.DisplayName;
				}

				return "(Property Not Accessible)";
			}
		}

		public override object GetEditor(Type editorBaseType) 
		{
			if (!enabled)
				return null;

			if (!hiddenProperty)
				return base.GetEditor(editorBaseType);

			return null;
		}

		public override TypeConverter Converter
		{
			get 
			{
				if (!enabled)
					return null;

				if (!hiddenProperty)
					return base.Converter;

				return null;
			}
		}

		public override string Description 
		{ 
			get
			{
				if (!hiddenProperty)
					return basePropertyDescriptor.Description;

				return "The current property is not applicable and therefore can not be accessed.";
			}
		}

		public override Type PropertyType 
		{ 
			get
			{
				if (!hiddenProperty)
					return basePropertyDescriptor.PropertyType;
				
				return typeof(object);
			}
		}

		/// <summary>
		/// Forwarded even while hidden, so serialization decisions still follow the wrapped
		/// property.
		/// </summary>
		public override bool ShouldSerializeValue(object component) 
			{ return basePropertyDescriptor.ShouldSerializeValue(component); }

		public override void ResetValue(object component)
		{
			if (!hiddenProperty)
				basePropertyDescriptor.ResetValue(component);
		}

		public override void SetValue(object component, object value)
		{			
			if (!hiddenProperty)
				basePropertyDescriptor.SetValue(component, value);
		}

		/// <summary>
		/// The placeholder "N/A" is a string whatever the wrapped property's type is, which matches
		/// PropertyType reporting object while hidden.
		/// </summary>
		public override object GetValue(object component)
		{
			if (!hiddenProperty)
				return basePropertyDescriptor.GetValue(component);

			return "N/A";
		}

		public override bool CanResetValue(object component)
		{
			return (!hiddenProperty && basePropertyDescriptor.CanResetValue(component));
		}

		public override Type ComponentType 
		{ 
			get { return basePropertyDescriptor.ComponentType; }
		}

		public bool IsHidden
		{
			get { return hiddenProperty; }
			set { hiddenProperty = value; }
		}

		public bool Enabled
		{
			get { return enabled; }
			set { enabled = value; }
		}

		/// <summary>
		/// Disabled takes precedence. Otherwise, either being hidden or a read-only wrapped
		/// property makes this property read-only.
		/// </summary>
		public override bool IsReadOnly 
		{ 
			get
			{
				if (!enabled)
					return true;
				
				return (hiddenProperty || basePropertyDescriptor.IsReadOnly);
			}
		}		
	}
}
