using System;

namespace GpsViewNET
{
	/// <summary>
	/// Thrown by the public classes when the object behind them reports an error: carries the
	/// error number and description.
	/// </summary>
	public class GpsException : Exception
	{
		public GpsException(int code, string message) : base(message)
		{
			ErrorCode = code;
		}

		public int ErrorCode { get; private set; }
	}
}
