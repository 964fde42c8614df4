// Stand-in of the outside GPS library GpsToolsNET: its Position, written from its callers in this project.
// A Position holds one point (WGS84 latitude, longitude and ellipsoid height, and an altitude above sea level);
// Datum chooses the datum its latitude, longitude and ellipsoid height are read and set in, Grid the grid of
// its easting and northing. Every change counts up ModifiedCount.
namespace GpsToolsNET
{
    using System;
    using System.Globalization;
    using GpsToolsNET.Exceptions;

    public class Position
    {
        private double m_lat, m_lon, m_height, m_seaLevel;
        private Datum m_datum = Datum.dtWGS84;
        private Grid m_grid = Grid.None;
        private string m_zone = "";
        private CustomDatum m_customDatum;
        private CustomGrid m_customGrid;
        private int m_modified;

        public Position() { }

        public Position(Position other)
        {
            m_lat = other.m_lat; m_lon = other.m_lon; m_height = other.m_height; m_seaLevel = other.m_seaLevel;
            m_datum = other.m_datum; m_grid = other.m_grid; m_zone = other.m_zone;
            m_customDatum = other.m_customDatum; m_customGrid = other.m_customGrid;
        }

        public Position Copy() => new Position(this);

        public int ModifiedCount => m_modified;

        // ---- latitude, longitude and altitude in the Position's datum ----

        public double Latitude
        {
            get => Local(DatumOf()).lat;
            set { var g = Local(DatumOf()); SetLocal(DatumOf(), value, g.lon, g.h); }
        }

        public double Longitude
        {
            get => Local(DatumOf()).lon;
            set { var g = Local(DatumOf()); SetLocal(DatumOf(), g.lat, value, g.h); }
        }

        public double LatitudeRads { get => Latitude * Math.PI / 180; set => Latitude = value * 180 / Math.PI; }

        public double LongitudeRads { get => Longitude * Math.PI / 180; set => Longitude = value * 180 / Math.PI; }

        /// <summary>Frame 0: altitude above sea level; any other frame: height above the datum's ellipsoid.</summary>
        public double Altitude(short frame) => frame == 0 ? m_seaLevel : Local(DatumOf()).h;

        public void SetAltitude(double alt, short frame)
        {
            if (frame == 0)
            {
                m_seaLevel = alt;
                m_modified++;
            }
            else
            {
                var g = Local(DatumOf());
                SetLocal(DatumOf(), g.lat, g.lon, alt);
            }
        }

        /// <summary>hemi N, S, E or W gives the sign; without one the sign of degrees does.</summary>
        public void SetLatitudeDMS(double degrees, double minutes, double seconds, string hemi) =>
            Latitude = FromDMS(degrees, minutes, seconds, hemi);

        public void SetLongitudeDMS(double degrees, double minutes, double seconds, string hemi) =>
            Longitude = FromDMS(degrees, minutes, seconds, hemi);

        /// <summary>Format 0: DDD°MM.MMMMM'; 1: DDD.DDDDDD°; 2: DDD°MM'SS.SSS". The hemisphere letter follows.</summary>
        public string LatitudeString(short format) => ToDMS(Latitude, format, "N", "S");

        public string LongitudeString(short format) => ToDMS(Longitude, format, "E", "W");

        // ---- datum ----

        public Datum Datum
        {
            get => m_datum;
            set { m_datum = value; m_modified++; }
        }

        /// <summary>Setting one makes the Datum Custom; clearing it falls back to WGS84.</summary>
        public CustomDatum CustomDatum
        {
            get => m_customDatum;
            set
            {
                m_customDatum = value;
                if (value != null) m_datum = Datum.Custom;
                else if (m_datum == Datum.Custom) m_datum = Datum.dtWGS84;
                m_modified++;
            }
        }

        public bool IsSameDatum(Position other) =>
            m_datum == other.m_datum && (m_datum != Datum.Custom || CustomDatum.Same(m_customDatum, other.m_customDatum));

        /// <summary>Reads this point in the other's datum from now on; the point stays where it is.</summary>
        public void MakeSameDatum(Position other)
        {
            m_datum = other.m_datum;
            m_customDatum = other.m_customDatum;
            m_modified++;
        }

        // ---- grid ----

        public Grid Grid
        {
            get => m_grid;
            set { m_grid = value; m_modified++; }
        }

        /// <summary>Setting one makes the Grid Custom; clearing it falls back to latitude/longitude.</summary>
        public CustomGrid CustomGrid
        {
            get => m_customGrid;
            set
            {
                m_customGrid = value;
                if (value != null) m_grid = Grid.Custom;
                else if (m_grid == Grid.Custom) m_grid = Grid.None;
                m_modified++;
            }
        }

        /// <summary>
        /// The UTM zone as set; while none is set, a UTM grid reads the zone the point lies in (with N or S
        /// for gtUTM). Setting easting or northing fixes the zone.
        /// </summary>
        public string Zone
        {
            get
            {
                if (m_zone != "" || (m_grid != Grid.gtUTM && m_grid != Grid.GridNorth && m_grid != Grid.GridSouth))
                    return m_zone;
                var g = Local(DatumOf());
                int zone = (int)Math.Floor((Geodesy.Wrap(g.lon) + 180) / 6) % 60 + 1;
                return m_grid == Grid.gtUTM ? zone + (g.lat < 0 ? "S" : "N") : zone.ToString(CultureInfo.InvariantCulture);
            }
            set { m_zone = value ?? ""; m_modified++; }
        }

