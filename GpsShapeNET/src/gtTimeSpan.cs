/*
 * Wraps one TimeSpan and returns its parts and its truncated totals as ints.
 */
using System;
namespace GpsShapeNET
{
	/// <summary>
	/// Wraps a TimeSpan; the parameterless constructor leaves a zero span.
	/// </summary>
	internal class gtTimeSpan : gtObject
	{
		private TimeSpan m_time_span;
		public gtTimeSpan(int days, int hours, int minutes, int seconds, int miliseconds)
		{
			bool constructed = false;
			try
			{
				// The TimeSpan constructor throws when the total is out of its range; the finally
				// block then destroys this object.
				TimeSpan span = new TimeSpan(days, hours, minutes, seconds, miliseconds);
				m_time_span = span;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public gtTimeSpan()
		{
		}
		/// <summary>
		/// The component getters return one part of the span, not a total: 1 day 5 hours gives 5
		/// here and 29 from GetTotalHours.
		/// </summary>
		public int GetHours()
		{
			return m_time_span.Hours;
		}
		public int GetMinutes()
		{
			return m_time_span.Minutes;
		}
		public int GetSeconds()
		{
			return m_time_span.Seconds;
		}
		public int GetMiliseconds()
		{
			return m_time_span.Milliseconds;
		}
		/// <summary>
		/// The totals are truncated toward zero by the int cast, so 1.9 days gives 1.
		/// </summary>
		public int GetTotalDays()
		{
			// Negative spans also truncate toward zero: -1.5 days gives -1.
			int result = (int)m_time_span.TotalDays;
			return result;
		}
		public int GetTotalHours()
		{
			int result = (int)m_time_span.TotalHours;
			return result;
		}
		public int GetTotalMinutes()
		{
			int result = (int)m_time_span.TotalMinutes;
			return result;
		}
		public int GetTotalSeconds()
		{
			int result = (int)m_time_span.TotalSeconds;
			return result;
		}
		public TimeSpan GetTimeSpanNET()
		{
			return m_time_span;
		}
		private void m_init()
		{
		}
		/// <summary>
		/// Runs the finalizer at once and keeps the garbage collector from running it again.
		/// </summary>
		public void DestroyTimeSpan()
		{
			System.GC.SuppressFinalize(this);
			Finalize();
		}

    }
}
