#region Using directives

using System;

#endregion

namespace GpsViewNET {
/// <summary>
/// Summary description for gtNmeaSentence.
/// </summary>
internal partial class gtNmeaSentence : gtObject {
	private gtString m_sentence = null;
	private gtString m_sentence_crlf = null;
	private gtLinkedList m_listFields;
	private int		m_iFieldsCount;
	private bool	m_bSentenceDirty;

	private gtString	m_strCmd;
	private gtString	m_strFullCmd;
	private bool	m_bListPopulated;
	private sbyte	m_charPrefix;
	private gtString m_strCommandIncludingPrefix;

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> Constructor </borland:description>
	///
	///	<param name="gtNmeaSentence" version="5.0" direction="in">
	///	  gtNmeaSentence to be copied from
	///	</param>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public gtNmeaSentence(gtNmeaSentence p_sentence) {
		// bExTmp becomes true only once construction completes; if any step throws, the finally
		// block calls DestroyObject() so a half-built object is not left behind.
		bool bExTmp = false;
		try {
			m_init();
			// GetSentence hands back a referenced string, so this constructor owns one reference
			// and must release it once SetSentence has taken its own.
			gtString tmp = p_sentence.GetSentence(false);
			this.SetSentence(tmp);
			// References are released only while the runtime is still running; during shutdown the
			// release is skipped. DestroyObject() runs only when the count drops to zero.
			if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
				tmp.DestroyObject();
			}
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtNmeaSentence() - v5.0
    	
	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> Constructor </borland:description>
	///
	///	<param name="gtNmeaSentence" version="5.0">
	///	  gtString NMEA sentence to initialize the object
	///	</param>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public gtNmeaSentence(gtString strData) {
		bool bExTmp = false;
		try {
			m_init();
			SetSentence( strData );
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
  } //gtNmeaSentence() - v5.0

unsafe
	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> Constructor </borland:description>
	///
	///	<param name="gtNmeaSentence" version="5.0">
	///	  buffer to valid NMEA sentence
	///	</param>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public gtNmeaSentence( sbyte	*data ) {
		bool bExTmp = false;
		try {
			m_init();
			// The temporary string made from the raw buffer is owned here and released after
			// SetSentence has copied or referenced it.
			gtString tmp = new gtString(data);
			this.SetSentence(tmp);
			if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
				tmp.DestroyObject();
			}
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtNmeaSentence() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> Constructor </borland:description>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public gtNmeaSentence() {
		bool bExTmp = false;
		try {
			m_init();
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtNmeaSentence() - v5.0
    	

	/// <summary>
	/// Each string field is released and cleared, but during runtime shutdown the field is left
	/// set. After this the object holds zero fields, like a fresh one.
	/// </summary>
	public override void Close() { //-v5.0
		if (m_err_num != 0) m_clear_err0();
		
		if (m_sentence != null) {
			if (! Environment.HasShutdownStarted) {
				if (m_sentence.ReleaseObject() == 0) m_sentence.DestroyObject();
				m_sentence = null;
			}
		}
		if (m_sentence_crlf != null) {
			if (! Environment.HasShutdownStarted) {
				if (m_sentence_crlf.ReleaseObject() == 0) m_sentence_crlf.DestroyObject();
				m_sentence_crlf = null;
			}
		}
		if (m_strCmd != null) {
			if (! Environment.HasShutdownStarted) {
				if (m_strCmd.ReleaseObject() == 0) m_strCmd.DestroyObject();
				m_strCmd = null;
			}
		}
		if (m_strFullCmd != null) {
			if (! Environment.HasShutdownStarted) {
				if (m_strFullCmd.ReleaseObject() == 0) m_strFullCmd.DestroyObject();
				m_strFullCmd = null;
			}
		}
		if (m_strCommandIncludingPrefix != null) {
			if (! Environment.HasShutdownStarted) {
				if (m_strCommandIncludingPrefix.ReleaseObject() == 0) m_strCommandIncludingPrefix.DestroyObject();
				m_strCommandIncludingPrefix = null;
			}
		}
		
		m_iFieldsCount = 0;
		m_bSentenceDirty = false;
		// The list is marked as populated, so an emptied sentence is not parsed again from a
		// sentence it no longer has.
		m_bListPopulated = true;
		m_listFields.Close();
	} //Close() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <summary>
	///   returns the NMEA sentence 
	/// </summary>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public gtString GetSentence() {
		return GetSentence(false);
	} //GetSentence() - v5.0

unsafe
	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> sets NMEA sentence </borland:description>
	///
	///	<param name="SetSentence" version="5.0">
	///	  new NMEA sentence
	///	</param>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public void SetSentence( sbyte	*sentence ) {
		gtString tmp = new gtString(sentence);
		this.SetSentence(tmp);
		if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
			tmp.DestroyObject();
		}
	}

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> read and convert the field into integer </borland:description>
	///
	///	<param name="a" version="5.0">
	///	  field index
	///	</param>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public int GetFieldAsInt( int inx ) {
		gtString tmp;
		int result;
		// GetField returns a referenced string or null. A missing field reads as 0, so an absent
		// field looks the same as a field that holds zero.
		tmp = this.GetField(inx);
		if (tmp != null){
			result = tmp.ToInt();
		} else {
			result = 0;
		}
		if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
			tmp.DestroyObject();
		}
        return result;
	}

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> read and convert the field into floating point value </borland:description>
	///
	///	<param name="DblValue" version="5.0">
	///	  field index
	///	</param>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public double GetFieldAsDouble( int inx ) {
		gtString tmp;
		double DblValue;
		// A missing field reads as 0.0, the same value as a field that really holds zero.
		tmp = this.GetField( inx );
		if (tmp != null){
			DblValue = tmp.ToDouble();
		} else {
			DblValue = 0;
		}
		if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
			tmp.DestroyObject();
		}
        return DblValue;
	}

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> sets double value as a field </borland:description>
	///
	///	<param name="SetField" version="5.0">
	///	  ordinal number starting at 1 that specifies position from the end
	///	</param>
	///	<param name="SetField" version="5.0">
	///     given floating point value
	///	</param>
	///	<param name="SetField" version="5.0">
	///     number of decimals to be given after the decimal point
	///	</param>
	/// <remarks>POST: m_iFieldsCount is incremented as field is added </remarks>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public void SetField( int inx, double v, int decimals ) {
		gtString tmp;
		// The value is formatted with the given number of decimals. For example, 12.5 with 2
		// decimals becomes "12.50".
		tmp = new gtString( v, decimals );
		this.SetField( inx, tmp );
		if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
			tmp.DestroyObject();
		}
	}

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> sets integer as a field </borland:description>
	///
	///	<param name="SetField" version="5.0">
	///	  ordinal number starting at 1 that specifies position from the end
	///	</param>
	///	<param name="SetField" version="5.0">
	///     given integer
	///	</param>
	/// <remarks>POST: m_iFieldsCount is incremented as field is added </remarks>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public void SetField( int inx, int v ) {
		gtString tmp;
		tmp = new gtString( v );
		this.SetField( inx, tmp );
		if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
			tmp.DestroyObject();
		}
	}

