// Stand-in for the licence library, which can't be had here. It never validates a licence, so the
// program always runs in its demo mode (20 images a batch).
namespace Licensing
{
	public class XMLLicense
	{
		public bool Validated { get { return false; } }
	}
}
