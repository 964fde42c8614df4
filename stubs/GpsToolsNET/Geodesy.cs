// Stand-in of the outside GPS library GpsToolsNET: the geodesy behind Position, from published formulas
// (haversine and spherical direct problem, Vincenty's inverse and direct, Helmert 7-parameter shift through
// geocentric coordinates, Krueger's transverse Mercator series). Angles in and out in decimal degrees.
namespace GpsToolsNET
{
    using System;
    using GpsToolsNET.Constantgt;
    using GpsToolsNET.Exceptions;

    internal static class Geodesy
    {
        private const double Rad = Math.PI / 180;
        private const double F = 1 / Wgs84.InverseFlattening;
        private const double A = Wgs84.SemiMajorAxis;
        private const double B = A * (1 - F);
        private const double E2 = F * (2 - F);

        // ---- distance and bearing (metres, degrees clockwise from north), and the move that matches ----

        internal static (double dist, double brg) Inverse(int method, double lat1, double lon1, double lat2, double lon2)
        {
            double f1 = lat1 * Rad, f2 = lat2 * Rad, dl = Wrap(lon2 - lon1) * Rad;
            double dist, brg;
            switch ((DistanceMethod)method)
            {
                case DistanceMethod.GreatCircle:
                    double h = Sq(Math.Sin((f2 - f1) / 2)) + Math.Cos(f1) * Math.Cos(f2) * Sq(Math.Sin(dl / 2));
                    dist = 2 * Wgs84.MeanRadius * Math.Asin(Math.Min(1, Math.Sqrt(h)));
                    brg = Math.Atan2(Math.Sin(dl) * Math.Cos(f2), Math.Cos(f1) * Math.Sin(f2) - Math.Sin(f1) * Math.Cos(f2) * Math.Cos(dl));
                    break;
                case DistanceMethod.dmEllipsoidal:
                    if (!Vincenty(f1, f2, dl, out dist, out brg))
                        return Inverse((int)DistanceMethod.GreatCircle, lat1, lon1, lat2, lon2);
                    break;
                case DistanceMethod.Euclidean:
                    double fm = (f1 + f2) / 2;
                    double dn = (f2 - f1) * Meridional(fm), de = dl * PrimeVertical(fm) * Math.Cos(fm);
                    dist = Math.Sqrt(dn * dn + de * de);
                    brg = Math.Atan2(de, dn);
                    break;
                default:
                    throw new GpsToolsException("Unknown distance method " + method);
            }
            brg /= Rad;
            return (dist, brg < 0 ? brg + 360 : brg);
        }

        internal static (double lat, double lon) Direct(int method, double lat, double lon, double dist, double bearing)
        {
            double f1 = lat * Rad, t = bearing * Rad, f2, dl;
            switch ((DistanceMethod)method)
            {
                case DistanceMethod.GreatCircle:
                    double d = dist / Wgs84.MeanRadius;
                    f2 = Math.Asin(Math.Sin(f1) * Math.Cos(d) + Math.Cos(f1) * Math.Sin(d) * Math.Cos(t));
                    dl = Math.Atan2(Math.Sin(t) * Math.Sin(d) * Math.Cos(f1), Math.Cos(d) - Math.Sin(f1) * Math.Sin(f2));
                    break;
                case DistanceMethod.dmEllipsoidal:
                    VincentyDirect(f1, t, dist, out f2, out dl);
                    break;
                case DistanceMethod.Euclidean:
                    // radii at the middle latitude, as Inverse takes them
                    f2 = f1 + dist * Math.Cos(t) / Meridional(f1);
                    double fm2 = (f1 + f2) / 2;
                    f2 = f1 + dist * Math.Cos(t) / Meridional(fm2);
                    fm2 = (f1 + f2) / 2;
                    dl = dist * Math.Sin(t) / (PrimeVertical(fm2) * Math.Cos(fm2));
                    break;
                default:
                    throw new GpsToolsException("Unknown distance method " + method);
            }
            return (f2 / Rad, Wrap(lon + dl / Rad));
        }