unsafe
	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> sets field value </borland:description>
	///
	///	<param name="a" version="5.0" direction="in">
	///	  fields ordinal number that must be in the range of 1 to number of fields
	///	    in the (current) command
	///	</param>
	///	<param name="a" version="5.0">
	///   field value to set if NULL is passed the empty field is set
	///	</param>
	/// <remarks>POST: m_iFieldsCount is incremented as field is added </remarks>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public void SetField( int inx, sbyte *field ) {
		// A null buffer passes a null string on, which sets no field text but can still raise the
		// field count.
		gtString tmp = null;
		if( field != null ) {
			tmp = new gtString(field);
		}
		SetField(inx, tmp);
		if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
			tmp.DestroyObject();
		}
	} //SetField2() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> sets field value </borland:description>
	///
	///	<param name="a" version="5.0" direction="in">
	///	  fields ordinal number that must be in the range of 1 to number of fields
	///	    in the (current) command
	///	</param>
	///	<param name="a" version="5.0">
	///   field value to set if NULL is passed the empty field is set
	///	</param>
	/// <remarks>POST: m_iFieldsCount is incremented as field is added </remarks>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public void SetField( int inx, gtString field ) {
		if (m_err_num != 0) m_clear_err0();
		
		// A null field adds no list entry, yet the count below still grows to cover inx. That lets
		// trailing empty fields be reserved.
		if( field != null ) {
			m_populate_fields();
			// The list is keyed by handle, so the field index is used as the handle. Any field
			// already stored at that index is removed first, which means a second set of the same
			// index replaces the first.
			field.SetHandle( inx );
			if( m_listFields.Exists( inx ) ) m_listFields.Remove( inx );
			m_listFields.Insert( field, -1, false );
			// Only the field list changes here; the dirty flag shows that the sentence text is out
			// of date with it.
			m_bSentenceDirty = true;
		}
		// The count is the highest index ever set, not the number of entries. Setting field 5 on
		// an empty sentence gives a count of 5.
		m_iFieldsCount = (m_iFieldsCount > inx) ? m_iFieldsCount: inx;
	} //SetField() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> before populating the fields returns a number of
	///    fields set
	///
	///	POST: m_iFieldsCount is incremented as field is added 
	///   </borland:description>
	///
	///	<returns> number of fields. Returns m_iFieldsCount since m_listFields cannot
	///    be used with gaps due to clear() method </returns>
	/// <borland:needslocking>IsLocked</borland:needslocking>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public short GetCount() {
		if (m_err_num != 0) m_clear_err0();
		
		// The count is cast to short, so counts above 32767 wrap around.
		return (short)m_iFieldsCount;
	} //GetCount() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> returns the number of bytes (length) required for the sentence
	///    </borland:description>
	///
	///	<returns> length of the sentence in bytes </returns>
	///////////////////////////////////////////////////////////////////////////////
	/// 	
	public int GetByteLength() {
		gtString tmpStr;
        short result;
		// The length is measured on the CRLF-terminated form, so it includes the line ending.
		tmpStr = GetSentence(true);
		result = tmpStr.Len();
		if (tmpStr != null && !System.Environment.HasShutdownStarted && tmpStr.ReleaseObject() == 0) {
			tmpStr.DestroyObject();
		}
		return result;
	} //GetByteLength() - v5.0

