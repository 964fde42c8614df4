using System;

namespace GpsViewNET;

internal class gtDateTime : gtObject
{
	private const int GPST_DATE_SHORT_DATE = 4;

	private static long m_first_tick = 0;


	private DateTime m_date_time;


	/// This is function gpstDateTime().
	/// @ingroup CoreModule
	//
	/// Initializes data members.
	internal gtDateTime(DateTime dt)
	{
		try
		{
			m_date_time = dt;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	public gtDateTime(gtString time)
	{
		try
		{
			m_set_date_time(null, time);
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	public gtDateTime(gtString date, gtString time)
	{
		try
		{
			m_set_date_time(date, time);
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	public gtDateTime(int year, int month, int day, int hour, int minute, int second, int milisecond)
	{
		try
		{
			m_date_time = new DateTime(year, month, day, hour, minute, second, milisecond);
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	/// This is the gtDateTime constructor.
	/// @ingroup CoreModule
	///
	/// Initializes data members.
	public gtDateTime(gtDateTime gt_dt)
	{
		try
		{
			System.DateTime dt = new System.DateTime(gt_dt.m_date_time.Ticks);
			m_date_time = dt;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	/// This is the gtDateTime constructor.
	/// @ingroup CoreModule
	///
	/// Initializes data members.
	public gtDateTime()
	{
		try
		{
			DateTime dt = new DateTime(0);
			m_date_time = dt;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	/// This function adds the specified time span to this instance.
	/// @ingroup CoreModule
	///
	/// @param time_span   Pointer to a time interval.
	///
	/// @return Returns a DateTime equal to time added by time_span.
	public gtDateTime Add(gtTimeSpan time_span)
	{
		if (null == time_span)
		{
			return new gtDateTime(this);
		}

		TimeSpan t_time = time_span.GetTimeSpanNET();
		return new gtDateTime(m_date_time.Add(t_time));
	}


	/// This function subtracts the specified time span from this instance.
	/// @ingroup CoreModule
	///
	/// @param time_span   Pointer to a time interval.
	///
	/// @return Returns a DateTime equal to time substracted by time_span.
	public gtDateTime Substract(gtTimeSpan time_span)
	{
		if (null == time_span)
		{
			return new gtDateTime(this);
		}

		TimeSpan t_time = time_span.GetTimeSpanNET();
		return new gtDateTime(m_date_time.Subtract(t_time));
	}


	/// This function converts a DateTime to its string format.
	/// @ingroup CoreModule
	///
	/// @param	frm		Format of DateTime as string. \n
	///					GPST_DATE_SHORT_DATE is only supported.
	///
	/// @return Returns DateTime as string. 
	public gtString ToString(int frm)
	{
		gtString string_ = null;
		if (frm == GPST_DATE_SHORT_DATE)
		{
			string_ = new gtString(m_date_time.ToShortDateString());
		}

		return string_;
	}


	/// This function gets the year.
	/// @ingroup CoreModule
	///
	/// @return Returns the year.
	public int GetYear()
	{
		return m_date_time.Year;
	}


	/// This function gets the month.
	/// @ingroup CoreModule
	///
	/// @return Returns the month.
	public int GetMonth()
	{
		return m_date_time.Month;
	}


	/// This function gets the day.
	/// @ingroup CoreModule
	///
	/// @return Returns the day.
	public int GetDay()
	{
		return m_date_time.Day;
	}


	/// This function gets the hour.
	/// @ingroup CoreModule
	///
	/// @return Returns the Hour.
	public int GetHour()
	{
		return m_date_time.Hour;
	}


	/// This function gets the minute.
	/// @ingroup CoreModule
	///
	/// @return Returns the Minute.
	public int GetMinute()
	{
		return m_date_time.Minute;
	}


	/// This function gets the second.
	/// @ingroup CoreModule
	///
	/// @return Returns the Second.
	public int GetSecond()
	{
		return m_date_time.Second;
	}


	/// This function gets the milisecond.
	/// @ingroup CoreModule
	///
	/// @return Returns the Milisecond.
	public int GetMilisecond()
	{
		return m_date_time.Millisecond;
	}


	/// This function gets the current date and time.
	/// @ingroup CoreModule
	///
	/// @return Returns gpstDateTime data member. 
	public static gtDateTime Now()
	{
		return new gtDateTime(System.DateTime.Now);
	}


	/// This function gets the universal time coordinated.
	/// @ingroup CoreModule
	///
	/// @return Returns a DateTime.
	public static gtDateTime UTC()
	{
		return new gtDateTime(System.DateTime.UtcNow);
	}


	/// This is function DiffSeconds()
	/// @ingroup CoreModule
	///
	/// Diffrence of time in seconds between first argument and second.
	///
	/// @return Returns a number of seconds.
	public static int DiffSeconds(gtDateTime first, gtDateTime last)
	{
		if (null != first && null != last)
		{
			TimeSpan t_span = last.m_date_time.Subtract(first.m_date_time);
			return (int)t_span.TotalSeconds;
		}

		return 0;
	}


	/// This is function Ticks()
	/// @ingroup CoreModule
	///
	/// Diffrence in time between the first call and now in milisec..
	///
	/// @return Returns a number of miliseconds.
	public static uint Ticks()
	{
		if (0 == m_first_tick)
		{
			System.DateTime first = System.DateTime.Now;
			m_first_tick = first.Ticks;
		}

		System.DateTime now = System.DateTime.Now;

		return (uint)((now.Ticks - m_first_tick) / 10000);
	}


	public System.DateTime GetDateTimeNET()
	{
		return m_date_time;
	}


	private void m_init()
	{
	}


	private void m_set_date_time(gtString date, gtString time)
	{
		const int firstYear = 1;
		const int firstMonth = 1;
		const int firstDay = 1;
		const int firstHour = 0;
		const int firstMinute = 0;
		const int firstSecond = 0;


		int character_Year = firstYear;

		int chacterMonth = firstMonth;

		int character_Day = firstDay;

		int character_Hour = firstHour;

		int character_Minute = firstMinute;

		int character_Second = firstSecond;

		int character_Milisecond = 0;


		if (null != date)
		{
			int ddmmyy = date.ToInt();
			character_Day = ddmmyy / 10000;
			int temp = ddmmyy / 100;

			chacterMonth = temp % 100;

			character_Year = ddmmyy - (temp * 100);

			if (character_Year < 80)
			{
				character_Year = character_Year + 2000;
			}
			else
			{
				character_Year = character_Year + 1900;
			}
		}


		if (null != time)
		{
			double hhmmss = time.ToDouble();

			character_Hour = (int)(hhmmss / 10000.0);
			character_Minute = (int)(hhmmss / 100) % 100;

			double num_sec = hhmmss - (character_Hour * 10000) - (character_Minute * 100);

			character_Second = (int)num_sec;

			character_Milisecond = (int)(((num_sec - character_Second) * 1000.0) + 0.000005);
		}


		try
		{
			DateTime t_DateTime = new DateTime(character_Year, chacterMonth, character_Day,
				character_Hour, character_Minute, character_Second, character_Milisecond);
			m_date_time = t_DateTime;
		}
		catch (Exception)
		{
			DateTime t_DateTime = new DateTime(1, 1, 1, 1, 1, 1, 1);
			m_date_time = t_DateTime;
		}
	}


	public void delete()
	{
		System.GC.SuppressFinalize(this);
		this.Finalize();
	}
}
