/*
 * Reads a barcode from one zone of a page and, when Unique is on, rejects a value equal to the
 * previous accepted one. Evaluate scales the zone's edges by the bitmap size and searches that
 * rectangle with a reader chosen from BarcodeType. Without a reader it tries 3of9, 2of5, Code128
 * and Patch in turn by calling itself, and keeps the first type that reads something. Rejected and
 * RecognizedValue describe the last call only.
 */
using BarcodeLib;
using System;
using System.Drawing;
namespace Recognition
{
	
	[Serializable]
	public class RecognitionZoneBarcode : RecognitionZoneBase
	{
		
		public RecognitionZoneBarcode()
		{
			this.Rejected = false;
		}
		
		public bool Rejected
		{
			get
			{
				return this._Rejected;
			}
			set
			{
				this._Rejected = value;
			}
		}
		
		public override bool Evaluate(ref Bitmap bmap)
		{
			// Cleared on every call so a rejection never carries over to the next page.
			this.Rejected = false;
			if (this.BCReader == null)
			{
				this.InitReader();
			}
			// Autodetection's nested calls have already applied Unique to their reading.
			bool detecting = this.BCReader == null;
			if (detecting)
			{
				// The nested call finds a reader already set, so it searches instead of starting
				// detection again.
				this.BCReader = new BarcodeReader3of9();
				if (this.Evaluate(ref bmap))
				{
					// Stored type fixes the next InitReader to this symbology; Patch is never
					// recreated by InitReader, so autodetection repeats after any reset.
					this.zBarcodeType = "3of9";
				}
				else
				{
					this.BCReader = new BarcodeReader2of5();
					if (this.Evaluate(ref bmap))
					{
						this.zBarcodeType = "2of5";
					}
					else
					{
						this.BCReader = new BarcodeReaderCode128();
						if (this.Evaluate(ref bmap))
						{
							this.zBarcodeType = "Code128";
						}
						else
						{
							this.BCReader = new BarcodeReaderPatch();
							if (this.Evaluate(ref bmap))
							{
								this.zBarcodeType = "Patch";
							}
							else
							{
								// Nothing found: the next page is autodetected again.
								this.BCReader = null;
							}
						}
					}
				}
			}
			else
			{
				this.BCReader.BitMapImage = bmap;
				Point start = default(Point);
				// With Top 0.25 on a 1000-pixel-high page start.Y is 250; Bottom 0.5 gives stop.Y
				// 499, one pixel inside the boundary.
				start.Y = Convert.ToInt32(bmap.Height * this.zTop);
				start.X = Convert.ToInt32(bmap.Width * this.zLeft);
				Point stop = default(Point);
				stop.X = Convert.ToInt32(bmap.Width * this.zRight - 1);
				stop.Y = Convert.ToInt32(bmap.Height * this.zBottom - 1);
				this.BCReader.MaximumLength = this.iMaxLength;
				this.BCReader.MinimumLength = this.iMinLength;
				this.BCReader.MaskExpression = this.sMaskExpression;
				this.zRecognizedValue = this.BCReader.SearchZone(start, stop, 5, 0);
			}
			if (!detecting && this.Unique && !string.IsNullOrEmpty(this.zRecognizedValue))
			{
				// A repeated value is blanked and flagged, which makes RecognitionDefBarcode drop
				// the break for this page.
				if (this.zRecognizedValue == this.LastValue)
				{
					this.zRecognizedValue = "";
					this.Rejected = true;
				}
				else
				{
					this.LastValue = this.zRecognizedValue;
				}
			}
			return !string.IsNullOrEmpty(this.zRecognizedValue);
		}
		
		public string BarcodeType
		{
			get
			{
				return this.zBarcodeType;
			}
			set
			{
				this.zBarcodeType = value;
				// Clears the last reading and rebuilds the reader; an unknown type or "Patch"
				// leaves it null, which triggers autodetection on the next Evaluate.
				this.zRecognizedValue = "";
				this.InitReader();
			}
		}
		
		private void InitReader()
		{
			switch (this.zBarcodeType)
			{
				case "3of9":
					this.BCReader = new BarcodeReader3of9();
					break;
				case "2of5":
					this.BCReader = new BarcodeReader2of5();
					break;
				case "Code128":
					this.BCReader = new BarcodeReaderCode128();
					break;
				default:
					this.BCReader = null;
					break;
			}
		}

		public bool Unique
		{
			get
			{
				return this._Unique;
			}
			set
			{
				this._Unique = value;
			}
		}
		
		private string zBarcodeType;
		
		/// <summary>
		/// Last accepted value, compared only while Unique is set.
		/// </summary>
		private string LastValue;
		
		private bool _Rejected;
		
		/// <summary>
		/// Not serialized, so after deserialization it is null and Evaluate rebuilds it from
		/// zBarcodeType or autodetects.
		/// </summary>
		[NonSerialized]
		private BarcodeReaderBase BCReader;

		private bool _Unique;
	}
}
