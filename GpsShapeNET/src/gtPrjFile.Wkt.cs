/*
 * Reads and writes the projection text of a shape file as a tree of gtPrjElement nodes. Open and
 * Write pass through a gtFile. m_parseElements turns the file's bytes into elements under
 * m_elementTop, which must already exist. m_updateDatumGridFromTree then searches that tree for
 * the spheroid, units and transverse Mercator parameters and builds m_gtPosition.
 * SetDatumGridTemplate goes the other way: it builds a fresh tree from a position, ready to be
 * written out. Errors from the gtFile, the positions and the parser are gathered with m_copy_err
 * and m_set_err.
 */
using System;
using System.Globalization;
using System.Text;
namespace GpsShapeNET
{
	/// <summary>
	/// The projection file (.prj) of a shape file: its text, e.g.
	/// PROJCS["...",GEOGCS["...",DATUM["...",SPHEROID["...",a,1/f]],PRIMEM[...],UNIT[...]],PROJECTION[...],PARAMETER[...],UNIT[...]],
	/// is read into a tree of elements under an element without a name, and the tree gives the
	/// datum grid template: WGS84 or a custom datum, with no grid, a UTM grid or a custom transverse
	/// Mercator grid.
	/// </summary>
	internal partial class gtPrjFile
	{
		/// <summary>
		/// A parsed spheroid counts as WGS84 only when both of these values match exactly; any
		/// other pair makes a custom datum.
		/// </summary>
		private const double WGS84_A = 6378137.0;
		private const double WGS84_INVF = 298.257223563;

		/// <summary>
		/// Mode 1 opens the file to read, 2 makes a new one.
		/// </summary>
		public void Open(gtString fileName, int mode)
		{
			if (m_err_num != 0) m_clear_err0();
			// The name is kept in m_pFileName, so it takes its own reference.
			fileName?.AddReference();
			m_pFileName = fileName;
			m_iFileMode = mode;
			m_pMainFile = new gtFile();
			m_pMainFile.Open(fileName, (short)mode);
			// The file counts as open only when gtFile reported no error, that is, when m_copy_err
			// returned 0.
			m_bIsOpen = m_copy_err(m_pMainFile) == 0;
		}

		public void Write(gtString text)
		{
			m_pMainFile.Write(text);
			m_copy_err(m_pMainFile);
		}

		/// <summary>
		/// Builds the tree that describes the datum and grid of pos, for WriteTree.
		/// </summary>
		public void SetDatumGridTemplate(gtPosition pos)
		{
			if (m_err_num != 0) m_clear_err0();
			gtPrjElement top = new gtPrjElement();
			// Only datum code 28 supplies a custom datum; for any other code the value stays null,
			// and m_geogcs then writes WGS_1984.
			gtCustomDatum datum = pos.GetDatum() == 28 ? pos.GetCustomDatum() : null;
			short grid = pos.GetGrid();
			// Grid 0 writes a GEOGCS alone, grid 52 writes the custom grid's parameters, and every
			// other grid is written as a UTM zone.
			if (grid == 0)
			{
				top.AddChildElement(m_geogcs(datum));
			}
			else if (grid == 52)
			{
				gtCustomGrid custom = pos.GetCustomGrid();
				gtCustomDatum gridDatum = custom.GetCustomDatum();
				// A grid datum without a NetCustomDatum is dropped, so the GEOGCS falls back to
				// WGS84.
				if (gridDatum != null && gridDatum.GetNetCustomDatum() == null) gridDatum = null;
				gtPrjElement projcs = m_element("PROJCS", "Custom_Transverse_Mercator");
				projcs.AddChildElement(m_geogcs(gridDatum));
				projcs.AddChildElement(m_element("PROJECTION", "Transverse_Mercator"));
				m_add_parameters(projcs, custom.GetFalseEasting(), custom.GetFalseNorthing(), custom.GetLongitudeOfOriginDecDeg(), custom.GetScaleFactor(), custom.GetLatitudeOfOriginDecDeg());
				top.AddChildElement(projcs);
			}
			else
			{
				string zone = pos.GetZoneStr().NETGetString();
				int digits = 0;
				while (digits < zone.Length && char.IsDigit(zone[digits])) digits++;
				// The zone string must start with digits, and only those leading digits are
				// parsed: for "33S", digits is 2 and number is 33.
				int number = int.Parse(zone.Substring(0, digits), CultureInfo.InvariantCulture);
				// Grid 3, or grid 1 with a zone ending in S or s, counts as south, so "33S" on
				// grid 1 gives the name ..._UTM_Zone_33S.
				bool south = grid == 3 || (grid == 1 && zone.EndsWith("S", StringComparison.OrdinalIgnoreCase));
				gtPrjElement geogcs = m_geogcs(datum);
				gtPrjElement projcs = m_element("PROJCS", m_datum_name(datum) + "_UTM_Zone_" + number + (south ? "S" : "N"));
				projcs.AddChildElement(geogcs);
				projcs.AddChildElement(m_element("PROJECTION", "Transverse_Mercator"));
				// The central meridian is number*6-183, so zone 33 gives 15 degrees; southern
				// zones get a false northing of 10000000.
				m_add_parameters(projcs, 500000.0, south ? 10000000.0 : 0.0, number * 6 - 183, 0.9996, 0.0);
				top.AddChildElement(projcs);
			}
			m_copy_err(pos);
			// The new tree replaces the top element, and that top has no name, so WriteTree writes
			// only its children.
			m_elementTop = top;
		}

