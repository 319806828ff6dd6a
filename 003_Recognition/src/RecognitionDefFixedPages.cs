/*
 * Signals a break once a fixed number of pages has passed, counting one page per Evaluate call.
 */
using System;
using System.Drawing;
namespace Recognition
{
	
	[Serializable]
	public class RecognitionDefFixedPages : IRecognitionDefBase
	{
		
		public RecognitionDefFixedPages()
		{
		}
		
		public bool Evaluate(ref Bitmap bmap)
		{
			checked
			{
				this.counter += 1L;
			}
			// With 3 pages per document, calls 1 to 3 return false; call 4 returns true and counts
			// as page 1 of the next document, so calls 7 and 10 break next.
			if (this.counter > this.iPagesPerDocument)
			{
				this.counter = 1L;
				return true;
			}
			return false;
		}
		
		public int PagesPerDocument
		{
			get
			{
				return this.iPagesPerDocument;
			}
			set
			{
				this.iPagesPerDocument = value;
			}
		}
		
		private int iPagesPerDocument;
		
		private long counter;
	}
}