        public double Easting
        {
            get => ToGrid().e;
            set { var g = ToGrid(); FromGrid(value, g.n); }
        }

        public double Northing
        {
            get => ToGrid().n;
            set { var g = ToGrid(); FromGrid(g.e, value); }
        }

        public bool IsSameGrid(Position other) =>
            m_grid == other.m_grid && Zone == other.Zone
            && (m_grid == Grid.Custom ? CustomGrid.Same(m_customGrid, other.m_customGrid) : IsSameDatum(other));

        /// <summary>Reads this point in the other's grid, zone and datum from now on; the point stays where it is.</summary>
        public void MakeSameGrid(Position other)
        {
            m_grid = other.m_grid;
            m_zone = other.Zone;
            m_customGrid = other.m_customGrid;
            MakeSameDatum(other);
        }

        // ---- distance, bearing and move (method: a DistanceMethod) ----

        /// <summary>Metres to the other point.</summary>
        public double Distance(Position other, int method = (int)DistanceMethod.GreatCircle) =>
            Geodesy.Inverse(method, m_lat, m_lon, other.m_lat, other.m_lon).dist;

        /// <summary>Degrees clockwise from true north, from this point towards the other, 0 to 360.</summary>
        public double Bearing(Position other, int method = (int)DistanceMethod.GreatCircle) =>
            Geodesy.Inverse(method, m_lat, m_lon, other.m_lat, other.m_lon).brg;

        /// <summary>Moves this point distance metres along bearing degrees (0 north, 90 east).</summary>
        public void Move(double distance, double bearing, int method = (int)DistanceMethod.GreatCircle)
        {
            (m_lat, m_lon) = Geodesy.Direct(method, m_lat, m_lon, distance, bearing);
            m_modified++;
        }

        // ---- inside ----

        private CustomDatum DatumOf() => m_datum == Datum.Custom ? m_customDatum : null;

        private (double lat, double lon, double h) Local(CustomDatum datum) =>
            Geodesy.FromWgs84(datum, m_lat, m_lon, m_height);

        private void SetLocal(CustomDatum datum, double lat, double lon, double h)
        {
            (m_lat, m_lon, m_height) = Geodesy.ToWgs84(datum, lat, lon, h);
            m_modified++;
        }

        // The grid as a transverse Mercator projection; UTM grids are on the Position's datum.
        private CustomGrid Projection()
        {
            if (m_grid == Grid.Custom)
                return m_customGrid;
            if (m_grid != Grid.gtUTM && m_grid != Grid.GridNorth && m_grid != Grid.GridSouth)
                throw new GpsToolsException("The position has no grid");
            string zone = Zone;
            int digits = 0;
            while (digits < zone.Length && char.IsDigit(zone[digits])) digits++;
            bool south = m_grid == Grid.GridSouth || (m_grid == Grid.gtUTM && zone.EndsWith("S", StringComparison.OrdinalIgnoreCase));
            return new CustomGrid
            {
                CustomDatum = DatumOf(),
                ScaleFactor = 0.9996,
                LongitudeOfOrigin = int.Parse(zone.Substring(0, digits), CultureInfo.InvariantCulture) * 6 - 183,
                FalseEasting = 500000,
                FalseNorthing = south ? 10000000 : 0
            };
        }

        private (double e, double n) ToGrid()
        {
            CustomGrid grid = Projection();
            var g = Local(grid.CustomDatum);
            return Geodesy.TmForward(grid, g.lat, g.lon);
        }

        private void FromGrid(double easting, double northing)
        {
            if (m_zone == "") m_zone = Zone;
            CustomGrid grid = Projection();
            var (lat, lon) = Geodesy.TmInverse(grid, easting, northing);
            SetLocal(grid.CustomDatum, lat, lon, Local(grid.CustomDatum).h);
        }

        private double FromDMS(double degrees, double minutes, double seconds, string hemi)
        {
            double value = Math.Abs(degrees) + minutes / 60 + seconds / 3600;
            bool negative = string.IsNullOrEmpty(hemi) ? degrees < 0 : "SsWw".IndexOf(hemi[0]) >= 0;
            return negative ? -value : value;
        }

        private string ToDMS(double value, short format, string positive, string negative)
        {
            string hemi = value < 0 ? negative : positive;
            CultureInfo inv = CultureInfo.InvariantCulture;
            switch (format)
            {
                case 1:
                    return Math.Abs(value).ToString("0.000000", inv) + "°" + hemi;
                case 2:
                    long ms = (long)Math.Round(Math.Abs(value) * 3600000);
                    return (ms / 3600000) + "°" + (ms / 60000 % 60).ToString("00", inv) + "'"
                        + (ms % 60000 / 1000.0).ToString("00.000", inv) + "\"" + hemi;
                default:
                    long m = (long)Math.Round(Math.Abs(value) * 6000000);
                    return (m / 6000000) + "°" + (m % 6000000 / 100000.0).ToString("00.00000", inv) + "'" + hemi;
            }
        }
    }
}
