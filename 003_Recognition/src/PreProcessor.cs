/*
 * Flags blank back sides. With a nonzero threshold, calls alternate between front and back, and
 * only a back page can be reported blank; setting Threshold restarts the alternation at a front
 * page.
 */
using System.Drawing;
namespace Recognition
{
	public class PreProcessor
	{
		
		public PreProcessor()
		{
			this.isBack = false;
			this.oBlankPageEvaluator = new RecognitionDefBlank();
		}
		
		public bool Evaluate(ref Bitmap bmap)
		{
			bool result = false;
			// A zero threshold disables the test and also freezes the front/back alternation.
			if (this.oBlankPageEvaluator.BlankPageThreshold != 0)
			{
				if (this.isBack && this.oBlankPageEvaluator.Evaluate(ref bmap))
				{
					result = true;
				}
				this.isBack = !this.isBack;
			}
			return result;
		}

		public long Threshold
		{
			set
			{
				this.oBlankPageEvaluator.BlankPageThreshold = checked((int)value);
				this.isBack = false;
			}
		}
		
		private RecognitionDefBlank oBlankPageEvaluator;

		private bool isBack;
	}
}
