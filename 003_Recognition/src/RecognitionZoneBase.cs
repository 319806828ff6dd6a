/*
 * Holds the settings shared by recognition zones: four edges, a name, length limits, a mask
 * expression and the last recognized value. Subclasses supply Evaluate and write zRecognizedValue.
 */
using System;
using System.Drawing;
namespace Recognition
{
	
	[Serializable]
	public abstract class RecognitionZoneBase : IRecognitionZone
	{
		
		protected RecognitionZoneBase()
		{
			// An empty mask and zero lengths are passed unchanged to the reader by
			// RecognitionZoneBarcode.
			this.sMaskExpression = "";
			this.iMinLength = 0;
			this.iMaxLength = 0;
		}

		public decimal Bottom
		{
			get
			{
				return this.zBottom;
			}
			set
			{
				this.zBottom = value;
			}
		}

		public decimal Left
		{
			get
			{
				return this.zLeft;
			}
			set
			{
				this.zLeft = value;
			}
		}

		public decimal Right
		{
			get
			{
				return this.zRight;
			}
			set
			{
				this.zRight = value;
			}
		}

		public decimal Top
		{
			get
			{
				return this.zTop;
			}
			set
			{
				this.zTop = value;
			}
		}

		public string RecognizedValue
		{
			get
			{
				return this.zRecognizedValue;
			}
		}

		public string MaskExpression
		{
			get
			{
				return this.sMaskExpression;
			}
			set
			{
				this.sMaskExpression = value;
			}
		}

		public int MinLength
		{
			get
			{
				return this.iMinLength;
			}
			set
			{
				this.iMinLength = value;
			}
		}

		public int MaxLength
		{
			get
			{
				return this.iMaxLength;
			}
			set
			{
				this.iMaxLength = value;
			}
		}

		public string Name
		{
			get
			{
				return this.sName;
			}
			set
			{
				this.sName = value;
			}
		}
		
		public abstract bool Evaluate(ref Bitmap bmap);
		
		/// <summary>
		/// RecognitionZoneBarcode multiplies these by the page height and width, so 0 and 1 mark
		/// the page borders.
		/// </summary>
		protected decimal zTop;
		
		protected decimal zLeft;
		
		protected decimal zBottom;
		
		protected decimal zRight;

		/// <summary>
		/// Null until a subclass sets it; RecognizedValue returns it as it stands.
		/// </summary>
		protected string zRecognizedValue;
		
		protected string sMaskExpression;
		
		protected int iMinLength;

		protected int iMaxLength;

		protected string sName;
	}
}
