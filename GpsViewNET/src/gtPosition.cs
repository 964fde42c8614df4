using System;
using System.Runtime.InteropServices;
using GpsToolsNET;

namespace GpsViewNET
{
	/// <summary>
	/// Summary description for gtPosition.
	/// </summary>
	internal class gtPosition : gtObject
	{
		// Private data
		private GpsToolsNET.Position m_pPosition	= null;

		/********************************************************/
		/* Functions of gtPosition														*/
		/************************************************************/
	
	    // Constructor - Set position via radians
	    public gtPosition(double lat, double lon, double alt_sea_level, double alt_elipsoid, short datum_inx)
	    {
			this.m_pPosition = new GpsToolsNET.Position();
			// The datum is set before the coordinates and altitudes so they are read in the chosen
			// datum, not the library default.
			SetDatum(datum_inx);
			SetLatitudeRads(lat);
			SetLongitudeRads(lon);
			// Frame 1 is the ellipsoid height and frame 0 is sea level. Ellipsoid height is
			// written first so that the sea-level value is the last one set.
			SetAltitude(alt_elipsoid, 1);
			SetAltitude(alt_sea_level, 0);
	    }

	    // Constructor - Set position via DDMM.MMMM strings
	    public gtPosition(gtString lat, gtString lon, gtString hemi_lat, gtString hemi_lon, gtString alt_sea_level, gtString alt_elipsoid, short datum_inx)
	    {
			this.m_pPosition = new GpsToolsNET.Position();
			double d = 0, alt_sl_dbl = 0;
			short dd = 0, mm = 0;
			SetDatum(datum_inx);
			// dd, mm and d are reused for longitude. The second ParseDDMM call overwrites all
			// three, and the degrees and minutes are passed to SetLatitudeDMS as whole numbers.
			gtNmeaSentence.ParseDDMM(lat, ref dd, ref mm, ref d);
			SetLatitudeDMS(dd, mm, d, hemi_lat);
			gtNmeaSentence.ParseDDMM(lon, ref dd, ref mm, ref d);
			SetLongitudeDMS(dd, mm, d, hemi_lon);
			// An empty or null altitude string skips that altitude, so it keeps the library
			// default.
			if (alt_sea_level != null && alt_sea_level.Len() != 0)
			{
				alt_sl_dbl = alt_sea_level.ToDouble();
				SetAltitude(alt_sl_dbl, 0);
			}
			if (alt_elipsoid != null && alt_elipsoid.Len() != 0)  
				SetAltitude(alt_elipsoid.ToDouble() + alt_sl_dbl, 1);
	    }

	    // Constructor - Zero position
	    public gtPosition([MarshalAs(UnmanagedType.U1)] bool license_ok)
	    {
			this.m_pPosition = new GpsToolsNET.Position();
	    } 

		// Constructor
		public gtPosition(GpsToolsNET.Position pos)
		{
			// The library Position is kept by reference, so two wrappers built from one Position
			// see each other's changes.
			this.m_pPosition = pos;
		}

	    // (API) Copy position
	    public gtPosition Copy()
	    {
		    try
		    {
				GpsToolsNET.Position pos = m_pPosition.Copy();
				// The result wraps the library's own copy, so later changes to it do not affect
				// this position.
				return pos != null ? new gtPosition(pos) : null;
		    }
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
			    return null;
		    }
	    }

	    // (API) Get modified count
	    public int GetModifiedCount()
	    {
		    // This is the only call not wrapped in try/catch, so a library exception here reaches
		    // the caller.
		    return this.m_pPosition.ModifiedCount;
	    }