        // Vincenty's inverse on WGS84; false where it does not converge (nearly antipodal points).
        private static bool Vincenty(double f1, double f2, double L, out double dist, out double brg)
        {
            double u1 = Math.Atan((1 - F) * Math.Tan(f1)), u2 = Math.Atan((1 - F) * Math.Tan(f2));
            double sinU1 = Math.Sin(u1), cosU1 = Math.Cos(u1), sinU2 = Math.Sin(u2), cosU2 = Math.Cos(u2);
            double lambda = L, sinL, cosL, sinS, cosS, sigma, cos2A, cos2Sm;
            int i = 0;
            while (true)
            {
                sinL = Math.Sin(lambda); cosL = Math.Cos(lambda);
                sinS = Math.Sqrt(Sq(cosU2 * sinL) + Sq(cosU1 * sinU2 - sinU1 * cosU2 * cosL));
                if (sinS == 0) { dist = 0; brg = 0; return true; }
                cosS = sinU1 * sinU2 + cosU1 * cosU2 * cosL;
                sigma = Math.Atan2(sinS, cosS);
                double sinA = cosU1 * cosU2 * sinL / sinS;
                cos2A = 1 - sinA * sinA;
                cos2Sm = cos2A != 0 ? cosS - 2 * sinU1 * sinU2 / cos2A : 0;
                double c = F / 16 * cos2A * (4 + F * (4 - 3 * cos2A));
                double prev = lambda;
                lambda = L + (1 - c) * F * sinA * (sigma + c * sinS * (cos2Sm + c * cosS * (-1 + 2 * cos2Sm * cos2Sm)));
                if (Math.Abs(lambda - prev) < 1e-12) break;
                if (++i == 200) { dist = brg = 0; return false; }
            }
            double uu = cos2A * (A * A - B * B) / (B * B);
            double a = 1 + uu / 16384 * (4096 + uu * (-768 + uu * (320 - 175 * uu)));
            double b = uu / 1024 * (256 + uu * (-128 + uu * (74 - 47 * uu)));
            double dS = b * sinS * (cos2Sm + b / 4 * (cosS * (-1 + 2 * cos2Sm * cos2Sm)
                - b / 6 * cos2Sm * (-3 + 4 * sinS * sinS) * (-3 + 4 * cos2Sm * cos2Sm)));
            dist = B * a * (sigma - dS);
            brg = Math.Atan2(cosU2 * sinL, cosU1 * sinU2 - sinU1 * cosU2 * cosL);
            return true;
        }

        // Vincenty's direct on WGS84.
        private static void VincentyDirect(double f1, double a1, double dist, out double f2, out double dl)
        {
            double tanU1 = (1 - F) * Math.Tan(f1), cosU1 = 1 / Math.Sqrt(1 + tanU1 * tanU1), sinU1 = tanU1 * cosU1;
            double sinA1 = Math.Sin(a1), cosA1 = Math.Cos(a1);
            double sigma1 = Math.Atan2(tanU1, cosA1);
            double sinA = cosU1 * sinA1, cos2A = 1 - sinA * sinA;
            double uu = cos2A * (A * A - B * B) / (B * B);
            double a = 1 + uu / 16384 * (4096 + uu * (-768 + uu * (320 - 175 * uu)));
            double b = uu / 1024 * (256 + uu * (-128 + uu * (74 - 47 * uu)));
            double sigma = dist / (B * a), prev, cos2Sm, sinS, cosS;
            int i = 0;
            do
            {
                cos2Sm = Math.Cos(2 * sigma1 + sigma);
                sinS = Math.Sin(sigma); cosS = Math.Cos(sigma);
                double dS = b * sinS * (cos2Sm + b / 4 * (cosS * (-1 + 2 * cos2Sm * cos2Sm)
                    - b / 6 * cos2Sm * (-3 + 4 * sinS * sinS) * (-3 + 4 * cos2Sm * cos2Sm)));
                prev = sigma;
                sigma = dist / (B * a) + dS;
            } while (Math.Abs(sigma - prev) > 1e-12 && ++i < 200);
            sinS = Math.Sin(sigma); cosS = Math.Cos(sigma); cos2Sm = Math.Cos(2 * sigma1 + sigma);
            double x = sinU1 * sinS - cosU1 * cosS * cosA1;
            f2 = Math.Atan2(sinU1 * cosS + cosU1 * sinS * cosA1, (1 - F) * Math.Sqrt(sinA * sinA + x * x));
            double lambda = Math.Atan2(sinS * sinA1, cosU1 * cosS - sinU1 * sinS * cosA1);
            double c = F / 16 * cos2A * (4 + F * (4 - 3 * cos2A));
            dl = lambda - (1 - c) * F * sinA * (sigma + c * sinS * (cos2Sm + c * cosS * (-1 + 2 * cos2Sm * cos2Sm)));
        }

