/*
 * Gives out distinct handle numbers by atomically incrementing the shared counter Module1.fv.
 */
using GpsToolsNET;
namespace GpsShapeNET
{
	internal class gtHandle
	{
		public static int CreateNewHandle()
		{
			return gtInterlocked.Increment(ref Module1.fv);
		}
	}
}
