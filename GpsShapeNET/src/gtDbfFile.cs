/*
 * Reads and writes a dBASE III attribute table through a gtFile held in m_pMainFile. Open parses
 * the header into a gtDbfHeader, except in mode 2, where SetHeader supplies the columns instead.
 * GetAttributeByID turns one fixed-length record into typed fields, and WriteRecord formats fields
 * as text and appends them after the last record. The header stays in memory and its record count
 * grows with each write, so for modes above 1 Close writes it back before releasing the header,
 * file and name.
 */
using System;
using System.Globalization;
using System.Text;
namespace GpsShapeNET
{
	/// <summary>
	/// The attribute table (.dbf, dBASE III) of a shape file: record i holds the attributes of shape i.
	/// </summary>
	internal class gtDbfFile : gtShapeFileParent
	{
		private gtString m_pFileName;
		private int m_iFileMode;
		/// <summary>
		/// Column layout and counts. It stays null until m_read_header or SetHeader creates it, and
		/// GetAttributeByID returns null while it is null.
		/// </summary>
		private gtDbfHeader m_sahHeader;
		public gtDbfFile()
		{
			bool constructed = false;
			try
			{
				m_sahHeader = null;
				m_pFileName = null;
				m_pMainFile = null;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyShapeFileParent(); }
		}
		/// <summary>
		/// Releases the header, the main file and the file name in that order and clears each
		/// field, unless process shutdown has started.
		/// </summary>
		public override void Close()
		{
			if (m_err_num != 0) m_clear_err0();
			// A table open to write gets its header with the record count before it is closed.
			if (m_iFileMode > 1 && m_sahHeader != null && m_pMainFile != null) m_write_header();
#pragma warning disable 
			// The header write above must come first, because these releases clear m_sahHeader and
			// m_pMainFile. During process shutdown the releases are skipped and the fields keep
			// their values.
			if (Environment.HasShutdownStarted) ;
			else
#pragma warning restore 
			{
				if (m_sahHeader != null)
				{
					if (m_sahHeader.ReleaseObject() == 0)
					{
						m_sahHeader?.DestroyHeader();
					}
					m_sahHeader = null;
				}
			}
			if (m_pMainFile != null)
			{
#pragma warning disable 
				if (Environment.HasShutdownStarted) ;
				else
#pragma warning restore 
				{
					if (m_pMainFile.ReleaseObject() == 0)
					{
						m_pMainFile?.DestroyObject();
					}
					m_pMainFile = null;
				}
			}
#pragma warning disable 
			if (Environment.HasShutdownStarted) ;
			else
#pragma warning restore 
			{
				if (m_pFileName != null)
				{
					if (m_pFileName.ReleaseObject() == 0)
					{
						m_pFileName?.DestroyObject();
					}
					m_pFileName = null;
				}
			}
		}
		public gtDbfHeader GetHeader()
		{
			if (m_err_num != 0) m_clear_err0();
			m_sahHeader?.AddReference();
			return m_sahHeader;
		}

		/// <summary>
		/// Mode 1 reads an existing table, 2 makes a new one (its columns come with SetHeader), 3
		/// opens an existing one to add records.
		/// </summary>
		public void Open(gtString fileName, int mode)
		{
			if (m_err_num != 0) m_clear_err0();
			fileName?.AddReference();
			m_pFileName = fileName;
			m_iFileMode = mode;
			m_pMainFile = new gtFile();
			m_pMainFile.Open(fileName, (short)mode);
			// In mode 2 the header is not read, so it stays null until SetHeader. In the other
			// modes the header is read only when m_copy_err reports 0 for the file.
			if (m_copy_err(m_pMainFile) == 0 && mode != 2) m_read_header();
		}

