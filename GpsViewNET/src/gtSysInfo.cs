#region Using directives

using System;

#endregion

namespace GpsViewNET {
/// <summary>
/// Summary description for gtSysInfo 
/// </summary>
internal class gtSysInfo : gtObject {
	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>11.2</borland:version>
	/// <borland:description>GPSy Object</borland:description>
	///
	///	<returns> OS code </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public static int OSPlatform() {
		// Maps the platform to a numeric OS code: Win32S gives 4, Win32Windows gives 1 and Win32NT
		// gives 2. Any other platform gives 0.
		PlatformID os = Environment.OSVersion.Platform;
		int result = 0;

		switch (os) {
		case PlatformID.Win32S:
			result = 4;
			break;
		case PlatformID.Win32Windows:
			result = 1;
			break;
		case PlatformID.Win32NT:
			result = 2;
			break;
		default:
			break;
		}

		return result;
	} //OSPlatform() - v11.2

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>11.2</borland:version>
	/// <borland:description>GPSy Object</borland:description>
	///
	///	<returns> OS major version </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public static int OSMajorVersion() {
		// These read the running OS version reported by the .NET runtime.
		return Environment.OSVersion.Version.Major;
	} //OSMajorVersion() - v11.2

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>11.2</borland:version>
	/// <borland:description>GPSy Object</borland:description>
	///
	///	<returns> OS minor version </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public static int OSMinorVersion() {
		return Environment.OSVersion.Version.Minor;
	} //OSMinorVersion() - v11.2

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>11.2</borland:version>
	/// <borland:description>GPSy Object</borland:description>
	///
	///	<returns> OS built number </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public static int OSBuiltNumber() {
		return Environment.OSVersion.Version.Build;
	} //OSBuiltNumber() - v11.2

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>11.2</borland:version>
	/// <borland:description>GPSy Object</borland:description>
	///
	///	<returns> always NULL </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public static gtString WindowsPath() {
		OperatingSystem os = Environment.OSVersion;
		// This always returns null; the OS value read above is not used.
		return null;
	} //WindowsPath() - v11.2

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>11.2</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<returns> WIN32 system path </returns>
	///////////////////////////////////////////////////////////////////////////
	///
	public static gtString System32Path() {
		// Returns a new string holding one reference, which the caller owns.
		return new gtString( Environment.SystemDirectory);
	} //System32Path() - v11.2

	public void Destroy() {
		GC.SuppressFinalize(this);
		DestroyObject();
	}

} //class gtSysInfo - v11.2

} //namespace GpsViewNET
