namespace GpsViewNET {
internal delegate void PeriodicUpdate();
/// <summary>
/// Each mouse callback receives the button, a short Shift value, and both a GpsToolsNET.Position
/// and a Point for the same event.
/// </summary>
public delegate void OnMouseDown(System.Windows.Forms.MouseButtons Button, short Shift, GpsToolsNET.Position objPosition, Point objPoint);
public delegate void OnMouseMove(System.Windows.Forms.MouseButtons Button, short Shift, GpsToolsNET.Position objPosition, Point objPoint);
public delegate void OnMouseUp(System.Windows.Forms.MouseButtons Button, short Shift, GpsToolsNET.Position objPosition, Point objPoint);
/// <summary>
/// The object variants add the IDrawObject involved in the press or release.
/// </summary>
public delegate void OnObjectDown(System.Windows.Forms.MouseButtons Button, short Shift, GpsToolsNET.Position objPosition, Point objPoint, IDrawObject objDrawObject);
public delegate void OnObjectUp(System.Windows.Forms.MouseButtons Button, short Shift, GpsToolsNET.Position objPosition, Point objPoint, IDrawObject objDrawObject);
/// <summary>
/// These progress callbacks take a raw void pointer, so creating or invoking them requires unsafe
/// code.
/// </summary>
internal unsafe delegate void fpOnProgress(void* p0, int p1);
internal unsafe delegate void fpOnProgressBegin(void* p0, int p1);
internal unsafe delegate void fpOnProgressEnd(void* p0);

/// <summary>
/// Values count from zero in declaration order, so Solid casts to 0 and DashDotDot to 4.
/// </summary>
public enum PenStyle {
	Solid,
	Dash,
	Dot,
	DashDot,
	DashDotDot
}
internal interface gtICompare {
	int Compare(gtObject obj1, gtObject obj2);
}
}
