namespace GpsViewNET;

using System;

/// <c> gtTimeSpan </c> Class. 
///
///	<b> File: </b> gtTimeSpan.cs <p>
///	<b> Description: </b>
/// gtTimeSpan is a .NET wrapper for .NET Class "System.TimeSpan" <p>
internal class gtTimeSpan : gtObject
{
	private System.TimeSpan m_time_span;

	/// <c> gtTimeSpan </c> constructor. 
	///
	///	<param name="days"> </param> 
	///	<param name="hours"> </param>
	///	<param name="minutes"> </param>
	///	<param name="seconds"> </param>
	///	<param name="miliseconds"> </param>
	public gtTimeSpan(int days, int hours, int minutes, int seconds, int miliseconds)
	{
		try
		{
			System.TimeSpan t_span = new System.TimeSpan(days, hours, minutes, seconds, miliseconds);
			m_time_span = t_span;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	public gtTimeSpan()
	{
	}

	/// This function gets the number of hours.
	/// @ingroup CoreModule
	///
	/// @return Returns the number of hours.
	public int GetHours()
	{
		return m_time_span.Hours;
	}


	/// This function gets the number of minutes.
	/// @ingroup CoreModule
	///
	/// @return Returns the number of minutes.
	public int GetMinutes()
	{
		return m_time_span.Minutes;
	}


	/// This function gets the number of seconds.
	/// @ingroup CoreModule
	///
	/// @return Returns the number of seconds.
	public int GetSeconds()
	{
		return m_time_span.Seconds;
	}


	/// This function gets the number of miliseconds.
	/// @ingroup CoreModule
	///
	/// @return Returns the number of miliseconds.
	public int GetMiliseconds()
	{
		return m_time_span.Milliseconds;
	}


	/// This function gets the total number of days.
	/// @ingroup CoreModule
	///
	/// @return Returns the total number of days.
	public int GetTotalDays()
	{
		return (int)m_time_span.TotalDays;
	}


	/// This function gets the total number of hours.
	/// @ingroup CoreModule
	///
	/// @return Returns the total number of hours.
	public int GetTotalHours()
	{
		return (int)m_time_span.TotalHours;
	}


	/// This function gets the total number of minutes.
	/// @ingroup CoreModule
	///
	/// @return Returns the total number of minutes.
	public int GetTotalMinutes()
	{
		return (int)m_time_span.TotalMinutes;
	}


	/// This function gets the total number of seconds.
	/// @ingroup CoreModule
	///
	/// @return Returns the total number of seconds.
	public int GetTotalSeconds()
	{
		return (int)m_time_span.TotalSeconds;
	}


	/// This is function GetTimeSpanNET().
	/// @ingroup GPSTOOLS.NET
	///
	/// @return Returns the wrapped System.TimeSpan.
	// This is a function only for .NET wrapper !
	// For internal use only.
	public System.TimeSpan GetTimeSpanNET()
	{
		return m_time_span;
	}


	private void m_init()
	{
	}


	public void delete()
	{
		System.GC.SuppressFinalize(this);
		this.Finalize();
	}
};
