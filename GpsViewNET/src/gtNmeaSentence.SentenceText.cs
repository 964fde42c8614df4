#region Using directives

using System;
using System.Text;

#endregion

namespace GpsViewNET {

internal partial class gtNmeaSentence {
	///////////////////////////////////////////////////////////////////////////////
	/// <borland:description> returns the NMEA sentence, with CR LF when crlf is
	///    true; a sentence whose fields were set is built again first, with its
	///    checksum. The string carries an added reference. </borland:description>
	///////////////////////////////////////////////////////////////////////////////
	public gtString GetSentence( bool crlf ) {
		if (m_err_num != 0) m_clear_err0();

		if( m_bSentenceDirty ) {
			StringBuilder body = new StringBuilder();
			if( m_strFullCmd != null ) body.Append(m_strFullCmd.NETGetString());
			for( int i = 1; i <= m_iFieldsCount; i++ ) {
				gtString field = GetField(i);
				body.Append(',');
				if( field != null ) {
					body.Append(field.NETGetString());
					if (!System.Environment.HasShutdownStarted && field.ReleaseObject() == 0) field.DestroyObject();
				}
			}
			int checksum = 0;
			for( int i = 0; i < body.Length; i++ ) checksum ^= (byte)body[i];
			m_set_sentence_text(((char)m_charPrefix) + body.ToString() + "*" + checksum.ToString("X2"));
			m_bSentenceDirty = false;
		}
		gtString ret = crlf ? m_sentence_crlf : m_sentence;
		if( ret != null ) ret.AddReference();
		return ret;
	} //GetSentence()

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:description> sets the NMEA sentence, e.g. "$GPGLL,4916.45,N,...*hh";
	///    its command and prefix are taken from it and its fields are split when first
	///    asked for </borland:description>
	///////////////////////////////////////////////////////////////////////////////
	public void SetSentence( gtString sentence ) {
		if (m_err_num != 0) m_clear_err0();

		string text = sentence != null ? sentence.NETGetString().TrimEnd('\r', '\n') : String.Empty;
		m_listFields.Close();
		m_bListPopulated = true;
		if( text.Length > 0 && (text[0] == '$' || text[0] == '!') ) {
			m_charPrefix = (sbyte)text[0];
		}
		int star = text.IndexOf('*');
		string body = (star >= 0 ? text.Substring(0, star) : text).TrimStart('$', '!');
		string[] parts = body.Split(',');
		gtString cmd = new gtString(parts[0]);
		SetCmdStr(cmd);
		if (!System.Environment.HasShutdownStarted && cmd.ReleaseObject() == 0) cmd.DestroyObject();
		m_iFieldsCount = parts.Length - 1;
		m_set_sentence_text(text);
		m_bSentenceDirty = false;
		m_bListPopulated = false;
	} //SetSentence()

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:description> changes the command, e.g. GPGLL; the generic command
	///    drops the two-letter talker, so GPGLL gives GLL </borland:description>
	///////////////////////////////////////////////////////////////////////////////
	public void SetCmdStr( gtString cmd ) {
		if (m_err_num != 0) m_clear_err0();

		m_populate_fields();
		string full = cmd != null ? cmd.NETGetString() : String.Empty;
		m_set_string(ref m_strFullCmd, full);
		m_set_string(ref m_strCmd, full.Length > 3 ? full.Substring(full.Length - 3) : full);
		m_set_string(ref m_strCommandIncludingPrefix, ((char)m_charPrefix) + full);
		m_bSentenceDirty = true;
	} //SetCmdStr()

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:description> returns field inx (1 is the first after the command) with
	///    an added reference, or NULL for an empty or missing field </borland:description>
	///////////////////////////////////////////////////////////////////////////////
	public gtString GetField( int inx ) {
		if (m_err_num != 0) m_clear_err0();

		m_populate_fields();
		return (gtString)m_listFields.GetByHandle( inx );
	} //GetField()

	///////////////////////////////////////////////////////////////////////////////
	/// <borland:description> command code: 1 RMC, 2 GLL, 3 GGA, 0 any other
	///    </borland:description>
	///////////////////////////////////////////////////////////////////////////////
	public int GetCmd() {
		if (m_err_num != 0) m_clear_err0();

		string cmd = m_strCmd != null ? m_strCmd.NETGetString() : String.Empty;
		switch( cmd ) {
			case "RMC": return 1;
			case "GLL": return 2;
			case "GGA": return 3;
		}
		return 0;
	} //GetCmd()

	/// <summary>
	/// Splits the sentence into the field list once after it was set; field i is kept under
	/// handle i, empty fields are left out.
	/// </summary>
	private void m_populate_fields() {
		if( m_bListPopulated ) return;
		m_bListPopulated = true;
		if( m_sentence == null ) return;

		string text = m_sentence.NETGetString();
		int star = text.IndexOf('*');
		string[] parts = (star >= 0 ? text.Substring(0, star) : text).Split(',');
		for( int i = 1; i < parts.Length; i++ ) {
			if( parts[i].Length == 0 ) continue;
			gtString field = new gtString(parts[i]);
			field.SetHandle(i);
			m_listFields.Insert( field, -1, false );
			if (!System.Environment.HasShutdownStarted && field.ReleaseObject() == 0) field.DestroyObject();
		}
	}

	private void m_set_sentence_text( string text ) {
		m_set_string(ref m_sentence, text);
		m_set_string(ref m_sentence_crlf, text + "\r\n");
	}

	private static void m_set_string( ref gtString member, string text ) {
		if( member != null && !System.Environment.HasShutdownStarted ) {
			if( member.ReleaseObject() == 0 ) member.DestroyObject();
		}
		member = new gtString(text);
	}
} //class gtNmeaSentence

} //namespace GpsViewNET
