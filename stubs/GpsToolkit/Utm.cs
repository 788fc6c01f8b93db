/*
 * Small working replacement for the outside library GpsToolkit (no registry serves it): geodetic
 * datums with their three-parameter shift to WGS84 (through earth-centred coordinates), and UTM
 * grids (zone, hemisphere, units, datum) converting grid coordinates to and from WGS84 latitude
 * and longitude with GEToolkit's transverse Mercator.
 */
using System;
using GEToolkit;

namespace GpsToolkit
{
    /// <summary>A geodetic datum: its ellipsoid and the shift (m) of its centre to WGS84's.</summary>
    public class Datum
    {
        public static readonly Datum WGS84 = new Datum("WGS84", Ellipsoid.WGS84, 0, 0, 0);
        public static readonly Datum NAD83 = new Datum("NAD83", Ellipsoid.GRS80, 0, 0, 0);
        public static readonly Datum NAD27 = new Datum("NAD27", Ellipsoid.Clarke1866, -8, 160, 176);
        public static readonly Datum PSAD56 = new Datum("PSAD56", Ellipsoid.International1924, -288, 175, -376);
        public static readonly Datum SAD69 = new Datum("SAD69", Ellipsoid.GRS67, -57, 1, -41);

        public Datum(string name, Ellipsoid ellipsoid, double dx, double dy, double dz)
        {
            Name = name;
            Ellipsoid = ellipsoid;
            Dx = dx;
            Dy = dy;
            Dz = dz;
        }

        public string Name { get; private set; }
        public Ellipsoid Ellipsoid { get; private set; }
        public double Dx { get; private set; }
        public double Dy { get; private set; }
        public double Dz { get; private set; }

        /// <summary>The datum of that name (case ignored), or null when it is not known.</summary>
        public static Datum FromName(string name)
        {
            foreach (Datum d in new Datum[] { WGS84, NAD83, NAD27, PSAD56, SAD69 })
                if (string.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase))
                    return d;
            return null;
        }

        /// <summary>Latitude/longitude (deg) on this datum to WGS84.</summary>
        public void ToWGS84(double lat, double lon, out double latWGS84, out double lonWGS84)
        {
            Shift(Ellipsoid, Dx, Dy, Dz, Ellipsoid.WGS84, lat, lon, out latWGS84, out lonWGS84);
        }

        /// <summary>WGS84 latitude/longitude (deg) to this datum.</summary>
        public void FromWGS84(double latWGS84, double lonWGS84, out double lat, out double lon)
        {
            Shift(Ellipsoid.WGS84, -Dx, -Dy, -Dz, Ellipsoid, latWGS84, lonWGS84, out lat, out lon);
        }

        private static void Shift(Ellipsoid from, double dx, double dy, double dz, Ellipsoid to,
                                  double lat, double lon, out double latOut, out double lonOut)
        {
            double phi = lat * Math.PI / 180, lam = lon * Math.PI / 180;
            double nu = from.A / Math.Sqrt(1 - from.E2 * Math.Sin(phi) * Math.Sin(phi));
            double x = nu * Math.Cos(phi) * Math.Cos(lam) + dx;
            double y = nu * Math.Cos(phi) * Math.Sin(lam) + dy;
            double z = nu * (1 - from.E2) * Math.Sin(phi) + dz;

            double p = Math.Sqrt(x * x + y * y);
            double phiOut = Math.Atan2(z, p * (1 - to.E2));
            for (int i = 0; i < 10; i++)
            {
                double nuOut = to.A / Math.Sqrt(1 - to.E2 * Math.Sin(phiOut) * Math.Sin(phiOut));
                phiOut = Math.Atan2(z + to.E2 * nuOut * Math.Sin(phiOut), p);
            }
            latOut = phiOut * 180 / Math.PI;
            lonOut = Math.Atan2(y, x) * 180 / Math.PI;
        }
    }

    /// <summary>
    /// A UTM grid: zone 1..60, hemisphere, units ("m", "ft" international foot, "us-ft" US survey
    /// foot) and datum. Grid coordinates are in those units.
    /// </summary>
    public class UTM
    {
        private readonly TransverseMercator m_tm;

        public UTM(int zone, bool south, string units, Datum datum)
        {
            if (zone < 1 || zone > 60)
                throw new ArgumentOutOfRangeException("zone");
            Datum = datum;
            MetersPerUnit = UnitsToMeters(units);
            m_tm = new TransverseMercator(datum.Ellipsoid, zone * 6 - 183, 0.9996, 500000, south ? 10000000 : 0);
        }

        public Datum Datum { get; private set; }
        public double MetersPerUnit { get; private set; }

        /// <summary>Grid x/y (in Units) to WGS84 latitude/longitude (deg).</summary>
        public void ToWGS84(double x, double y, out double latitude, out double longitude)
        {
            double lat, lon;
            m_tm.Inverse(x * MetersPerUnit, y * MetersPerUnit, out lat, out lon);
            Datum.ToWGS84(lat, lon, out latitude, out longitude);
        }

        /// <summary>WGS84 latitude/longitude (deg) to grid x/y (in Units).</summary>
        public void FromWGS84(double latitude, double longitude, out double x, out double y)
        {
            double lat, lon;
            Datum.FromWGS84(latitude, longitude, out lat, out lon);
            m_tm.Forward(lat, lon, out x, out y);
            x /= MetersPerUnit;
            y /= MetersPerUnit;
        }

        /// <summary>Meters in one unit: "m", "ft" (0.3048) or "us-ft" (1200/3937).</summary>
        public static double UnitsToMeters(string units)
        {
            switch ((units ?? "m").ToLowerInvariant())
            {
                case "m": return 1.0;
                case "ft": return 0.3048;
                case "us-ft": return 1200.0 / 3937.0;
                default: throw new ArgumentException("Unknown units: " + units, "units");
            }
        }
    }
}
