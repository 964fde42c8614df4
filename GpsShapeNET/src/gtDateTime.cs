/*
 * Wraps a System.DateTime and builds it from a DateTime, a copy, tick 0, or digit strings that
 * read a date as DDMMYY and a time as hhmmss with fractional seconds. Adding or subtracting a
 * gtTimeSpan returns a new object and leaves this one unchanged. Static helpers give the current
 * time, whole-second differences and a millisecond counter. Each constructor uses a constructed
 * flag, so an exception thrown part-way through destroys the half-built object in the finally
 * block.
 */
using System;
namespace GpsShapeNET
{
	internal class gtDateTime : gtObject
	{
		private DateTime m_date_time;
		internal gtDateTime(DateTime dateTime)
		{
			bool constructed = false;
			try
			{
				m_date_time = dateTime;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public gtDateTime(gtString time)
		{
			bool constructed = false;
			try
			{
				m_set_date_time(null, time);
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public gtDateTime(gtString date, gtString time)
		{
			bool constructed = false;
			try
			{
				m_set_date_time(date, time);
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public gtDateTime(gtDateTime a)
		{
			bool constructed = false;
			try
			{
				// new DateTime(ticks) keeps the instant, but the copy's Kind is Unspecified.
				DateTime result = new DateTime(a.m_date_time.Ticks);
				m_date_time = result;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public gtDateTime()
		{
			bool constructed = false;
			try
			{
				DateTime dt = new DateTime(0L);
				m_date_time = dt;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public gtDateTime Add(gtTimeSpan time_span)
		{
			// A null span gives an unchanged copy rather than this instance, so callers get a new
			// object on both paths.
			if (time_span == null)
			{
				return new gtDateTime(this);
			}
			TimeSpan span = time_span.GetTimeSpanNET();
			return new gtDateTime(m_date_time.Add(span));
		}
		public gtDateTime Substract(gtTimeSpan time_span)
		{
			if (time_span == null)
			{
				return new gtDateTime(this);
			}
			TimeSpan span = time_span.GetTimeSpanNET();
			return new gtDateTime(m_date_time.Subtract(span));
		}
		public gtString ToString(int frm)
		{
			gtString result = null;
			// Only format code 4 is handled, giving the current culture's short date; any other
			// code returns null.
			if (frm == 4)
			{
				result = new gtString(m_date_time.ToShortDateString());
			}
			return result;
		}
		public int GetYear()
		{
			int year = m_date_time.Year;
			return year;
		}
		public int GetMonth()
		{
			int month = m_date_time.Month;
			return month;
		}
		public int GetDay()
		{
			int day = m_date_time.Day;
			return day;
		}
		public int GetHour()
		{
			int hour = m_date_time.Hour;
			return hour;
		}
		public int GetMinute()
		{
			int minute = m_date_time.Minute;
			return minute;
		}
		public int GetSecond()
		{
			int second = m_date_time.Second;
			return second;
		}
		public int GetMilisecond()
		{
			int milisecond = m_date_time.Millisecond;
			return milisecond;
		}
		public static gtDateTime Now()
		{
			return new gtDateTime(DateTime.Now);
		}
		public static gtDateTime UTC()
		{
			return new gtDateTime(DateTime.UtcNow);
		}
		public static int DiffSeconds(gtDateTime first, gtDateTime last)
		{
			if (first != null && last != null)
			{
				TimeSpan timeSpan = last.m_date_time.Subtract(first.m_date_time);
				// TotalSeconds is truncated toward zero, so 90.9 s gives 90 and -1.5 s gives -1; a
				// null argument gives 0.
				return (int)timeSpan.TotalSeconds;
			}
			return 0;
		}
		public static uint Ticks()
		{
			// The first call fixes the static start point shared by all instances and returns 0.
			// Later calls count milliseconds from that point, at 10,000 ticks per millisecond.
			if (m_first_tick == 0L)
			{
				m_first_tick = DateTime.Now.Ticks;
			}
			DateTime dTicks = DateTime.Now;
			return (uint)((dTicks.Ticks - m_first_tick) / 10000L);
		}
		public DateTime GetDateTimeNET()
		{
			return m_date_time;
		}
		private void m_init()
		{
		}
		private void m_set_date_time(gtString date, gtString time)
		{
			int year = 1;
			int month = 1;
			int day = 1;
			if (date != null)
			{
				int nDate = date.ToInt();
				day = nDate / 10000;
				int nMonthAndYear = nDate / 100;
				month = nMonthAndYear % 100;
				// nDate - nMonthAndYear*100 equals nDate % 100. For example, 150324 gives day 15,
				// month 3 and year 24; years below 80 map to 20xx and the rest to 19xx.
				year = nDate - nMonthAndYear * 100;
				if (year < 80)
				{
					year += 2000;
				}
				else
				{
					year += 1900;
				}
			}
			int hour = 0;
			int minute = 0;
			int second = 0;
			int milisecond = 0;
			if (time != null)
			{
				double nTime = time.ToDouble();
				// For example, 123456.789 gives hour 12, minute 1234 % 100 = 34, and dSecond
				// 56.789.
				hour = (int)(nTime / 10000.0);
				minute = (int)(nTime / 100.0) % 100;
				double dSecond = (double)nTime - (double)hour * 10000.0 - (double)minute * 100.0;
				second = (int)dSecond;
				// The 5E-06 nudge lifts a product such as 788.9999999 back to 789 before
				// truncation.
				milisecond = (int)(((double)dSecond - (double)second) * 1000.0 + 5E-06);
			}
			try
			{
				m_date_time = new DateTime(year, month, day, hour, minute, second, milisecond);
			}
			catch (Exception) 
			{ 
				// Out-of-range parts such as month 13 make the constructor throw, and the value
				// then falls back to 0001-01-01 01:01:01.001.
				m_date_time = new DateTime(1, 1, 1, 1, 1, 1, 1);
			}
		}

		public void DestroyDateTime()
		{
			// Tells the collector to skip this object's finalizer, then runs Finalize directly.
			System.GC.SuppressFinalize(this);
			Finalize();
		}

        private static long m_first_tick = 0L;
    }
}