        private static double Meridional(double lat) => A * (1 - E2) / Math.Pow(1 - E2 * Sq(Math.Sin(lat)), 1.5);

        private static double PrimeVertical(double lat) => A / Math.Sqrt(1 - E2 * Sq(Math.Sin(lat)));

        // ---- datum shift: geodetic -> geocentric, Helmert 7 parameters, -> geodetic ----

        internal static (double lat, double lon, double h) ToWgs84(CustomDatum d, double lat, double lon, double h)
        {
            if (d == null || !d.Transformable) return (lat, lon, h);
            var (x, y, z) = ToGeocentric(d.SemiMajorAxis, d.E2, lat, lon, h);
            double s = 1 + d.ScaleFactor * 1e-6, rx = d.RotX * Rad / 3600, ry = d.RotY * Rad / 3600, rz = d.RotZ * Rad / 3600;
            return ToGeodetic(A, E2,
                d.DeltaX + s * (x - rz * y + ry * z),
                d.DeltaY + s * (rz * x + y - rx * z),
                d.DeltaZ + s * (-ry * x + rx * y + z));
        }

        // The exact inverse of ToWgs84: (I + [r]x)^-1 = (I - [r]x + r r^T) / (1 + |r|^2).
        internal static (double lat, double lon, double h) FromWgs84(CustomDatum d, double lat, double lon, double h)
        {
            if (d == null || !d.Transformable) return (lat, lon, h);
            var (x, y, z) = ToGeocentric(A, E2, lat, lon, h);
            double s = 1 + d.ScaleFactor * 1e-6, rx = d.RotX * Rad / 3600, ry = d.RotY * Rad / 3600, rz = d.RotZ * Rad / 3600;
            double ux = (x - d.DeltaX) / s, uy = (y - d.DeltaY) / s, uz = (z - d.DeltaZ) / s;
            double dot = rx * ux + ry * uy + rz * uz, n = 1 + rx * rx + ry * ry + rz * rz;
            return ToGeodetic(d.SemiMajorAxis, d.E2,
                (ux - (ry * uz - rz * uy) + rx * dot) / n,
                (uy - (rz * ux - rx * uz) + ry * dot) / n,
                (uz - (rx * uy - ry * ux) + rz * dot) / n);
        }

        private static (double x, double y, double z) ToGeocentric(double a, double e2, double lat, double lon, double h)
        {
            double f = lat * Rad, l = lon * Rad, n = a / Math.Sqrt(1 - e2 * Sq(Math.Sin(f)));
            return ((n + h) * Math.Cos(f) * Math.Cos(l), (n + h) * Math.Cos(f) * Math.Sin(l), (n * (1 - e2) + h) * Math.Sin(f));
        }

        private static (double lat, double lon, double h) ToGeodetic(double a, double e2, double x, double y, double z)
        {
            double p = Math.Sqrt(x * x + y * y), f = Math.Atan2(z, p * (1 - e2)), h = 0, n;
            for (int i = 0; i < 10; i++)
            {
                n = a / Math.Sqrt(1 - e2 * Sq(Math.Sin(f)));
                h = p * Math.Cos(f) + z * Math.Sin(f) - a * a / n;
                double next = Math.Atan2(z, p * (1 - e2 * n / (n + h)));
                if (next == f) break;
                f = next;
            }
            return (f / Rad, Math.Atan2(y, x) / Rad, h);
        }

        // ---- transverse Mercator (Krueger's series to third order in n) ----

