/*
 * Forwards to Interlocked so a counter is raised or lowered by one atomically, returning the new
 * value.
 */
using System.Threading;
namespace GpsShapeNET
{
	internal class gtInterlocked
	{
		public static int Increment(ref int v)
		{
			return Interlocked.Increment(ref v);
		}
		public static int Decrement(ref int v)
		{
			return Interlocked.Decrement(ref v);
		}
	}
}
