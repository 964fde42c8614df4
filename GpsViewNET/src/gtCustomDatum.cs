/*
 * Wraps one GpsToolsNET.CustomDatum and exposes its ellipsoid values, X/Y/Z shifts, rotations,
 * scale factor, name and transformable flag through get/set pairs. Every accessor forwards to the
 * wrapped object inside a try block. Any exception is passed to m_to_gt_err, which records it on
 * the gtObject base as error 10005. The method then returns its default: false, 0.0 or null.
 * gtPosition hands the wrapped object to its Position through GetNetCustomDatum.
 */
using System;
using System.Runtime.InteropServices;
using GpsToolsNET;

namespace GpsViewNET
{
internal class gtCustomDatum : gtObject
{
	private GpsToolsNET.CustomDatum m_pDatum		= null;
	/// <summary>
	/// The library object behind every accessor. It is null only when the constructor is given
	/// null.
	/// </summary>
	private GpsToolsNET.CustomDatum m_pCustomDatum	= null;    
    /********************************************************/
    /*  Functions of gtCustomDatum                            */
    /******************************************************/
	public gtCustomDatum(gtCustomDatum datum)
	{   
	}

	/// <summary>
	/// Wraps the given object without copying it. gtPosition.GetCustomDatum uses this, so setters
	/// here change the datum held by that Position.
	/// </summary>
	public gtCustomDatum(GpsToolsNET.CustomDatum datum)
	{
		this.m_pCustomDatum = datum;
	}

	// Constructor - Default
	// Zero Custom Datum
	public gtCustomDatum()
	{
		this.m_pCustomDatum = new GpsToolsNET.CustomDatum();
	}

	/// <summary>
	/// Compares all the object attributes. If the grid datum values are the same then the method 
	/// will return TRUE, otherwise it will return FALSE.
	/// </summary>
	/// <param name="v">Object to compare.</param>
	[return: MarshalAs(UnmanagedType.U1)]
	public bool Compare(gtCustomDatum v)
	{
		bool result = false;
		try
		{					
			// A null argument goes on to the library as null. If the library's Compare throws, the
			// catch below leaves result false.
			GpsToolsNET.CustomDatum netObj = v != null ? v.m_pCustomDatum : null;
			result = this.m_pCustomDatum.Compare(netObj);
		}
		catch (Exception ex)
		{
			// Because result stays false here, a false return can mean either a different datum or
			// a failure. Only the error recorded on the base tells them apart.
			m_to_gt_err(ex);
		}
		return result;
	}

	/// <summary>Set Datum Transformable property</summary>
	public void SetTransformable([MarshalAs(UnmanagedType.U1)] bool transformable)
	{
		try
		{
			this.m_pCustomDatum.Transformable = transformable;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	/// <summary>Get Datum Transformable property</summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public bool GetTransformable()
	{
		bool val = false;
		try
		{
			val = this.m_pCustomDatum.Transformable;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	/// <summary>
	/// Set custom datum name.
	/// </summary>
	/// <param name="name">Custom datum name.</param>
	public void SetName(gtString name)
	{
		try
		{
			// A null name throws NullReferenceException inside this try. It is then recorded as
			// error 10005 rather than escaping to the caller.
			this.m_pCustomDatum.Name = name.NETGetString();
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	/// <summary>
	/// Returns custom datum name string.
	/// </summary>
	/// <returns>Name of the custom datum object.</returns>
	public gtString GetName()
	{
		gtString name = null;
		try
		{
			// On failure name stays null, so callers must check for null before using the result.
			name = new gtString(m_pCustomDatum.Name);
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return name;
	}

	/// <summary>Set semi major axis</summary>
	public void SetSemiMajorAxis(double value)
	{
		try
		{
			this.m_pCustomDatum.SemiMajorAxis = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	/// <summary>Get Semi Major Axis</summary>
	public double GetSemiMajorAxis()
	{
		// Every numeric getter returns 0.0 on failure. That is indistinguishable from a real zero
		// unless the base error is checked.
		double val = 0.0;
		try
		{
			val = this.m_pCustomDatum.SemiMajorAxis;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	/// <summary>Set inverse flattering</summary>
	public void SetInverseFlattering(double value)
	{
		try
		{
			this.m_pCustomDatum.InverseFlattering = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	/// <summary>Get inverse flattering</summary>
	public double GetInverseFlattering()
	{
		double val = 0.0;
		try
		{
			val = this.m_pCustomDatum.InverseFlattering;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	/// <summary>Get e2 squared, the eccentricity squared</summary>
	/// <value>eccentricity squared</value>
	public double GetE2()
	{
		double val = 0.0;
		try
		{
			val = m_pCustomDatum.E2;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	public void SetE2(double E2)
	{
		try
		{
			this.m_pCustomDatum.E2 = E2;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	public double GetDeltaX()
	{
		double val = 0.0;
		try
		{
			val = m_pCustomDatum.DeltaX;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	public double GetDeltaY()
	{
		double val = 0.0;
		try
		{
			val = m_pCustomDatum.DeltaY;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	public double GetDeltaZ()
	{
		double val = 0.0;
		try
		{
			val = m_pCustomDatum.DeltaZ;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	public void SetDeltaX(double value)
	{
		try
		{
			this.m_pCustomDatum.DeltaX = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	public void SetDeltaY(double value)
	{
		try
		{
			this.m_pCustomDatum.DeltaY = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	public void SetDeltaZ(double value)
	{
		try
		{
			this.m_pCustomDatum.DeltaZ = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	/// <summary>
	/// The value is passed through unchanged; this wrapper converts no units for any rotation.
	/// </summary>
	public double GetRotXSeconds()
	{
		double val = 0.0;
		try
		{
			val = m_pCustomDatum.RotX;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	public double GetRotYSeconds()
	{
		double val = 0.0;
		try
		{
			val = m_pCustomDatum.RotY;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	public double GetRotZSeconds()
	{
		double val = 0.0;
		try
		{
			val = m_pCustomDatum.RotZ;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}

	public void SetRotXSeconds(double value)
	{
		try
		{
			this.m_pCustomDatum.RotX = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	public void SetRotYSeconds(double value)
	{
		try
		{
			this.m_pCustomDatum.RotY = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	public void SetRotZSeconds(double value)
	{
		try
		{
			this.m_pCustomDatum.RotZ = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	public void SetScaleFactor(double value)
	{
		try
		{
			this.m_pCustomDatum.ScaleFactor = value;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
	}

	public double GetScaleFactor()
	{
		double val = 0.0;
		try
		{
			val = m_pCustomDatum.ScaleFactor;
		}
		catch (Exception ex)
		{
			m_to_gt_err(ex);
		}
		return val;
	}
	/// <summary>
	/// Returns the wrapped object itself, not a copy. Passing it through gtPosition.SetCustomDatum
	/// makes that Position's datum Custom, and later setters here act on the same object.
	/// </summary>
	public GpsToolsNET.CustomDatum GetNetCustomDatum()
	{
		return this.m_pCustomDatum;
	}

	// Exception handler
	private unsafe void m_to_gt_err(Exception ex)
	{
		// Every wrapper method reports with the same code, 10005, so the exception message is the
		// only thing that tells failures apart.
		gtString text = new gtString(ex.Message);
		base.m_set_err(10005, text.CharString());
	}
}
}
