#region Using directives

using System.Threading;

#endregion

namespace GpsViewNET {
/// <summary>
/// Summary description for gtInterlocked.
/// </summary>
internal class gtInterlocked {
	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>0.0</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<param name="Increment" version="0.0">
	///	  integer to increment
	///	</param>
	///
	///	<returns> incremented value </returns>
	///////////////////////////////////////////////////////////////////////////
	public static int Increment(ref int v) {
		// An atomic increment that returns the new value, so concurrent callers each get a
		// distinct result.
		return System.Threading.Interlocked.Increment(ref v);
	} //Increment() - v0.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>0.0</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<param name="Decrement" version="0.0">
	///	  integer to decrement
	///	</param>
	///
	///	<returns> decremented value </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public static int Decrement(ref int v) {
		// An atomic decrement that returns the new value.
		return System.Threading.Interlocked.Decrement(ref v);
	} //Decrement() - v0.0

} //class gtInterlocked

}