		/// <summary>
		/// Record iID as a data record, or null when there is no such record.
		/// </summary>
		public unsafe gtDbfDataRecord GetAttributeByID(int iID)
		{
			if (m_err_num != 0) m_clear_err0();
			// Valid indexes run from 0 to the record count minus one. Any other index, or a
			// missing header, gives null without setting an error.
			if (m_sahHeader == null || iID < 0 || iID >= m_sahHeader.GetRecordCount()) return null;
			int length = m_sahHeader.GetRecordLength();
			byte[] data = new byte[length];
			// Records follow the header back to back. Example: a header length of 97 and a record
			// length of 16 put record 3 at byte 97 + 3 * 16 = 145.
			m_pMainFile.Seek(m_sahHeader.GetHeaderLength() + iID * length, 0);
			fixed (byte* p = data)
			{
				if (m_pMainFile.Read(p, length) != length)
				{
					m_set_err(GT_ERR_FORMAT, "The attribute table is shorter than its header says");
					return null;
				}
			}
			gtDbfDataRecord record = new gtDbfDataRecord();
			record.SetHeader(m_sahHeader);
			// Offset 1 skips the one-byte deletion flag at the start of each record. Each column
			// then takes its length in bytes, in column order.
			int offset = 1;
			for (int i = 0; i < m_sahHeader.GetColumnCount(); i++)
			{
				gtDbfDataColumn column = m_sahHeader.GetColumnByIndex(i);
				string text = m_encoding.GetString(data, offset, column.GetLength()).Trim();
				offset += column.GetLength();
				gtDbfDataField field = new gtDbfDataField();
				gtString str = new gtString(text);
				field.SetStrField(str);
				switch ((char)column.GetType())
				{
					case 'N':
					case 'F':
						double number;
						// Text that does not parse leaves number at 0, so a blank numeric field
						// reads as 0.
						double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out number);
						field.SetNumberField(number);
						break;
					case 'L':
						// The position of the first letter in ?YNTF gives the value: T gives 3, n
						// gives 2, and a blank or unknown letter gives 0.
						field.SetLogicalField(text.Length > 0 ? Math.Max(0, "?YNTF".IndexOf(char.ToUpperInvariant(text[0]))) : 0);
						break;
					case 'D':
						DateTime date;
						// Dates are stored as yyyyMMdd text; a blank or unparsable date sets a
						// null date field.
						gtDateTime dt = DateTime.TryParseExact(text, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out date)
							? new gtDateTime(date.Year, date.Month, date.Day, 0, 0, 0, 0) : null;
						field.SetDateField(dt);
						dt?.ReleaseObject();
						break;
				}
				record.AddField(field);
				// The references this pass created, or got from GetColumnByIndex, are dropped
				// after the field is added, except during process shutdown.
				if (!Environment.HasShutdownStarted)
				{
					str.ReleaseObject();
					field.ReleaseObject();
					column.ReleaseObject();
				}
			}
			return record;
		}

		/// <summary>
		/// Gives a new table the columns of source.
		/// </summary>
		public void SetHeader(gtDbfHeader source)
		{
			if (m_err_num != 0) m_clear_err0();
			m_sahHeader = new gtDbfHeader();
			// Each record begins with the one-byte deletion flag, so the length starts at 1.
			// Example: columns of lengths 10 and 5 give 16.
			int recordLength = 1;
			for (int i = 0; i < source.GetColumnCount(); i++)
			{
				gtDbfDataColumn column = source.GetColumnByIndex(i);
				m_sahHeader.AddColumn(column);
				recordLength += column.GetLength();
				column.ReleaseObject();
			}
			m_sahHeader.SetColumnCount(source.GetColumnCount());
			m_sahHeader.SetRecordLength(recordLength);
			// The header length is a 32-byte table header, 32 bytes per column descriptor and one
			// terminator byte, so 2 columns give 97. The record count of the new header stays 0.
			m_sahHeader.SetHeaderLength(32 * source.GetColumnCount() + 33);
		}

		/// <summary>
		/// Appends a record; a null record is written blank.
		/// </summary>
		public unsafe void WriteRecord(gtDbfDataRecord record)
		{
			if (m_err_num != 0) m_clear_err0();
			int length = m_sahHeader.GetRecordLength();
			// The leading space is the deletion flag of a live record.
			StringBuilder text = new StringBuilder(" ");
			for (int i = 0; i < m_sahHeader.GetColumnCount(); i++)
			{
				gtDbfDataColumn column = m_sahHeader.GetColumnByIndex(i);
				// Columns beyond the record's field count are written blank, and so is every
				// column of a null record.
				gtDbfDataField field = record != null && i < record.GetCount() ? record.GetFieldByIndex(i) : null;
				string value = field != null ? m_field_text(column, field) : "";
				value = value.Length > column.GetLength() ? value.Substring(0, column.GetLength()) : value;
				char type = (char)column.GetType();
				// Numbers are right aligned and other types left aligned, both padded with spaces
				// to the column length. Example: 3.14 in a numeric column of length 8 becomes four
				// spaces then 3.14.
				text.Append(type == 'N' || type == 'F' ? value.PadLeft(column.GetLength()) : value.PadRight(column.GetLength()));
				column.ReleaseObject();
				field?.ReleaseObject();
			}
			byte[] data = m_encoding.GetBytes(text.ToString());
			// The record goes right after the last counted record, over the end mark that an
			// earlier Close wrote there.
			m_pMainFile.Seek(m_sahHeader.GetHeaderLength() + m_sahHeader.GetRecordCount() * length, 0);
			fixed (byte* p = data) m_pMainFile.Write(p, length);
			if (m_copy_err(m_pMainFile) == 0) m_sahHeader.SetRecordCount(m_sahHeader.GetRecordCount() + 1);
		}