		// Parses the file's text into the tree under m_elementTop.
		private unsafe void m_parseElements()
		{
			StringBuilder text = new StringBuilder();
			sbyte* buffer = stackalloc sbyte[512];
			int read;
			m_pMainFile.Seek(0, 0);
			while ((read = m_pMainFile.Read(buffer, 512)) > 0)
			{
				// Each byte becomes one char, so bytes above 127 come out as Latin-1 characters.
				for (int i = 0; i < read; i++) text.Append((char)(byte)buffer[i]);
			}
			string wkt = text.ToString();
			int pos = 0;
			m_skip_space(wkt, ref pos);
			// Parsing stops at the first error; every element found at the top level becomes a
			// child of m_elementTop.
			while (pos < wkt.Length && m_err_num == 0)
			{
				m_elementTop.AddChildElement(m_parse_element(wkt, ref pos));
				m_skip_space(wkt, ref pos);
			}
		}

		// NAME[item,item,...]: an item is a "string", a number or an element.
		private gtPrjElement m_parse_element(string wkt, ref int pos)
		{
			int start = pos;
			while (pos < wkt.Length && (char.IsLetterOrDigit(wkt[pos]) || wkt[pos] == '_')) pos++;
			gtPrjElement element = new gtPrjElement();
			element.SetElementName(new gtString(wkt.Substring(start, pos - start)));
			m_skip_space(wkt, ref pos);
			// An empty name, such as a stray character, or a missing bracket sets a format error.
			// The element is still returned, and the caller adds it.
			if (pos == start || pos >= wkt.Length || (wkt[pos] != '[' && wkt[pos] != '('))
			{
				m_set_err(GT_ERR_FORMAT, "Projection text not understood at " + start);
				return element;
			}
			pos++;
			while (m_err_num == 0)
			{
				m_skip_space(wkt, ref pos);
				if (pos >= wkt.Length)
				{
					m_set_err(GT_ERR_FORMAT, "Projection text ends inside an element");
					break;
				}
				char c = wkt[pos];
				if (c == '"')
				{
					// Strings have no escapes. An unclosed quote takes the rest of the text, and
					// the next pass of the loop then reports the early end.
					int end = wkt.IndexOf('"', pos + 1);
					if (end < 0) end = wkt.Length;
					gtPrjAttribute attribute = new gtPrjAttribute();
					attribute.SetStrAttribute(new gtString(wkt.Substring(pos + 1, end - pos - 1)));
					element.AddAttribute(attribute);
					pos = end + 1;
				}
				else if (char.IsDigit(c) || c == '-' || c == '+' || c == '.')
				{
					int end = pos;
					while (end < wkt.Length && ",])".IndexOf(wkt[end]) < 0) end++;
					double value;
					if (!double.TryParse(wkt.Substring(pos, end - pos).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
						m_set_err(GT_ERR_FORMAT, "Projection number not understood at " + pos);
					gtPrjAttribute attribute = new gtPrjAttribute();
					attribute.SetNumberAttribute(value);
					element.AddAttribute(attribute);
					pos = end;
				}
				else if (c == ']' || c == ')')
				{
					pos++;
					break;
				}
				else if (c == ',')
				{
					pos++;
				}
				else
				{
					// Any other character starts a nested element. If that element cannot be
					// named, its error ends this loop as well.
					element.AddChildElement(m_parse_element(wkt, ref pos));
				}
			}
			return element;
		}

		private static void m_skip_space(string wkt, ref int pos)
		{
			while (pos < wkt.Length && char.IsWhiteSpace(wkt[pos])) pos++;
		}

		// Builds m_gtPosition (and the custom datum or grid) from the tree; an unknown projection
		// gives no template.
		private void m_updateDatumGridFromTree()
		{
			if (m_err_num != 0) m_clear_err0();
			m_gtPosition = null;
			// Depth -1 searches the whole tree, and each GetFirstElementByName call clears the
			// visited flags first.
			gtPrjElement geogcs = m_elementTop != null ? m_elementTop.GetFirstElementByName(new gtString("GEOGCS"), -1) : null;
			if (geogcs == null) return;
			gtPrjElement spheroid = geogcs.GetFirstElementByName(new gtString("SPHEROID"), -1);
			gtPrjElement datum = geogcs.GetFirstElementByName(new gtString("DATUM"), -1);
			// Depth 2 reaches only the direct children of GEOGCS, so this finds the angular UNIT
			// and never a deeper one.
			gtPrjElement unit = geogcs.GetFirstElementByName(new gtString("UNIT"), 2);
			// Attribute 0 is the name and attribute 1 the value; when either is missing, the
			// previous unit stays.
			m_dAngularUnit = m_number(unit, 1, m_dAngularUnit);
			double a = m_number(spheroid, 1, WGS84_A);
			double invf = m_number(spheroid, 2, WGS84_INVF);
			gtPosition pos = new gtPosition(true);
			if (a == WGS84_A && invf == WGS84_INVF)
			{
				pos.SetDatum(0);
			}
			else
			{
				m_gtCustomDatum = new gtCustomDatum();
				m_gtCustomDatum.SetName(new gtString(m_text(datum, 0)));
				m_gtCustomDatum.SetSemiMajorAxis(a);
				m_gtCustomDatum.SetInverseFlattering(invf);
				// a .prj gives no shift to WGS84
				m_gtCustomDatum.SetTransformable(false);
				pos.SetCustomDatum(m_gtCustomDatum);
			}
			// Starting from the unnamed top at depth 2, only a top-level PROJCS is found. Without
			// one, the position carries a datum only.
			gtPrjElement projcs = m_elementTop.GetFirstElementByName(new gtString("PROJCS"), 2);
			if (projcs != null)
			{
				gtPrjElement linear = projcs.GetFirstElementByName(new gtString("UNIT"), 2);
				m_dLinearUnit = m_number(linear, 1, m_dLinearUnit);
				string projection = m_text(projcs.GetFirstElementByName(new gtString("PROJECTION"), 2), 0);
				if (string.Compare(projection.Replace(' ', '_'), "Transverse_Mercator", true) != 0)
				{
					m_set_err(GT_ERR_FORMAT, "Projection " + projection + " is not supported");
					return;
				}
				// The angular unit is in radians, so degrees per unit is unit*180/pi. For Degree,
				// 0.0174532925199433 gives about 1, which is snapped to exactly 1 so the exact UTM
				// test below can match.
				double degrees = Math.Abs(m_dAngularUnit * 180.0 / Math.PI - 1.0) < 1e-9 ? 1.0 : m_dAngularUnit * 180.0 / Math.PI;
				double fe = m_parameter(projcs, "False_Easting") * m_dLinearUnit;
				double fn = m_parameter(projcs, "False_Northing") * m_dLinearUnit;
				double cm = m_parameter(projcs, "Central_Meridian") * degrees;
				double k = m_parameter(projcs, "Scale_Factor");
				double lat0 = m_parameter(projcs, "Latitude_Of_Origin") * degrees;
				// A UTM zone is recognised only by exact values: a central meridian of 15 gives
				// (15+183)/6 = 33, and a false northing of 0 makes "33N". Anything else becomes a
				// custom transverse Mercator grid.
				if (k == 0.9996 && fe == 500000.0 && lat0 == 0.0 && (fn == 0.0 || fn == 10000000.0) && (cm + 183.0) % 6.0 == 0.0)
				{
					pos.SetGrid(1);
					pos.SetZoneStr(new gtString(((int)(cm + 183.0) / 6).ToString(CultureInfo.InvariantCulture) + (fn == 0.0 ? "N" : "S")));
				}
				else
				{
					m_gtCustomGrid = new gtCustomGrid();
					m_gtCustomGrid.SetAlgorithm(0);
					if (m_gtCustomDatum != null) m_gtCustomGrid.SetCustomDatum(m_gtCustomDatum);
					m_gtCustomGrid.SetFalseEasting(fe);
					m_gtCustomGrid.SetFalseNorthing(fn);
					m_gtCustomGrid.SetLongitudeOfOriginDecDeg(cm);
					m_gtCustomGrid.SetLatitudeOfOriginDecDeg(lat0);
					m_gtCustomGrid.SetScaleFactor(k);
					pos.SetCustomGrid(m_gtCustomGrid);
				}
			}
			// m_gtPosition is set only when pos reports no error; for an unsupported projection it
			// stays null, as set above.
			if (m_copy_err(pos) == 0) m_gtPosition = pos;
		}

		// GEOGCS of WGS84, or of the custom datum
		private gtPrjElement m_geogcs(gtCustomDatum datum)
		{
			string name = m_datum_name(datum);
			gtPrjElement spheroid = m_element("SPHEROID", name);
			spheroid.AddAttribute(m_number_attribute(datum != null ? datum.GetSemiMajorAxis() : WGS84_A));
			spheroid.AddAttribute(m_number_attribute(datum != null ? datum.GetInverseFlattering() : WGS84_INVF));
			gtPrjElement element = m_element("DATUM", "D_" + name);
			element.AddChildElement(spheroid);
			gtPrjElement geogcs = m_element("GEOGCS", "GCS_" + name);
			geogcs.AddChildElement(element);
			element = m_element("PRIMEM", "Greenwich");
			element.AddAttribute(m_number_attribute(0.0));
			geogcs.AddChildElement(element);
			element = m_element("UNIT", "Degree");
			// This is the number of radians in one degree.
			element.AddAttribute(m_number_attribute(0.0174532925199433));
			geogcs.AddChildElement(element);
			return geogcs;
		}

		private static string m_datum_name(gtCustomDatum datum)
		{
			string name = datum != null ? datum.GetName()?.NETGetString() : null;
			if (datum == null) return "WGS_1984";
			if (string.IsNullOrEmpty(name)) return "Custom";
			// A leading D_ is removed so that it is not doubled: "D_X" gives DATUM "D_X", SPHEROID
			// "X" and GEOGCS "GCS_X".
			return name.StartsWith("D_") ? name.Substring(2) : name;
		}

		private static void m_add_parameters(gtPrjElement projcs, double fe, double fn, double cm, double k, double lat0)
		{
			// These five PARAMETER children are written in this order and followed by a UNIT of
			// Meter 1.0, which is the layout m_updateDatumGridFromTree reads back.
			string[] names = { "False_Easting", "False_Northing", "Central_Meridian", "Scale_Factor", "Latitude_Of_Origin" };
			double[] values = { fe, fn, cm, k, lat0 };
			for (int i = 0; i < names.Length; i++)
			{
				gtPrjElement parameter = m_element("PARAMETER", names[i]);
				parameter.AddAttribute(m_number_attribute(values[i]));
				projcs.AddChildElement(parameter);
			}
			gtPrjElement unit = m_element("UNIT", "Meter");
			unit.AddAttribute(m_number_attribute(1.0));
			projcs.AddChildElement(unit);
		}

		private static gtPrjElement m_element(string name, string text)
		{
			gtPrjElement element = new gtPrjElement();
			element.SetElementName(new gtString(name));
			gtPrjAttribute attribute = new gtPrjAttribute();
			attribute.SetStrAttribute(new gtString(text));
			element.AddAttribute(attribute);
			return element;
		}

		private static gtPrjAttribute m_number_attribute(double value)
		{
			gtPrjAttribute attribute = new gtPrjAttribute();
			attribute.SetNumberAttribute(value);
			return attribute;
		}

		// the value of the PARAMETER element with that name, 0 when there is none
		private static double m_parameter(gtPrjElement projcs, string name)
		{
			gtString wanted = new gtString("PARAMETER");
			// GetFirstElementByName restarts the visited marks, and each GetNextElementByName
			// returns the next unmarked PARAMETER. The first name matching without regard to case
			// wins, and a missing Scale_Factor yields 0, which rules out UTM.
			for (gtPrjElement p = projcs.GetFirstElementByName(wanted, 2); p != null; p = projcs.GetNextElementByName(wanted, 2))
			{
				if (string.Compare(m_text(p, 0), name, true) == 0) return m_number(p, 1, 0.0);
			}
			return 0.0;
		}

		private static string m_text(gtPrjElement element, int index)
		{
			gtPrjAttribute attribute = element != null ? element.GetAttribute(index) : null;
			gtString text = attribute != null ? attribute.GetStrAttribute() : null;
			return text != null ? text.NETGetString() : "";
		}

		private static double m_number(gtPrjElement element, int index, double otherwise)
		{
			gtPrjAttribute attribute = element != null ? element.GetAttribute(index) : null;
			// Only a number attribute, type 2 as WriteTree treats it, is used; a missing attribute
			// or a string gives otherwise.
			return attribute != null && attribute.GetAttributeType() == 2 ? attribute.GetNumberAttribute() : otherwise;
		}
	}
}
