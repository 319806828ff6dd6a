/*
 * Describes one rectangular area of a page, bounded by four decimal edges and named. It can be
 * evaluated against a bitmap and then reports the value it read.
 */
using System.Drawing;
namespace Recognition
{
	public interface IRecognitionZone
	{
		
	    bool Evaluate(ref Bitmap bmap);

	    decimal Top
	    {
	        get;
	        set;
	    }

	    decimal Left
	    {
	        get;
	        set;
	    }

	    decimal Bottom
	    {
	        get;
	        set;
	    }

	    decimal Right
	    {
	        get;
	        set;
	    }

	    string RecognizedValue
	    {
	        get;
	    }

	    string Name
	    {
	        get;
	        set;
	    }
	}
}
