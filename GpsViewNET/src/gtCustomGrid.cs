/*
 * Wraps a GpsToolsNET.CustomGrid and forwards each get or set of its projection settings
 * (algorithm, false easting and northing, the two SP latitudes, origin latitude and longitude,
 * scale factor and datum) straight to that object. Every accessor catches any exception and passes
 * it to m_to_gt_err, which puts the object into an error state. It then returns 0, false or null
 * instead. Datums cross the boundary as gtCustomDatum wrappers, built around the grid's datum on
 * read and unwrapped through GetNetCustomDatum on write. GetNetCustomGrid hands out the inner grid
 * itself.
 */
namespace GpsViewNET
{
using System;
using System.Runtime.InteropServices;

using GpsToolsNET;
using GpsShapeNET;

internal class gtCustomGrid : gtObject
{

    public gtCustomGrid(gtCustomGrid grid)
    {
    }


    /// <summary>
    /// Wraps the given grid without copying it, so changes made through this wrapper reach the
    /// caller's object.
    /// </summary>
    public gtCustomGrid(GpsToolsNET.CustomGrid grid) : base()
    {
        // The flag turns true only after the assignment, so the finally block calls DestroyObject
        // only when construction throws.
        System.Boolean fSuccess = false;
        try
        {
            m_pCustomGrid = grid;
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    /// <summary>
    /// Starts from a new default grid rather than wrapping one supplied by the caller.
    /// </summary>
    public gtCustomGrid() : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_pCustomGrid = new GpsToolsNET.CustomGrid();
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }

    /// <summary>
    /// Compares the wrapped grids with the argument's grid as the receiver. A null argument makes
    /// that call throw, which is recorded as error 10005 and returns false.
    /// </summary>
    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public System.Boolean Compare(gtCustomGrid v)
    {
        System.Boolean fRes = false;
        try
        {
            // The argument is unwrapped to its inner grid, which then runs the comparison against
            // this wrapper's grid.
            GpsToolsNET.CustomGrid pVariant;
            if (v != null)
                pVariant = v.m_pCustomGrid;
            else
                pVariant = null;

            fRes = pVariant.Compare(m_pCustomGrid);
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return fRes;
    }


    public gtCustomDatum GetCustomDatum()
    {
        gtCustomDatum ret = null;
        try
        {
            // Each call builds a new gtCustomDatum around the grid's current datum; on failure the
            // result is null and the error state is set.
            ret = new gtCustomDatum(m_pCustomGrid.CustomDatum);
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return ret;
    }


    /// <summary>
    /// A null datum, or one without a .NET datum, leaves the current datum unchanged.
    /// </summary>
    public void SetCustomDatum(gtCustomDatum datum)
    {
        try
        {
            GpsToolsNET.CustomDatum pDatum;
            if (datum != null)
                pDatum = datum.GetNetCustomDatum();
            else
                pDatum = null;


            // The cast to object makes this a plain reference test, so any == operator that
            // CustomDatum may define is not used.
            if ((object)pDatum != null)
                m_pCustomGrid.CustomDatum = pDatum;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    /// <summary>
    /// The integer is cast straight to the Algorithm enum with no range check.
    /// </summary>
    public void SetAlgorithm(System.Int32 algorithm)
    {
        try
        {
            m_pCustomGrid.Algorithm = (Algorithm)algorithm;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    public System.Int32 GetAlgorithm()
    {
        System.Int32 ret = 0;
        try
        {
            // The enum's numeric value is returned. Because 0 is also the result after a failure,
            // callers tell the two apart by the error state.
            ret = (System.Int32)m_pCustomGrid.Algorithm;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return ret;
    }


    public void SetFalseEasting(System.Double easting)
    {
        try
        {
            m_pCustomGrid.FalseEasting = easting;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    public System.Double GetFalseEasting()
    {
        // This default of 0 is what the caller gets when reading the property throws.
        System.Double easting = 0;
        try
        {
            easting = m_pCustomGrid.FalseEasting;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return easting;
    }


    public void SetFalseNorthing(System.Double northing)
    {
        try
        {
            m_pCustomGrid.FalseNorthing = northing;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    public System.Double GetFalseNorthing()
    {
        System.Double nort = 0;
        try
        {
            nort = m_pCustomGrid.FalseNorthing;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return nort;
    }


    public void SetLatitudeSP1DecDeg(System.Double sp1)
    {
        try
        {
            // The value goes to the grid unchanged; this wrapper performs no unit conversion on
            // the way.
            m_pCustomGrid.LatitudeSP1 = sp1;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    public void SetLatitudeSP2DecDeg(System.Double sp2)
    {
        try
        {
            m_pCustomGrid.LatitudeSP2 = sp2;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    public System.Double GetLatitudeSP1DecDeg()
    {
        System.Double sp1 = 0;
        try
        {
            sp1 = m_pCustomGrid.LatitudeSP1;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return sp1;
    }


    public System.Double GetLatitudeSP2DecDeg()
    {
        System.Double sp2 = 0;
        try
        {
            sp2 = m_pCustomGrid.LatitudeSP2;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return sp2;
    }


    public void SetScaleFactor(System.Double scaleFactor)
    {
        try
        {
            m_pCustomGrid.ScaleFactor = scaleFactor;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    public void SetLatitudeOfOriginDecDeg(System.Double latitude)
    {
        try
        {
            m_pCustomGrid.LatitudeOfOrigin = latitude;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    public void SetLongitudeOfOriginDecDeg(System.Double longitude)
    {
        try
        {
            m_pCustomGrid.LongitudeOfOrigin = longitude;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }
    }


    public System.Double GetLatitudeOfOriginDecDeg()
    {
        System.Double lat = 0;
        try
        {
            lat = m_pCustomGrid.LatitudeOfOrigin;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return lat;
    }


    public System.Double GetLongitudeOfOriginDecDeg()
    {
        System.Double longitude = 0;
        try
        {
            longitude = m_pCustomGrid.LongitudeOfOrigin;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return longitude;
    }


    public System.Int16 GetDatumInx()
    {
        System.Int16 datumInx = 0;
        try
        {
            // Only a getter exists here; the index comes from the wrapped grid and is 0 after a
            // failure.
            datumInx = m_pCustomGrid.DatumInx;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return datumInx;
    }


    public System.Double GetScaleFactor()
    {
        System.Double scaleFactor = 0;
        try
        {
            scaleFactor = m_pCustomGrid.ScaleFactor;
        }
        catch (System.Exception ex)
        {
            m_to_gt_err(ex);
        }

        return scaleFactor;
    }


    internal GpsToolsNET.CustomGrid GetNetCustomGrid()
    {
        // Returns the same object that this wrapper holds, so changes made through it show up in
        // every getter here.
        return m_pCustomGrid;
    }


    /// <summary>
    /// All wrapper failures become error code 10005 carrying the exception message, so callers
    /// check the error state rather than catch exceptions.
    /// </summary>
    unsafe void m_to_gt_err(System.Exception ex)
    {
        // The message becomes a gtString so that CharString can hand m_set_err an unmanaged
        // zero-terminated copy.
        gtString pErr = new gtString(ex.Message);
        m_set_err(10005, pErr.CharString());
    }
    public void Destroy()
    {
        // Finalisation is suppressed and the finaliser then runs directly, so teardown happens now
        // and not again when the object is collected.
        System.GC.SuppressFinalize(this);
        Finalize();
    }

    GpsToolsNET.CustomGrid m_pGrid;

    /// <summary>
    /// The grid that every accessor forwards to. The constructors set it, either to the caller's
    /// grid or to a new one.
    /// </summary>
    GpsToolsNET.CustomGrid m_pCustomGrid;
} // gtCustomGrid
} // GpsViewNET
