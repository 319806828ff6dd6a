/*
 * Extends the page test with a collection of zones and a way to add a zone by type and four edges.
 */
using Microsoft.VisualBasic;
namespace Recognition
{
	public interface IRecognitionDefZonal : IRecognitionDefBase
	{
	    Collection RecognitionZones
	    {
	        get;
	    }

	    void AddZone(string BarcodeType, decimal Top, decimal Left, decimal Bottom, decimal Right);
	}
}