unsafe
	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> changes NMEA sentence command string </borland:description>
	///
	///	<param name="SetCmdStr" version="5.0" type="val">
	///	  new NMEA sentence command
	///	</param>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public void SetCmdStr( sbyte *cmd ) {
		gtString tmp = null;
		if( cmd != null ) {
			tmp = new gtString( cmd );
		}
		this.SetCmdStr(tmp);
		if (tmp != null && !System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) {
			tmp.DestroyObject();
		}
	} //SetCmd() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> returns complete command, including the prefix ('$' or
	///    '!') and major command code </borland:description>
	///
	///	<returns> major command code </returns>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public gtString GetFullCmdStr() {
		if (m_err_num != 0) m_clear_err0();
		
		// Every getter that returns a stored string adds a reference, and the caller must release
		// it.
		if( m_strFullCmd != null ) {
			m_strFullCmd.AddReference();
		}
		return m_strFullCmd;
	} //GetFullCmdStr() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> returns generic command without prefix, ie. GPGLL is
	///    returned as GLL </borland:description>
	///
	///	<returns> generic command </returns>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public gtString GetCmdStr() {
		if (m_err_num != 0) m_clear_err0();
		
		if( m_strCmd != null ) {
			m_strCmd.AddReference();
		}
		return m_strCmd;
	} //GetCmdStr() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> checks if fix is valid by looking at the appropriate fields
	///    based on the command type </borland:description>
	///
	///	<returns> TRUE if fix is valid </returns>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public bool IsValidFix() {
		if (m_err_num != 0) m_clear_err0();
		
		gtString strFix;
        bool result = false;
		strFix = null;
		
		// Each command code keeps its fix status in a different field. Codes 1 and 2 need an 'A'
		// in fields 2 and 6; code 3 counts as valid unless field 6 starts with '0'.
		switch( GetCmd() ) {
          case 1:
            strFix = this.GetField(2);
            result = (strFix!= null && strFix.GetChar(0) == 'A' ) ? true : false;
            break;
          case 2:
            strFix = this.GetField(6);
            result = (strFix!= null && strFix.GetChar(0) == 'A' ) ? true : false;
            break;
          case 3:
            strFix = this.GetField(6);
            // For code 3 a missing field counts as a valid fix, while codes 1 and 2 treat a
            // missing field as invalid.
            result = (strFix!= null && strFix.GetChar(0) == '0') ? false : true;
            break;
        }
  
		// The field string fetched for the switch is released here whatever the outcome; any other
		// code leaves it null and returns false.
		if (strFix != null) {
			if (!System.Environment.HasShutdownStarted) {
				if (strFix.ReleaseObject() == 0) strFix.DestroyObject();
			}
		}
		return result;
	} //IsValidFix() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> returns command prefix, either $ or ! </borland:description>
	///
	///	<returns> '$' or '!' </returns>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public sbyte GetPrefix() { //-v5.0
		if (m_err_num != 0) m_clear_err0();
		
		return m_charPrefix;
	} //GetPrefix() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> returns command with prefix </borland:description>
	///
	///	<returns> command with prefix, i.e. $GPGLL </returns>
	///////////////////////////////////////////////////////////////////////////////
	///	
	public gtString GetCommandIncludingPrefix() {
		if (m_err_num != 0) m_clear_err0();
		
		if( m_strCommandIncludingPrefix != null ) {
			m_strCommandIncludingPrefix.AddReference();
		}
		return m_strCommandIncludingPrefix;
	} //GetCommandIncludingPrefix() - v5.0

  //override from gtObject
	public override gtString GetString() { //-v5.0
		return GetSentence(false);
	} //GetString() - v5.0

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.0</borland:version>
	/// <borland:description> data from (DDDMM.MMMM) </borland:description>
	///
	///	<param name="a" version="5.0">
	///   latitude or longitude to decode
	///	</param>
	///
	///	<returns> returns decimal format </returns>
	///////////////////////////////////////////////////////////////////////////////
	public static double ParseDDMM( gtString nmea_str ) {
		int dd, mm;
		double valor, sec;
		int dddmm = 0;
		
		mm = 0;
		sec = 0;
		if (nmea_str != null) {
			// The input is degrees followed by two digits of whole minutes. For example, 4807.038
			// gives dd=4807, mm=7, degrees=48, with 0.038 as the fraction of a minute.
			valor = nmea_str.ToDouble();
			dd = (int)valor;
			// mm is dd modulo 100, which is the last two integer digits.
			mm = dd - (dd/100)*100;
			dddmm = (dd - mm)/100;
			sec = valor - dd;
		}
		// The result is decimal degrees, degrees plus minutes divided by 60. For example, 4807.038
		// gives 48 + 7.038/60 = 48.1173. Null input gives 0.
		return ( mm + sec )/60 + dddmm;
	} //ParseDDMM1() - v5.0

	public static void ParseDDMM( gtString	nmea_str, ref	short	degrees, 
			ref	short	minutes, 
			ref	double	seconds ) { //-v5.0
		int dd, mm;
		double valor, sec;
		int ddd = 0;
		
		mm = 0;
		sec = 0;
		if (nmea_str != null) {
			valor = nmea_str.ToDouble();
			dd = (int)valor;
			mm = dd - (dd/100)*100;
			ddd = (dd - mm)/100;
			// The fractional minute is turned into seconds. For example, 4807.038 gives 48
			// degrees, 7 minutes and 0.038 × 60 = 2.28 seconds.
			sec = (valor - dd) * 60;
		}
		degrees = (short)ddd;
		minutes = (short)mm;
		seconds = sec;
	} //ParseDDMM2() - v5.0

	public void Destroy() {
		// The finalizer is suppressed before DestroyObject() so cleanup does not run a second time on
		// collection.
		GC.SuppressFinalize(this);
		DestroyObject();
	}

	/*----------------------- PRIVATE COMPONENTS GO HERE ----------------------*/


	private void m_init() { //-v5.0
		m_sentence = null;
		m_sentence_crlf = null;
		m_listFields = new gtLinkedList();
		m_strCmd = null;
		m_strFullCmd = null;
		m_iFieldsCount = 0;
		m_bSentenceDirty = false;
		// An empty sentence counts as already parsed, so m_populate_fields has nothing to do until
		// a sentence is set.
		m_bListPopulated = true;
		// The prefix defaults to '$' until a sentence sets it.
		m_charPrefix = (sbyte)'$';
		m_strCommandIncludingPrefix = null;
	}
} //class gtNmeaSentence - v5.0
} //namespace GpsViewNET