        internal static (double e, double n) TmForward(CustomGrid g, double lat, double lon)
        {
            var (a, ecc, alpha, _) = TmSeries(g);
            double xi0 = Xi(alpha, Math.Atan(Conformal(ecc, g.LatitudeOfOrigin * Rad)), 0);
            double t = Conformal(ecc, lat * Rad), dl = Wrap(lon - g.LongitudeOfOrigin) * Rad;
            double xiP = Math.Atan2(t, Math.Cos(dl)), etaP = Atanh(Math.Sin(dl) / Math.Sqrt(1 + t * t));
            double eta = etaP;
            for (int j = 1; j <= 3; j++)
                eta += alpha[j - 1] * Math.Cos(2 * j * xiP) * Math.Sinh(2 * j * etaP);
            return (g.FalseEasting + g.ScaleFactor * a * eta, g.FalseNorthing + g.ScaleFactor * a * (Xi(alpha, xiP, etaP) - xi0));
        }

        internal static (double lat, double lon) TmInverse(CustomGrid g, double easting, double northing)
        {
            var (a, ecc, alpha, beta) = TmSeries(g);
            double xi0 = Xi(alpha, Math.Atan(Conformal(ecc, g.LatitudeOfOrigin * Rad)), 0);
            double xi = (northing - g.FalseNorthing) / (g.ScaleFactor * a) + xi0;
            double eta = (easting - g.FalseEasting) / (g.ScaleFactor * a);
            double xiP = xi, etaP = eta;
            for (int j = 1; j <= 3; j++)
            {
                xiP -= beta[j - 1] * Math.Sin(2 * j * xi) * Math.Cosh(2 * j * eta);
                etaP -= beta[j - 1] * Math.Cos(2 * j * xi) * Math.Sinh(2 * j * eta);
            }
            // conformal latitude chi back to geodetic latitude, by fixed-point iteration
            double chi = Math.Asin(Math.Sin(xiP) / Math.Cosh(etaP)), f = chi;
            for (int i = 0; i < 20; i++)
            {
                double s = ecc * Math.Sin(f);
                double next = 2 * Math.Atan(Math.Tan(Math.PI / 4 + chi / 2) * Math.Pow((1 + s) / (1 - s), ecc / 2)) - Math.PI / 2;
                if (next == f) break;
                f = next;
            }
            return (f / Rad, Wrap(g.LongitudeOfOrigin + Math.Atan2(Math.Sinh(etaP), Math.Cos(xiP)) / Rad));
        }

        private static (double a, double ecc, double[] alpha, double[] beta) TmSeries(CustomGrid g)
        {
            CustomDatum d = g.CustomDatum;
            double fl = d != null ? d.Flattening : F, semi = d != null ? d.SemiMajorAxis : A;
            double n = fl / (2 - fl), n2 = n * n, n3 = n2 * n;
            double a = semi / (1 + n) * (1 + n2 / 4 + n2 * n2 / 64);
            double[] alpha = { n / 2 - 2 * n2 / 3 + 5 * n3 / 16, 13 * n2 / 48 - 3 * n3 / 5, 61 * n3 / 240 };
            double[] beta = { n / 2 - 2 * n2 / 3 + 37 * n3 / 96, n2 / 48 + n3 / 15, 17 * n3 / 480 };
            return (a, Math.Sqrt(fl * (2 - fl)), alpha, beta);
        }

        // tan of the conformal latitude
        private static double Conformal(double ecc, double lat) =>
            Math.Sinh(Atanh(Math.Sin(lat)) - ecc * Atanh(ecc * Math.Sin(lat)));

        private static double Xi(double[] alpha, double xiP, double etaP)
        {
            double xi = xiP;
            for (int j = 1; j <= 3; j++)
                xi += alpha[j - 1] * Math.Sin(2 * j * xiP) * Math.Cosh(2 * j * etaP);
            return xi;
        }

        private static double Atanh(double x) => 0.5 * Math.Log((1 + x) / (1 - x));

        private static double Sq(double x) => x * x;

        // longitude difference or longitude into -180..180
        internal static double Wrap(double lon) => lon - 360 * Math.Floor((lon + 180) / 360);
    }
}