	    // (API) Do these two points have the same grid
	    [return: MarshalAs(UnmanagedType.U1)]
	    public bool IsSameGrid(gtPosition pos)
	    {
		    try
		    {
				GpsToolsNET.Position netObj = pos != null ? pos.m_pPosition : null;
				return this.m_pPosition.IsSameGrid(netObj);
		    }
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
			    return false;
		    }
	    }

	    // (API) Do these two points have the same datum
	    [return: MarshalAs(UnmanagedType.U1)]
	    public bool IsSameDatum(gtPosition pos)
	    {
		    try
		    {
				GpsToolsNET.Position netObj = pos != null ? pos.m_pPosition : null;
				return this.m_pPosition.IsSameDatum(netObj);
		    }
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
			    return false;
		    }
	    }

	    // (API) Make same grid
	    public void MakeSameGrid(gtPosition pos)
	    {
		    try
		    {
				GpsToolsNET.Position netObj = pos != null ? pos.m_pPosition : null;
				this.m_pPosition.MakeSameGrid(netObj);
		    }
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
		    }
	    }

	    // (API) Make same datum
	    public void MakeSameDatum(gtPosition pos)
	    {
		    try
		    {
				GpsToolsNET.Position netObj = pos != null ? pos.m_pPosition : null;
				this.m_pPosition.MakeSameDatum(netObj);
		    }
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
		    }
	    }

	    // (API) Distance to another point
	    public double Distance(gtPosition pos2, int method)
	    {
		    try
		    {
				GpsToolsNET.Position netObj = pos2 != null ? pos2.m_pPosition : null;
				// The method code is passed straight to the library. On failure 0.0 is returned,
				// which cannot be told apart from a true zero distance without checking the error
				// state.
				return this.m_pPosition.Distance(netObj, method);
		    }
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
			    return 0.0;
		    }
	    }

	    // (API) Bearing between two position (in degrees)
	    public double BearingDeg(gtPosition pos2, int method)
	    {
		   // The argument is unwrapped before the try block. This only reads a field, so it cannot
		   // throw.
		   GpsToolsNET.Position netObj = pos2 != null ? pos2.m_pPosition : null;
		   double brg = 0.0;
		   try
		   {
				brg = this.m_pPosition.Bearing(netObj, method);
				return brg;
		   }
		   catch (Exception ex)
		   {
				m_to_gt_err(ex);
				return brg;
		   }
	    }

	    // (API) Move position
	    public void MoveDeg(double distance, double bearing, int method)
	    {
		    try
			{
				// The position is moved in place. Distance and bearing are passed to the library
				// unchanged.
				this.m_pPosition.Move(distance, bearing, method);

			}
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
		    }
	    }

	    // (API) Get Altitude
	    public double GetAltitude(short frm) 
		{	
			double val = 0.0;
			try
			{
				val = this.m_pPosition.Altitude(frm);
			}
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
		    }
			return val;
		}

	    // (API) Get Latitude as DDD°MM.MMMMM'
	    public gtString GetLatitudeString(short frm)
	    {
			string val = null;
		    try
		    {
				val = this.m_pPosition.LatitudeString(frm);
			}
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
		    }
			// On failure the result is null, not an empty string. Callers must check for null
			// before using it.
			return val != null ? new gtString(val) : null;
	    }

	    // (API) Get longitude as DDD°MM.MMMMM'
	    public gtString GetLongitudeString(short frm)
	    {
			string val = null;
		    try
		    {
				val = this.m_pPosition.LongitudeString(frm);
		    }
		    catch (Exception ex)
		    {
			    m_to_gt_err(ex);
		    }
			return val != null ? new gtString(val) : null;
		}

	    /// <summary>Get Latitude in radians</summary>
		/// <returns>Latitude in radians</returns>
		public double GetLatitudeRads()
		{
			double val = 0.0;
			try
			{
				val = m_pPosition.LatitudeRads;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val;
			}

		/// <summary>Get Longitude in radians</summary>
		/// <returns>Longitude in radians</returns>
		public double GetLongitudeRads()
		{
			double val = 0.0;
			try
			{
				val = m_pPosition.LongitudeRads;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val;
		}

		/// <summary>Set Latitude in radians</summary>
		/// <param name="v">Latitude in radians</param>
		public void SetLatitudeRads(double v)
		{
			try
			{
				m_pPosition.LatitudeRads = v;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>Set Longitude in radians</summary>
		/// <param name="v">Longitude in radians</param>
		public void SetLongitudeRads(double v)
		{
			try
			{
				m_pPosition.LongitudeRads = v;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>Get Latitude in decimal degrees</summary>
		/// <returns>Latitude in decimal degrees</returns>
		public double GetLatitudeDecDeg()		
		{
			double val = 0.0;
			try
			{
				val = m_pPosition.Latitude;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val;
		}

		/// <summary>Get Longitude in decimal degrees</summary>
		/// <returns>Longitude in decimal degrees</returns>
		public double GetLongitudeDecDeg()
		{
			double val = 0.0;
			try
			{
				val = m_pPosition.Longitude;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val;
		}

		/// <summary>Set Latitude in decimal degrees</summary>
		/// <param name="v">Latitude in decimal degrees</param>
		public void SetLatitudeDecDeg(double v)		
		{
			try
			{
				m_pPosition.Latitude = v;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>Set Longitude in decimal degrees</summary>
		/// <param name="v">Longitude in decimal degrees</param>
		public void SetLongitudeDecDeg(double v)
		{
			try
			{
				m_pPosition.Longitude = v;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Sets the latitude in deg, min, min/s ie '-' decimals degrees values for southern hemisphere will be converted to northern with souther hemisphere. 
		///	Please use the hemi parameter if you are trying to set the hemi.
		/// </summary>
		/// <param name="degrees">Degress latitude</param>
		/// <param name="minutes">Minutes latitude</param>
		/// <param name="seconds">Seconds with the decimals</param>
		/// <param name="hemi">Hemisphere to use</param>
		public void SetLatitudeDMS(double degrees, double minutes, double seconds, gtString hemi)
		{
			// A null hemisphere reaches the library as null, and the library then takes the sign
			// of degrees as it stands.
			string netObj = hemi != null ? hemi.NETGetString() : null;
			try
			{
				this.m_pPosition.SetLatitudeDMS(degrees, minutes, seconds, netObj);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Sets the longitude in deg, min, min/s.
		///	Please use the hemi parameter if you are trying to set the hemi.
		/// </summary>
		/// <param name="degrees">Degress longitude</param>
		/// <param name="minutes">Minutes longitude</param>
		/// <param name="seconds">Seconds with the decimals</param>
		/// <param name="hemi">Hemisphere to use</param>
		public void SetLongitudeDMS(double degrees, double minutes, double seconds, gtString hemi)
		{
			string netObj = hemi != null ? hemi.NETGetString() : null;
			try
			{
				this.m_pPosition.SetLongitudeDMS(degrees, minutes, seconds, netObj);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Set Altitude (ortho or elipsoid) in metres
		/// </summary>
		/// <param name="alt">altitude</param>
		/// <param name="frm">Datum reference: ALTRF_ORTHO or ALTRF_ELIPSOID </param>
		public void SetAltitude(double alt, short frm)
		{
			try
			{
				m_pPosition.SetAltitude(alt, frm);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Set Datum to use when finding out lat, lon, alt and grid reference 
		/// respectively for easting and northing.
		/// </summary>
		/// <param name="datum_inx">Index value of the selected datum</param>
		public void SetDatum(short datum_inx)		
		{
			try
			{
				// The short is cast straight to the Datum enum with no range check. Any value
				// outside the enum is stored as is, unless the library rejects it.
				m_pPosition.Datum = (Datum)(datum_inx);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}
			
		/// <summary>
		/// Get Datum to use when finding out lon lat and grid reference 
		/// respectively for easting and northing
		/// </summary>
		/// <returns>index value of the selected datum</returns>
		public short GetDatum()
		{
			short val = 0;
			try
			{
				// The enum is narrowed to short. This matches SetDatum, so a value that was set
				// reads back the same.
				val = (short)(m_pPosition.Datum);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val;
		}
		
		/// <summary>
		/// Returns Easting 
		/// </summary>
		/// <returns>Easting value</returns>
		public double GetEasting()
		{
			double val = 0.0;
			try
			{
				val = this.m_pPosition.Easting;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val;
		}

		/// <summary>
		/// Returns Northing
		/// </summary>
		/// <returns>Northing value</returns>
		public double GetNorthing()
		{
			double val = 0.0;
			try
			{
				val = this.m_pPosition.Northing;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val;
		}

		/// <summary>
		/// Sets Easting
		/// </summary>
		/// <param name="v">Easting value to set</param>
		public void SetEasting(double v)
		{
			try
			{
				this.m_pPosition.Easting = v;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Sets Northing
		/// </summary>
		/// <param name="v">Northing value to set</param>
		public void SetNorthing(double v)
		{
			try
			{
				this.m_pPosition.Northing = v;
				}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Sets easting and northing when the position has a grid, else longitude and latitude in
		/// decimal degrees.
		/// </summary>
		public void SetCoordinates(double x, double y)
		{
			if (GetGrid() != 0)
			{
				SetEasting(x);
				SetNorthing(y);
			}
			else
			{
				SetLongitudeDecDeg(x);
				SetLatitudeDecDeg(y);
			}
		}

		/// <summary>
		/// Sets Zone
		/// </summary>
		/// <param name="zone_str">Zone to set</param>
		public void SetZoneStr(gtString zone_str)
		{
			string netObj = zone_str != null ? zone_str.NETGetString() : null;
			try
			{
				this.m_pPosition.Zone = netObj;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Returns the zone string from current grid
		/// </summary>
		/// <returns>zone string</returns>
		public gtString GetZoneStr()
		{
			string val = null;
			try
			{
				val = this.m_pPosition.Zone;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val != null ? new gtString(val) : null;
		}

		/// <summary>
		/// Set current grid NGT_GAUSS, NGT_NG, etc.
		/// </summary>
		/// <param name="grid_inx">Index value of the grid selected</param>
		public void SetGrid(short grid_inx)
		{
			try
			{
				// As with SetDatum, the index is cast to Grid without checking it.
				m_pPosition.Grid = (Grid)grid_inx;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Returns the current grid system index value
		/// </summary>
		/// <returns>Index value for grid system</returns>
		public short GetGrid()
		{
			short val = 0;
			try
			{
				val = (short)m_pPosition.Grid;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return val;
		}

		/// <summary>
		/// Returns custom grid object. If custom grid is not set, the result will be a null object.
		/// </summary>
		public gtCustomGrid GetCustomGrid()
		{
			GpsToolsNET.CustomGrid pCustomGrid;				
			gtCustomGrid result = null;
			try
			{				
				pCustomGrid = m_pPosition.CustomGrid;
				result = pCustomGrid != null ? new gtCustomGrid(pCustomGrid) : null;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return result;
		}

		/// <summary>
		/// Sets the custom grid. Can be null.
		/// </summary>
		/// <param name="grid">Custom grid object</param>
		public void SetCustomGrid(gtCustomGrid grid)
		{
			try
			{
				// Passing null clears the position's custom grid.
				GpsToolsNET.CustomGrid netGrid = grid != null ? grid.GetNetCustomGrid() : null;
				this.m_pPosition.CustomGrid = netGrid;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Returns custom datum object. If custom datum is not set, the result will be a null object.
		/// </summary>
		/// <returns>Returns a custom datum object.</returns>
		public gtCustomDatum GetCustomDatum()
		{
			GpsToolsNET.CustomDatum datum;			
			gtCustomDatum result = null;
			try
			{				
				datum = m_pPosition.CustomDatum;
				// The returned wrapper shares the position's CustomDatum, so setters called on it
				// change this position's datum directly.
				result = datum != null ? new gtCustomDatum(datum) : null;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return result;
		}

		/// <summary>
		/// Set custom datum. Can be null (clears it).
		/// </summary>
		/// <param name="datum">Custom datum object</param>
		public void SetCustomDatum(gtCustomDatum datum)
		{
			try
			{
				GpsToolsNET.CustomDatum netObj = datum != null ? datum.GetNetCustomDatum() : null;	
				// The position keeps the wrapper's library object, not a copy, so later edits
				// through that gtCustomDatum affect this position.
				this.m_pPosition.CustomDatum = netObj;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}
	
	    // (API)
	    public GpsToolsNET.Position GetNetPosition() { return this.m_pPosition; }

	    // Exception handler
        unsafe private void m_to_gt_err(Exception ex)
        {
	        gtString s = new gtString(ex.Message);
	        m_set_err(10005, s.CharString());
        }

	}
}
