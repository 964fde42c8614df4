// Stand-in of the MapPoint host program: a place on the map and what it finds there. With no street data, each
// answer describes the position itself: the street is the position, the postal code, city and region are the
// 0.01, 1 and 10 degree squares that hold it, and the country is its quarter of the globe.
namespace MapPoint
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Globalization;

    public class Location
    {
        internal Location(double latitude, double longitude, PlaceCategory category)
        {
            Latitude = latitude;
            Longitude = longitude;
            PlaceCategory = category;
            StreetAddress = new StreetAddress(latitude, longitude);
        }

        internal double Latitude { get; }

        internal double Longitude { get; }

        public string Name => StreetAddress.Street;

        /// <summary>Nothing for a bare position; a found place says what search found it.</summary>
        public PlaceCategory PlaceCategory { get; }

        public StreetAddress StreetAddress { get; }

        /// <summary>The places within Distance miles; the stand-in knows no places, so it finds this position.</summary>
        public FindResults FindNearby(double Distance)
        {
            string within = "Within " + Distance.ToString(CultureInfo.InvariantCulture) + " mi of " + Name;
            return new FindResults(new Location(Latitude, Longitude, new PlaceCategory(within)));
        }
    }

    public class StreetAddress
    {
        internal StreetAddress(double latitude, double longitude)
        {
            Street = Square(latitude, longitude, 0, "0.00000");
            PostalCode = Square(latitude, longitude, 0.01, "0.00");
            City = Square(latitude, longitude, 1, "0");
            Region = Square(latitude, longitude, 10, "0");
            Country = (latitude < 0 ? "S" : "N") + (longitude < 0 ? "W" : "E");
            Value = Street + ", " + PostalCode + " " + City + ", " + Region + ", " + Country;
        }

        public string Street { get; }

        public string PostalCode { get; }

        public string City { get; }

        public string Region { get; }

        public string Country { get; }

        /// <summary>The whole address in one line.</summary>
        public string Value { get; }

        // The corner nearest the equator and the prime meridian of the square of the given size (0: the point itself).
        private static string Square(double latitude, double longitude, double size, string format)
        {
            return Degrees(Math.Abs(latitude), size, format) + (latitude < 0 ? " S " : " N ") +
                   Degrees(Math.Abs(longitude), size, format) + (longitude < 0 ? " W" : " E");
        }

        private static string Degrees(double value, double size, string format)
        {
            double corner = size == 0 ? value : Math.Floor(value / size + 1e-9) * size;
            return corner.ToString(format, CultureInfo.InvariantCulture);
        }
    }

    public class PlaceCategory
    {
        internal PlaceCategory(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }

    public class FindResults : IEnumerable
    {
        private readonly List<object> results = new List<object>();

        internal FindResults(params object[] found)
        {
            results.AddRange(found);
        }

        public IEnumerator GetEnumerator() => results.GetEnumerator();
    }
}
