/*
 * Holds one NMEA sentence both as text and as a list of field strings. Overloads that take raw
 * bytes or numbers wrap the value in a temporary gtString, delegate to the gtString overload, then
 * release that temporary. Getters that return a member string add a reference the caller must
 * release. IsValidFix reads the status field of RMC, GLL or GGA sentences. The static ParseDDMM
 * helpers turn ddmm.mmmm coordinates into degrees.
 */
using System;
using System.Reflection;
using GpsToolsNET;

namespace GpsShapeNET
{
	internal partial class gtNmeaSentence : gtObject
	{
		private gtString m_sentence;

		// cache of sentence including trailing CRLF
		private gtString m_sentence_crlf;
		// list of sentence fields (list of gtString objects)
		private gtLinkedList m_listFields;
		private int m_iFieldsCount;
		private bool m_bSentenceDirty;
		private gtString m_strCmd;
		private gtString m_strFullCmd;
		private bool m_bListPopulated;
		private sbyte m_charPrefix;
		private gtString m_strCommandIncludingPrefix;

		public gtNmeaSentence(gtNmeaSentence p_sentence)
		{
			bool func = false;
			// If any step throws, func stays false and the finally block destroys the half-built
			// object before the exception propagates.
			try
			{
				m_init();
				// The string from GetSentence is owned here and is released once SetSentence has
				// used it.
				gtString sentence = p_sentence.GetSentence(false);
				SetSentence(sentence);
				if(sentence!=null && System.Environment.HasShutdownStarted==false)
				{
					if(sentence.ReleaseObject()==0)
					{
						if(sentence != null) sentence.DestroyObject();
					}
				}
				func = true;
			}
			finally
			{
				if(func == false) {DestroyObject();}
			}
		}

		public gtNmeaSentence(gtString strData)
		{
			bool func = false;
			try
			{
				m_init();
				SetSentence(strData);
				func = true;
			}
			finally
			{
				if(func == false) {DestroyObject();}
			}
		}

		public unsafe gtNmeaSentence(sbyte * data)
		{
			bool func = false;
			try
			{
				m_init();
				gtString sentence = new gtString(data);
				SetSentence(sentence);
				if(sentence!=null && System.Environment.HasShutdownStarted==false)
				{
					if(sentence.ReleaseObject()==0)
					{
						if(sentence != null) sentence.DestroyObject();
					}
				}
				func = true;
			}
			finally
			{
				if(func == false) {DestroyObject();}
			}
		}

		public gtNmeaSentence()
		{
			bool func = false;
			try
			{
				m_init();
				func = true;
			}
			finally
			{
				if(func == false) {DestroyObject();}
			}
		}

