/*
 * Holds a version as four integers, major, minor, revision and build, parsed from a string split
 * on a separator. Compare orders versions field by field. GetString rebuilds the text from the
 * numbers and separator and caches it on first use. The constructors keep only the parsed numbers
 * and the separator, not the input string.
 */
using System;
using System.Data;
namespace GpsShapeNET
{
	internal class gtVersion : gtObject
	{
		private int m_major;
		private int m_minor;
		private int m_revision;
		private int m_build;
		private gtString m_strVersion;
		private gtString m_strSeparator;
		public unsafe gtVersion(sbyte* pcharVersion, sbyte* pcharSeparator)
		{
			gtString strVersion;
			bool constructed = false;
			try
			{
				m_major = 0;
				m_minor = 0;
				m_revision = 0;
				m_build = 0;
				m_strVersion = null;
				m_strSeparator = new gtString(pcharSeparator);
				// The temporary gtString is released once parsing is done, since only the numbers
				// are kept.
				m_parse_version_string(strVersion = new gtString(pcharVersion));
				if (strVersion != null)
				{
#pragma warning disable 
					if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
					{
						if (strVersion.ReleaseObject() == 0)
						{
							strVersion.DestroyObject();
						}
					}
				}
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public gtVersion(gtString strVersion, gtString separator)
		{
			bool constructed = false;
			try
			{
				m_major = 0;
				m_minor = 0;
				m_revision = 0;
				m_build = 0;
				m_strVersion = null;
				m_strSeparator = null;
				if (separator != null)
				{
					// The separator is kept, so a reference is taken; strVersion is only read.
					separator.AddReference();
				}
				m_strSeparator = separator;
				m_parse_version_string(strVersion);
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public int GetMajor()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_major;
		}
		public int GetMinor()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_minor;
		}
		public int GetRevision()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_revision;
		}
		public int GetBuild()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_build;
		}
		/// <summary>
		/// A null argument ranks this version as greater and returns 1.
		/// </summary>
		public int Compare(gtVersion a)
		{
			int result = 1;
			if (a != null)
			{
				if (a.m_err_num != 0) a.m_clear_err0();
				int build = a.m_build;
				if (a.m_err_num != 0) a.m_clear_err0();
				int revision = a.m_revision;
				if (a.m_err_num != 0) a.m_clear_err0();
				int minor = a.m_minor;
				if (a.m_err_num != 0) a.m_clear_err0();
				int major = a.m_major;
				result = this.Compare(major, minor, revision, build);
			}
			return result;
		}
		public int Compare(int major, int minor, int revision, int build)
		{
			if (m_err_num != 0) m_clear_err0();
			int result;
			int cached;
			int cached2;
			int cached3;
			int cached4;
			if ((cached = m_major) == major)
			{
				if ((cached2 = m_minor) == minor)
				{
					if ((cached3 = m_revision) == revision)
					{
						if ((cached4 = m_build) == build)
						{
							result = 0;
						}
						else
						{
							int v2 = 1;
							if (cached4 <= build)
							{
								v2 = -v2;
							}
							result = v2;
						}
					}
					else
					{
						int v3 = 1;
						if (cached3 <= revision)
						{
							v3 = -v3;
						}
						result = v3;
					}
				}
				else
				{
					int v4 = 1;
					if (cached2 <= minor)
					{
						v4 = -v4;
					}
					result = v4;
				}
			}
			else
			{
				int v5 = 1;
				if (cached <= major)
				{
					v5 = -v5;
				}
				result = v5;
			}
			return result;
		}
		public override gtString GetString()
		{
			if (m_err_num != 0) m_clear_err0();
			gtStringBuffer strBuffer;
			// The text is built only once, so a separator set after the first GetString call
			// doesn't change what later calls return.
			if (m_strVersion == null)
			{
				strBuffer = new gtStringBuffer(64);
				strBuffer.Append(m_major);
				strBuffer.Append(m_strSeparator);
				strBuffer.Append(m_minor);
				strBuffer.Append(m_strSeparator);
				strBuffer.Append(m_revision);
				strBuffer.Append(m_strSeparator);
				strBuffer.Append(m_build);
				m_strVersion = strBuffer.GetString();
#pragma warning disable 
				if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
				{
					if (strBuffer != null)
					{
						if (strBuffer.ReleaseObject() == 0)
						{
							strBuffer?.DestroyObject();
						}
					}
				}
			}
			// The caller receives its own reference to the cached string.
			m_strVersion?.AddReference();
			return m_strVersion;
		}
		public void SetSeparator(gtString s)
		{
			// Taking a reference to the new separator before releasing the old one keeps it alive
			// when the same object is set again.
			if (s != null)
			{
				s.AddReference();
			}
			if (m_strSeparator != null)
			{
#pragma warning disable 
				if (Environment.HasShutdownStarted) ;
				else
#pragma warning restore 
				{
					if (m_strSeparator.ReleaseObject() == 0)
					{
						m_strSeparator?.DestroyObject();
					}
					m_strSeparator = null;
				}
			}
			m_strSeparator = s;
		}
		public unsafe void SetSeparator(sbyte* s)
		{
			// The temporary string is released after SetSeparator has taken its own reference.
			gtString separator = new gtString(s, 1);
			this.SetSeparator(separator);
#pragma warning disable 
			if (Environment.HasShutdownStarted) ;
			else
#pragma warning restore 
			{
				if (separator != null)
				{
					if (separator.ReleaseObject() == 0)
					{
						separator?.DestroyObject();
					}
				}
			}
		}
		private void m_parse_version_string(gtString strVersion)
		{
			// A null string leaves all four fields at 0.
			if (strVersion != null)
			{
				int val;
				gtString number;
				int pos2;
				int iField = 0;
				int iIndex = 0;
				// Reads at most four fields; extra fields are ignored and missing ones stay 0.
				// With separator ".", "1.2" gives major 1 and minor 2, then stops once the
				// separator search fails and pos2 reaches the length.
				do
				{
					if ((pos2 = strVersion.InStr(m_strSeparator, iField)) == -1)
					{
						pos2 = strVersion.Len();
					}
					number = strVersion.Mid((short)iField, (short)(pos2 - iField));
					if (number != null)
					{
						val = number.ToInt();
					}
					else
					{
						val = 0;
					}
#pragma warning disable 
					if (Environment.HasShutdownStarted) ;
					else
#pragma warning restore 
					{
						if (number != null)
						{
							if (number.ReleaseObject() == 0)
							{
								number?.DestroyObject();
							}
						}
					}
					switch (iIndex)
					{
						case 0:
							m_major = val;
							break;
						case 1:
							m_minor = val;
							break;
						case 2:
							m_revision = val;
							break;
						case 3:
							m_build = val;
							break;
					}
					// The next field starts just past the separator.
					iField = pos2 + 1;
					if (pos2 >= strVersion.Len())
					{
						break;
					}
				}
				while (++iIndex < 4);
			}

		}

		public void DestroyVersion()
		{
			System.GC.SuppressFinalize(this);
			Finalize();
		}

    }
}
