using GpsToolsNET;

namespace GpsShapeNET
{
	/// <summary>
	/// These values are cast to and from the native type codes, so they must stay in step with
	/// them.
	/// </summary>
	public enum FieldType 
	{ 
		NotSetType = 0x0,
		StringType = 0x1,
		NumberType = 0x2,
		LogicalType = 0x3,
		DateType = 0x4
	}

	public enum FileMode
	{
		FILE_READ = 0x1, // Open(ReadOnly)
		ReadOnly = FILE_READ,
		FILE_WRITE = 0x2, // Open(ReadWrite) -> starts writing from the beginning
		FILE_APPEND = 0x3 // Open(ReadWrite) -> starts writing at the end
	}

	/// <summary>
	/// Yes/No and True/False are separate codes, and 0 means the value is not set.
	/// </summary>
	public enum LogicalValue
	{
		LogicalNotSet = 0x0,
		LogicalYes = 0x1,
		LogicalNo = 0x2,
		LogicalTrue = 0x3,
		LogicalFalse = 0x4
	}
}