		public override void Close()
		{
			if(m_err_num != 0) m_clear_err0();
			// Each owned string is released and nulled. During runtime shutdown the whole block is
			// skipped, so the field also stays set.
			if(m_sentence != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_sentence.ReleaseObject()==0)
				{
					if(m_sentence != null) m_sentence.DestroyObject();
				}
				m_sentence = null;
			}
			if(m_sentence_crlf != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_sentence_crlf.ReleaseObject()==0)
				{
					if(m_sentence_crlf != null) m_sentence_crlf.DestroyObject();
				}
				m_sentence_crlf = null;
			}
			if(m_strCmd != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_strCmd.ReleaseObject()==0)
				{
					if(m_strCmd != null) m_strCmd.DestroyObject();
				}
				m_strCmd = null;
			}
			if(m_strFullCmd != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_strFullCmd.ReleaseObject()==0)
				{
					if(m_strFullCmd != null) m_strFullCmd.DestroyObject();
				}
				m_strFullCmd = null;
			}
			if(m_strCommandIncludingPrefix != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_strCommandIncludingPrefix.ReleaseObject()==0)
				{
					if(m_strCommandIncludingPrefix != null) m_strCommandIncludingPrefix.DestroyObject();
				}
				m_strCommandIncludingPrefix = null;
			}
			m_iFieldsCount = 0;
			m_bSentenceDirty = false;
			m_bListPopulated = true;
			// Close keeps the field list object and empties it, and leaves the prefix unchanged.
			// m_init, by contrast, builds a new list and resets the prefix to '$'.
			m_listFields.Close();
		}

		public gtString GetSentence()
		{
			// Invoke the other function
			return GetSentence(false);
		}

		public unsafe void SetSentence(sbyte * sentence)
		{
			gtString strSentence = new gtString(sentence);
			SetSentence(strSentence);
			if(strSentence!=null && System.Environment.HasShutdownStarted==false)
			{
				if(strSentence.ReleaseObject()==0)
				{
					if(strSentence != null) strSentence.DestroyObject();
				}
			}
		}

		public int GetFieldAsInt(int inx)
		{
			gtString strBuffer = GetField(inx);
			int iReturn;
			// A missing field reads as 0, and the string GetField returned is released once
			// converted.
			if(strBuffer != null) iReturn = strBuffer.ToInt();
			else iReturn = 0;
			if(strBuffer!=null && System.Environment.HasShutdownStarted==false)
			{
				if(strBuffer.ReleaseObject()==0)
				{
					if(strBuffer != null) strBuffer.DestroyObject();
				}
			}
			return iReturn;
		}

		public double GetFieldAsDouble(int inx)
		{
			gtString strBuffer = GetField(inx);
			double dResult;
			if(strBuffer != null) dResult = strBuffer.ToDouble();
			else dResult = 0;
			if(strBuffer!=null && System.Environment.HasShutdownStarted==false)
			{
				if(strBuffer.ReleaseObject()==0)
				{
					if(strBuffer != null) strBuffer.DestroyObject();
				}
			}
			return dResult;
		}

		public void SetField(int inx, double v, int decimals)
		{
			// The number is formatted with the given count of decimals, then stored like any other
			// field text.
			gtString strValue = new gtString(v, decimals);
			SetField(inx, strValue);
			if(strValue!=null && System.Environment.HasShutdownStarted==false)
			{
				if(strValue.ReleaseObject()==0)
				{
					if(strValue != null) strValue.DestroyObject();
				}
			}
		}
		
		public void SetField(int inx, int v)
		{
			gtString strValue = new gtString(v);
			SetField(inx, strValue);

			if(strValue!=null && System.Environment.HasShutdownStarted==false)
			{
				if(strValue.ReleaseObject()==0)
				{
					if(strValue != null) strValue.DestroyObject();
				}
			}
		}

		public unsafe void SetField(int inx, sbyte * field)
		{
			gtString p_sfield;
			if(field != null) p_sfield = new gtString(field);
			else p_sfield = null;
			SetField(inx, p_sfield);
			if(p_sfield!=null && System.Environment.HasShutdownStarted==false)
			{
				if(p_sfield.ReleaseObject()==0)
				{
					if(p_sfield != null) p_sfield.DestroyObject();
				}
			}
		}

		public void SetField(int inx, gtString field)
		{
			if(m_err_num != 0) m_clear_err0();
			// A null field changes no stored value but still raises the field count below.
			if(field != null)
			{
				m_populate_fields();
				// The field's handle is its index, so Exists and Remove find an earlier value for
				// the same index and replace it. The list keeps insertion order, not field order.
				field.SetHandle(inx);
				if(m_listFields.Exists(inx))
				{
					m_listFields.Remove(inx);
				}

				m_listFields.Insert(field, -1, false); // index is not used
				m_bSentenceDirty = true;
			}

			// The count becomes the larger of itself and inx: with a count of 5, SetField(8, ...)
			// makes it 8.
			int iTemp;
			int tmp_iFieldsCount = m_iFieldsCount;
			if(tmp_iFieldsCount > inx) iTemp = tmp_iFieldsCount;
			else iTemp = inx;
			m_iFieldsCount = iTemp;
		}

		public short GetCount()
		{
			if(m_err_num != 0) m_clear_err0();
			return (short)m_iFieldsCount;
		}

		public int GetByteLength()
		{
			// The string from GetSentence(true) is owned here and is released after its length is
			// read.
			gtString sBuffer = GetSentence(true);
			short dLen = sBuffer.Len();
			if(sBuffer!=null && System.Environment.HasShutdownStarted==false)
			{
				if(sBuffer.ReleaseObject()==0)
				{
					if(sBuffer != null) sBuffer.DestroyObject();
				}
			}
			return dLen;
		}

		public unsafe void SetCmdStr(sbyte * cmd)
		{
			gtString pStrCmd;
			if(cmd != null) pStrCmd = new gtString(cmd);
			else pStrCmd = null;
			SetCmdStr(pStrCmd);
			if(pStrCmd!=null && System.Environment.HasShutdownStarted==false)
			{
				if(pStrCmd.ReleaseObject()==0)
				{
					if(pStrCmd != null) pStrCmd.DestroyObject();
				}
			}
		}
		
		public gtString GetFullCmdStr()
		{
			if(m_err_num != 0) m_clear_err0();
			gtString fullCmd = m_strFullCmd;
			// The caller receives an added reference and must release it.
			if(fullCmd != null) fullCmd.AddReference();
			return m_strFullCmd;
		}

		public gtString GetCmdStr()
		{
			if(m_err_num != 0) m_clear_err0();
			gtString strCmd = m_strCmd;
			if(strCmd != null) strCmd.AddReference();
			return m_strCmd;
		}

		public bool IsValidFix()
		{
			if(m_err_num != 0) m_clear_err0();
			gtString strStatus;
			bool result = false;
			strStatus = null;
			int nGetCmd = GetCmd();
			// Any command code other than 1, 2 or 3 leaves result false.
			switch(nGetCmd)
			{
				case 1: // RMC
				{
					strStatus = GetField(2);
					// RMC and GLL count as valid only when the status field begins with 'A'.
					if(strStatus != null && strStatus.GetChar(0) == 'A') result = true;
					else result = false;
					break;
				}
				case 2: // GLL
				{
					strStatus = GetField(6);
					if(strStatus != null && strStatus.GetChar(0) == 'A') result = true;
					else result = false;
					break;
				}
				case 3: // GGA
				{
					strStatus = GetField(6);
					bool tempBool;
					// GGA counts as invalid only when the quality field starts with '0'. A missing
					// field therefore still reports a valid fix, and '1' gives true.
					if(strStatus != null && strStatus.GetChar(0) == '0') tempBool = false;
					else tempBool = true;
					result = tempBool;
					break;
				}
				default:
				{
					break;
				}
			}
			// strStatus holds the reference from whichever GetField call ran, and it is released
			// here.
			if(strStatus!=null && System.Environment.HasShutdownStarted==false)
			{
				if(strStatus.ReleaseObject()==0)
				{
					if(strStatus != null) strStatus.DestroyObject();
				}
			}
			return result;
		}

		public sbyte GetPrefix()
		{
			if(m_err_num != 0) m_clear_err0();
			return (m_charPrefix);
		}

		public gtString GetCommandIncludingPrefix()
		{
			if(m_err_num != 0) m_clear_err0();
			if(m_strCommandIncludingPrefix != null) m_strCommandIncludingPrefix.AddReference();
			return m_strCommandIncludingPrefix;
		}

		public override gtString GetString()
		{
			return GetSentence(false);
		}

		// converts an NMEA ddmm.mmmm value to decimal degrees
		public static double ParseDDMM(gtString nmea_str)
		{
			int nbr;
			int rest;
			double minutes;
			double dvalue;
			double result;
			int grad;
			grad = 0;
			rest = 0;
			minutes = 0;
			// A null string yields 0. For 4807.038: nbr is 4807, rest 7 minutes, grad 48 degrees
			// and the fraction 0.038, so the result is 48 + 7.038/60 = 48.1173. Negative input
			// stays symmetric because integer division truncates toward zero, giving -48.1173 for
			// -4807.038.
			if(nmea_str != null)
			{
				dvalue = nmea_str.ToDouble();
				nbr = (int)dvalue;
				rest = nbr - (nbr / 100) * 100;
				grad = (nbr - rest) / 100;
				minutes = (dvalue - nbr) ;
			}
			result = (rest + minutes) / 60.0 + grad;
			return result;
		}

		// splits an NMEA ddmm.mmmm value into degrees, minutes and seconds
		public static void ParseDDMM(gtString nmea_str, ref short degrees, ref short minutes, ref double seconds)
		{
			int nbr;
			int rest;
			double minutesAndSeconds;
			double dvalue;
			int grad;
			grad = 0;
			rest = 0;
			minutesAndSeconds = 0;
			if(nmea_str != null)
			{
				dvalue = nmea_str.ToDouble();
				nbr = (int)dvalue;
				rest = nbr - (nbr / 100) * 100;
				grad = (nbr - rest) / 100;
				// The fractional minutes become seconds: 4807.038 gives 48 degrees, 7 minutes and
				// 0.038*60 = 2.28 seconds.
				minutesAndSeconds = (dvalue - nbr) * 60.0;
			}
			degrees = (short)grad;
			minutes = (short)rest;
			seconds = minutesAndSeconds;
		}

		private void m_init()
		{
			m_sentence = null;
			m_sentence_crlf = null;
			m_listFields = new gtLinkedList();
			m_strCmd = null;
			m_strFullCmd = null;
			m_iFieldsCount = 0;
			m_bSentenceDirty = false;
			m_bListPopulated = true;
			m_charPrefix = (sbyte)'$';
			m_strCommandIncludingPrefix = null;
		}
		public void Destroy()
		{
			GC.SuppressFinalize(this);
			// MethodInfo.Invoke dispatches virtually, so this runs the runtime type's finalizer
			// now. Suppressing first keeps the collector from running it again later.
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
