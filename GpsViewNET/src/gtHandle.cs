#region Using directives


#endregion

namespace GpsViewNET {
/// <summary>
/// Summary description for gtHandle.
/// </summary>
internal class gtHandle {
	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>0.0</borland:version>
	/// <borland:description> returns new handle to the application, this handle
	/// can be dispatched for objects or other purpose within the application </borland:description>
	///
	///	<returns> new handle </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public static int CreateNewHandle() {
		// The shared counter is raised atomically, so handles stay unique and rise across threads
		// until the int overflows.
		return gtInterlocked.Increment(ref Module1.hr);
	} //CreateNewHandle() - v0.0
} //class gtHandle

}