		// The text of a field in its column's form: numbers right aligned with the column's decimals,
		// logicals as ?, Y, N, T or F, dates as yyyyMMdd.
		private static string m_field_text(gtDbfDataColumn column, gtDbfDataField field)
		{
			switch ((char)column.GetType())
			{
				case 'N':
				case 'F':
					// Example: 3.14159 with 2 decimals gives 3.14, with a period whatever the
					// current culture.
					return field.GetNumberField().ToString("F" + column.GetDecimals(), CultureInfo.InvariantCulture);
				case 'L':
					// The stored logical value picks a letter modulo 5, so both 3 and 8 give T.
					return "?YNTF".Substring(field.GetLogicalField() % 5, 1);
				case 'D':
					gtDateTime date = field.GetDateField();
					if (date == null) return "";
					string day = date.GetDateTimeNET().ToString("yyyyMMdd", CultureInfo.InvariantCulture);
					date.ReleaseObject();
					return day;
				default:
					gtString str = field.GetStrField();
					string value = str != null ? str.NETGetString() : "";
					str?.ReleaseObject();
					return value;
			}
		}

		// Reads the table's header: record count, lengths and the column descriptors.
		private unsafe void m_read_header()
		{
			// Reads the 32-byte table header. A short read, or a first byte other than 3, sets a
			// format error and leaves the header null.
			byte[] head = new byte[32];
			fixed (byte* p = head)
			{
				if (m_pMainFile.Read(p, 32) != 32 || head[0] != 3)
				{
					m_set_err(GT_ERR_FORMAT, "Not a dBASE III table");
					return;
				}
			}
			m_sahHeader = new gtDbfHeader();
			m_sahHeader.SetRecordCount(BitConverter.ToInt32(head, 4));
			m_sahHeader.SetHeaderLength(BitConverter.ToInt16(head, 8));
			m_sahHeader.SetRecordLength(BitConverter.ToInt16(head, 10));
			// The header length, minus the 32-byte table header and the terminator byte, divided
			// by 32 gives the column count: 97 gives 2.
			int count = (m_sahHeader.GetHeaderLength() - 33) / 32;
			m_sahHeader.SetColumnCount(count);
			for (int i = 0; i < count; i++)
			{
				fixed (byte* p = head) m_pMainFile.Read(p, 32);
				gtDbfDataColumn column = new gtDbfDataColumn();
				// Each descriptor has the name in bytes 0 to 10 with trailing NUL bytes removed,
				// the type letter at 11, the length at 16 and the decimals at 17.
				gtString name = new gtString(m_encoding.GetString(head, 0, 11).TrimEnd('\0'));
				column.SetName(name);
				column.SetType(head[11]);
				column.SetLength(head[16]);
				column.SetDecimals(head[17]);
				m_sahHeader.AddColumn(column);
				if (!Environment.HasShutdownStarted)
				{
					name.ReleaseObject();
					column.ReleaseObject();
				}
			}
		}

		// Writes the header and the column descriptors, and the end mark after the records.
		private unsafe void m_write_header()
		{
			int count = m_sahHeader.GetColumnCount();
			byte[] head = new byte[32 * count + 33];
			DateTime today = DateTime.Today;
			head[0] = 3;
			// The write date is stored as years since 1900, then month and day.
			head[1] = (byte)(today.Year - 1900);
			head[2] = (byte)today.Month;
			head[3] = (byte)today.Day;
			BitConverter.GetBytes(m_sahHeader.GetRecordCount()).CopyTo(head, 4);
			BitConverter.GetBytes((short)m_sahHeader.GetHeaderLength()).CopyTo(head, 8);
			BitConverter.GetBytes((short)m_sahHeader.GetRecordLength()).CopyTo(head, 10);
			for (int i = 0; i < count; i++)
			{
				gtDbfDataColumn column = m_sahHeader.GetColumnByIndex(i);
				gtString name = column.GetName();
				byte[] bytes = m_encoding.GetBytes(name.NETGetString());
				// At most 10 name bytes are copied, so the eleventh name byte stays 0.
				Array.Copy(bytes, 0, head, 32 + 32 * i, Math.Min(bytes.Length, 10));
				head[32 + 32 * i + 11] = (byte)column.GetType();
				head[32 + 32 * i + 16] = (byte)column.GetLength();
				head[32 + 32 * i + 17] = (byte)column.GetDecimals();
				name.ReleaseObject();
				column.ReleaseObject();
			}
			head[head.Length - 1] = 0x0D;
			byte end = 0x1A;
			// The header is written at the start of the file, then the 0x1A end mark goes right
			// after the last record.
			m_pMainFile.Seek(0, 0);
			fixed (byte* p = head) m_pMainFile.Write(p, head.Length);
			m_pMainFile.Seek(m_sahHeader.GetHeaderLength() + m_sahHeader.GetRecordCount() * m_sahHeader.GetRecordLength(), 0);
			m_pMainFile.Write(&end, 1);
		}

		/// <summary>
		/// Code page 28591 is single-byte, so byte offsets and column lengths match string
		/// positions.
		/// </summary>
		private static readonly Encoding m_encoding = Encoding.GetEncoding(28591);

        public void DestroyDbfFile() 
        {
            System.GC.SuppressFinalize(this);
            Finalize();
        } 

    }
}
