// Stand-in of the outside GPS library GpsToolsNET (a working replacement, written from its callers in this
// project): the enums, the custom datum and grid descriptions, the licence holder and the namespaces imported.
namespace GpsToolsNET
{
    using System;
    using GpsToolsNET.Constantgt;

    /// <summary>The datum in which a Position reads and takes latitude, longitude and ellipsoid height.</summary>
    public enum Datum
    {
        dtWGS84 = 0,
        gtWGS84 = dtWGS84,
        /// <summary>The Position's CustomDatum (WGS84 while it has none).</summary>
        Custom = 28
    }

    /// <summary>The grid in which a Position reads and takes easting and northing.</summary>
    public enum Grid
    {
        /// <summary>No grid: latitude and longitude only.</summary>
        None = 0,
        /// <summary>UTM; a Zone ending in S is southern (false northing 10 000 km), else northern.</summary>
        gtUTM = 1,
        /// <summary>UTM, northern hemisphere.</summary>
        GridNorth = 2,
        /// <summary>UTM, southern hemisphere.</summary>
        GridSouth = 3,
        /// <summary>The Position's CustomGrid.</summary>
        Custom = 52
    }

    /// <summary>Projection of a CustomGrid.</summary>
    public enum Algorithm
    {
        TransverseMercator = 0
    }

    /// <summary>How Distance, Bearing and Move reckon: on a sphere, on the WGS84 ellipsoid, or on a local plane.</summary>
    public enum DistanceMethod
    {
        GreatCircle = 0,
        dmEllipsoidal = 1,
        Euclidean = 2
    }

    /// <summary>Keeps the licence key the program hands over; nothing checks it.</summary>
    public class License
    {
        public string LicenseKey { get; set; }
    }

    /// <summary>
    /// A datum: its ellipsoid and the 7-parameter (Helmert, position vector) shift that takes it to WGS84.
    /// Shifts in metres, rotations in arc seconds, ScaleFactor in parts per million. A datum that is not
    /// Transformable keeps latitude, longitude and height unchanged against WGS84.
    /// </summary>
    public class CustomDatum
    {
        public string Name { get; set; } = "";
        public bool Transformable { get; set; } = true;
        public double SemiMajorAxis { get; set; } = Wgs84.SemiMajorAxis;
        /// <summary>1/f; 0 stands for a sphere.</summary>
        public double InverseFlattering { get; set; } = Wgs84.InverseFlattening;
        public double DeltaX { get; set; }
        public double DeltaY { get; set; }
        public double DeltaZ { get; set; }
        public double RotX { get; set; }
        public double RotY { get; set; }
        public double RotZ { get; set; }
        public double ScaleFactor { get; set; }

        internal double Flattening => InverseFlattering == 0 ? 0 : 1 / InverseFlattering;

        /// <summary>Eccentricity squared, kept with InverseFlattering.</summary>
        public double E2
        {
            get => Flattening * (2 - Flattening);
            set => InverseFlattering = value == 0 ? 0 : 1 / (1 - Math.Sqrt(1 - value));
        }

        public bool Compare(CustomDatum other)
        {
            return other != null && Name == other.Name && Transformable == other.Transformable
                && SemiMajorAxis == other.SemiMajorAxis && InverseFlattering == other.InverseFlattering
                && DeltaX == other.DeltaX && DeltaY == other.DeltaY && DeltaZ == other.DeltaZ
                && RotX == other.RotX && RotY == other.RotY && RotZ == other.RotZ && ScaleFactor == other.ScaleFactor;
        }

        internal static bool Same(CustomDatum a, CustomDatum b) => a == null ? b == null : a.Compare(b);
    }

    /// <summary>
    /// A projected grid on its CustomDatum (WGS84 while it has none). Angles in decimal degrees. Transverse
    /// Mercator uses the origin, scale factor and false easting/northing; the standard parallels are kept.
    /// </summary>
    public class CustomGrid
    {
        public CustomDatum CustomDatum { get; set; }
        public Algorithm Algorithm { get; set; }
        public double FalseEasting { get; set; }
        public double FalseNorthing { get; set; }
        public double LatitudeSP1 { get; set; }
        public double LatitudeSP2 { get; set; }
        public double ScaleFactor { get; set; } = 1.0;
        public double LatitudeOfOrigin { get; set; }
        public double LongitudeOfOrigin { get; set; }

        /// <summary>The Datum value of the grid's datum.</summary>
        public short DatumInx => (short)(CustomDatum != null ? Datum.Custom : Datum.dtWGS84);

        public bool Compare(CustomGrid other)
        {
            return other != null && Algorithm == other.Algorithm && CustomDatum.Same(CustomDatum, other.CustomDatum)
                && FalseEasting == other.FalseEasting && FalseNorthing == other.FalseNorthing
                && LatitudeSP1 == other.LatitudeSP1 && LatitudeSP2 == other.LatitudeSP2 && ScaleFactor == other.ScaleFactor
                && LatitudeOfOrigin == other.LatitudeOfOrigin && LongitudeOfOrigin == other.LongitudeOfOrigin;
        }

        internal static bool Same(CustomGrid a, CustomGrid b) => a == null ? b == null : a.Compare(b);
    }
}

namespace GpsToolsNET.Constantgt
{
    /// <summary>The WGS84 ellipsoid, and the mean earth radius that great-circle reckoning uses.</summary>
    public static class Wgs84
    {
        public const double SemiMajorAxis = 6378137.0;
        public const double InverseFlattening = 298.257223563;
        public const double MeanRadius = 6371008.8;
    }
}

namespace GpsToolsNET.Exceptions
{
    /// <summary>Thrown where a Position can't do what it is asked (no grid, an unknown distance method).</summary>
    public class GpsToolsException : System.Exception
    {
        public GpsToolsException(string message) : base(message) { }
    }
}

// SyveRix's frmMain.vb imports these namespaces and uses nothing from them; each holds one type so they exist.
namespace GpsToolsNET.Conversions
{
    public static class ConversionsInfo { }
}

namespace GpsToolsNET.Points
{
    public static class PointsInfo { }
}

namespace GpsToolsNET.FileFilters
{
    public static class FileFiltersInfo { }
}

namespace GpsToolsNET.FileFilters.SpFilters
{
    public static class SpFiltersInfo { }
}
