/*
 * Contract for a test that answers true or false for one page bitmap.
 */
using System.Drawing;
namespace Recognition
{
	public interface IRecognitionDefBase
	{
		bool Evaluate(ref Bitmap bmap);
	}
}
