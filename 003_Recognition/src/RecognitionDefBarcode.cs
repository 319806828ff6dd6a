using Microsoft.VisualBasic;
using System;
using System.Collections;
using System.Drawing;
namespace Recognition
{
	
	/// <summary>
	/// Reports a document break when the fixed page count rolls over or any zone reads a barcode.
	/// </summary>
	[Serializable]
	public class RecognitionDefBarcode : RecognitionDefZonal
	{
		public RecognitionDefBarcode() : base()
		{
		}
		
		public override void AddZone(string BarcodeType, decimal Top, decimal Left, decimal Bottom, decimal Right)
		{
			RecognitionZoneBarcode value = new RecognitionZoneBarcode();
			value.Top = Top;
			value.Left = Left;
			value.Bottom = Bottom;
			value.Right = Right;
			value.BarcodeType = BarcodeType;
			this.Zones.Add(value, null, null, null);
		}
		
		/// <summary>
		/// A rejected duplicate in any zone cancels the break outright, overriding both the page
		/// count and earlier zones' hits.
		/// </summary>
		public override bool Evaluate(ref Bitmap bmap)
		{
			bool flag = false;
			if (this.FixedPagesEvaluator != null)
			{
				// The page counter advances on every call, even when a zone later decides the
				// result.
				flag = this.FixedPagesEvaluator.Evaluate(ref bmap);
			}
			IEnumerator enumerator = default(IEnumerator);
			try
			{
				enumerator = this.Zones.GetEnumerator();

				while (enumerator.MoveNext())
				{
					RecognitionZoneBarcode recognitionZoneBarcode = (RecognitionZoneBarcode)enumerator.Current;
					flag |= recognitionZoneBarcode.Evaluate(ref bmap);
					if (recognitionZoneBarcode.Rejected)
					{
						flag = false;
					}
				}
			}
			finally
			{
				if (enumerator is IDisposable)
				{
					(enumerator as IDisposable).Dispose();
				}
			}
			return flag;
		}
		
		public int PagesPerDocument
		{
			get
			{
				int pagesPerDocument;
				if (this.FixedPagesEvaluator != null)
				{
					pagesPerDocument = this.FixedPagesEvaluator.PagesPerDocument;
				}
				else
				{
					pagesPerDocument = 0;
				}
				return pagesPerDocument;
			}
			set
			{
				// Zero disables fixed-page breaks by dropping the evaluator; any other value
				// replaces it, restarting its counter.
				if (value == 0)
				{
					this.FixedPagesEvaluator = null;
					return;
				}
				this.FixedPagesEvaluator = new RecognitionDefFixedPages();
				this.FixedPagesEvaluator.PagesPerDocument = value;
			}
		}

	    private RecognitionDefFixedPages FixedPagesEvaluator;
	}
}
