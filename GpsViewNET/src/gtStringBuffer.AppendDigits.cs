using System;

namespace GpsViewNET;

internal partial class gtStringBuffer
{
	/// This function appends a 32 bit integer in base 2, 8, 10 or 16.
	/// @ingroup CoreModule
	///
	/// @param number   A number to append as string.
	/// @param base     Base of the digits.
	/// @param digits   Least number of digits, padded with '0'; -1 for no padding.
	///
	/// @return Returns void.
	public virtual void Append(int number, int @base, int digits)
	{
		string text = Convert.ToString(number, @base);
		if (digits > 0)
			text = text.PadLeft(digits, '0');
		gtString string_temp = new gtString(text);

		Append(string_temp);

		if (null != string_temp && !System.Environment.HasShutdownStarted)
			if (0 == string_temp.ReleaseObject())
			{
				string_temp.delete();
			}
	}
}
