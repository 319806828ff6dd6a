/*
 * Decides whether a page starts a new document by combining an optional fixed page counter with
 * barcode zones. Evaluate runs the counter first, then every zone in insertion order, ORing in
 * each zone that reads a value. A zone rejected as a repeat clears the result so far, though a
 * later zone can still set it again.
 */
using System;
using System.Drawing;
namespace Recognition
{
	
	[Serializable]
	public class RecognitionDefBarcode : RecognitionDefZonal
	{
		public RecognitionDefBarcode() : base()
		{
		}
		
		public override void AddZone(string BarcodeType, decimal Top, decimal Left, decimal Bottom, decimal Right)
		{
			RecognitionZoneBarcode zone = new RecognitionZoneBarcode();
			zone.Top = Top;
			zone.Left = Left;
			zone.Bottom = Bottom;
			zone.Right = Right;
			zone.BarcodeType = BarcodeType;
			this.Zones.Add(zone);
		}
		
		public override bool Evaluate(ref Bitmap bmap)
		{
			bool isBreak = false;
			if (this.FixedPagesEvaluator != null)
			{
				isBreak = this.FixedPagesEvaluator.Evaluate(ref bmap);
			}
			foreach (RecognitionZoneBarcode zone in this.Zones)
			{
				isBreak |= zone.Evaluate(ref bmap);
				if (zone.Rejected)
				{
					isBreak = false;
				}
			}
			return isBreak;
		}
		
		public int PagesPerDocument
		{
			get
			{
				return this.FixedPagesEvaluator != null ? this.FixedPagesEvaluator.PagesPerDocument : 0;
			}
			set
			{
				if (value == 0)
				{
					// Zero removes the counter, so the getter then reports 0 and Evaluate skips
					// counting.
					this.FixedPagesEvaluator = null;
					return;
				}
				// A fresh counter starts from zero, so setting any nonzero value restarts page
				// counting.
				this.FixedPagesEvaluator = new RecognitionDefFixedPages();
				this.FixedPagesEvaluator.PagesPerDocument = value;
			}
		}

	    private RecognitionDefFixedPages FixedPagesEvaluator;
	}
}
