// Stand-in of the MapPoint host program: its map, the window's pixels over it, and the map's data sets and symbols.
namespace MapPoint
{
    using System;
    using System.Collections;
    using System.Collections.Generic;

    /// <summary>A map shown in a window of Width x Height pixels whose height spans Altitude miles.</summary>
    public class Map
    {
        private const int Width = 640;
        private const int Height = 480;
        private const double MilesPerDegree = 69.09; // along a meridian; along a parallel, times the cosine of the latitude
        private double centreLatitude;
        private double centreLongitude;
        private double altitude = 100;

        /// <summary>A map made on its own starts its own host, whose active map it is.</summary>
        public Map()
        {
            Application = new Application(this);
        }

        internal Map(Application application)
        {
            Application = application;
        }

        public Application Application { get; }

        public DataSets DataSets { get; } = new DataSets();

        /// <summary>The symbols added to this map; the stand-in has no built-in ones.</summary>
        public Symbols Symbols { get; } = new Symbols();

        public bool Saved { get; set; } = true;

        public void GoToLatLong(double Latitude, double Longitude)
        {
            GoToLatLong(Latitude, Longitude, altitude);
        }

        /// <summary>Centres the window on the position, seen from Altitude miles.</summary>
        public void GoToLatLong(double Latitude, double Longitude, double Altitude)
        {
            centreLatitude = Latitude;
            centreLongitude = Longitude;
            altitude = Altitude;
        }

        public Location GetLocation(double Latitude, double Longitude)
        {
            return new Location(Latitude, Longitude, null);
        }

        /// <summary>Halves the altitude, so the window spans half the distance.</summary>
        public void ZoomIn()
        {
            altitude /= 2;
        }

        /// <summary>The window column of the location; int.MaxValue where it lies outside the window.</summary>
        public int LocationToX(Location Location)
        {
            double x = Width / 2.0 + (Location.Longitude - centreLongitude) * MilesPerDegree * Math.Cos(centreLatitude * Math.PI / 180) * PixelsPerMile;
            return x < 0 || x >= Width ? int.MaxValue : (int)Math.Round(x);
        }

        /// <summary>The window row of the location (rows run down from the top); int.MaxValue where it lies outside.</summary>
        public int LocationToY(Location Location)
        {
            double y = Height / 2.0 - (Location.Latitude - centreLatitude) * MilesPerDegree * PixelsPerMile;
            return y < 0 || y >= Height ? int.MaxValue : (int)Math.Round(y);
        }

        /// <summary>What the map holds at a window point: the location under it.</summary>
        public FindResults ObjectsFromPoint(int X, int Y)
        {
            double latitude = centreLatitude + (Height / 2.0 - Y) / PixelsPerMile / MilesPerDegree;
            double longitude = centreLongitude + (X - Width / 2.0) / PixelsPerMile / MilesPerDegree / Math.Cos(centreLatitude * Math.PI / 180);
            return new FindResults(new Location(latitude, longitude, null));
        }

        private double PixelsPerMile => Height / altitude;

        private readonly List<Pushpin> pushpins = new List<Pushpin>();

        /// <summary>The pin of that name on this map; null where there is none.</summary>
        public Pushpin FindPushpin(string Name)
        {
            return pushpins.Find(pin => pin.Name == Name);
        }

        public Pushpin AddPushpin(Location AtLocation, string Name)
        {
            Pushpin pin = new Pushpin(this, AtLocation, Name);
            pushpins.Add(pin);
            return pin;
        }

        internal void RemovePushpin(Pushpin pin)
        {
            pushpins.Remove(pin);
        }
    }

    public class MapClass : Map
    {
    }

    public class DataSets : IEnumerable
    {
        private readonly List<DataSet> sets = new List<DataSet>();

        public DataSet AddPushpinSet(string Name)
        {
            DataSet set = new DataSet(Name);
            sets.Add(set);
            return set;
        }

        public IEnumerator GetEnumerator() => sets.GetEnumerator();
    }

    public class DataSet
    {
        internal DataSet(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }

    /// <summary>A named pin on a map, at a location.</summary>
    public class Pushpin
    {
        private readonly Map map;

        internal Pushpin(Map map, Location location, string name)
        {
            this.map = map;
            Location = location;
            Name = name;
        }

        public string Name { get; }

        public Location Location { get; set; }

        /// <summary>The stand-in keeps pins by map, not by data set, so moving one to a set changes nothing.</summary>
        public void MoveTo(DataSet DataSet)
        {
        }

        public void Delete()
        {
            map.RemovePushpin(this);
        }
    }

    public class Symbols : IEnumerable
    {
        private readonly List<Symbol> symbols = new List<Symbol>();

        public IEnumerator GetEnumerator() => symbols.GetEnumerator();
    }

    public class Symbol
    {
        internal Symbol(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }
}
