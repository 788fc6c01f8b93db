/*
 * Small working replacement for the outside library GEToolkit (no registry serves it): reference
 * ellipsoids and the transverse Mercator projection between geographic coordinates (degrees) and
 * grid coordinates (meters), by Krüger's series in the third flattening n to n^4 (millimetre
 * accuracy within a zone).
 */
using System;

namespace GEToolkit
{
    /// <summary>Reference ellipsoid: semi-major axis A (m) and flattening F.</summary>
    public class Ellipsoid
    {
        public static readonly Ellipsoid WGS84 = new Ellipsoid(6378137.0, 1 / 298.257223563);
        public static readonly Ellipsoid GRS80 = new Ellipsoid(6378137.0, 1 / 298.257222101);
        public static readonly Ellipsoid GRS67 = new Ellipsoid(6378160.0, 1 / 298.25);
        public static readonly Ellipsoid International1924 = new Ellipsoid(6378388.0, 1 / 297.0);
        public static readonly Ellipsoid Clarke1866 = new Ellipsoid(6378206.4, 1 / 294.978698214);

        public Ellipsoid(double a, double f)
        {
            A = a;
            F = f;
        }

        public double A { get; private set; }
        public double F { get; private set; }

        /// <summary>First eccentricity squared.</summary>
        public double E2 { get { return F * (2 - F); } }
    }

    /// <summary>
    /// Transverse Mercator projection on an ellipsoid about central meridian CentralMeridian (deg),
    /// with scale ScaleFactor on it and false easting/northing in meters.
    /// </summary>
    public class TransverseMercator
    {
        private readonly double m_e, m_rectA;
        private readonly double[] m_alpha, m_beta, m_delta;

        public TransverseMercator(Ellipsoid ellipsoid, double centralMeridian, double scaleFactor,
                                  double falseEasting, double falseNorthing)
        {
            CentralMeridian = centralMeridian;
            ScaleFactor = scaleFactor;
            FalseEasting = falseEasting;
            FalseNorthing = falseNorthing;

            double n = ellipsoid.F / (2 - ellipsoid.F), n2 = n * n, n3 = n2 * n, n4 = n3 * n;
            m_e = Math.Sqrt(ellipsoid.E2);
            m_rectA = ellipsoid.A / (1 + n) * (1 + n2 / 4 + n4 / 64);
            m_alpha = new double[] {
                n / 2 - 2 * n2 / 3 + 5 * n3 / 16 + 41 * n4 / 180,
                13 * n2 / 48 - 3 * n3 / 5 + 557 * n4 / 1440,
                61 * n3 / 240 - 103 * n4 / 140,
                49561 * n4 / 161280 };
            m_beta = new double[] {
                n / 2 - 2 * n2 / 3 + 37 * n3 / 96 - n4 / 360,
                n2 / 48 + n3 / 15 - 437 * n4 / 1440,
                17 * n3 / 480 - 37 * n4 / 840,
                4397 * n4 / 161280 };
            m_delta = new double[] {
                2 * n - 2 * n2 / 3 - 2 * n3 + 116 * n4 / 45,
                7 * n2 / 3 - 8 * n3 / 5 - 227 * n4 / 45,
                56 * n3 / 15 - 136 * n4 / 35,
                4279 * n4 / 630 };
        }

        public double CentralMeridian { get; private set; }
        public double ScaleFactor { get; private set; }
        public double FalseEasting { get; private set; }
        public double FalseNorthing { get; private set; }

        /// <summary>Geographic latitude/longitude (degrees) to easting x / northing y (meters).</summary>
        public void Forward(double latitude, double longitude, out double x, out double y)
        {
            double phi = latitude * Math.PI / 180;
            double lam = (longitude - CentralMeridian) * Math.PI / 180;
            double sinPhi = Math.Sin(phi);
            double t = Math.Sinh(Atanh(sinPhi) - m_e * Atanh(m_e * sinPhi));
            double xi1 = Math.Atan2(t, Math.Cos(lam));
            double eta1 = Atanh(Math.Sin(lam) / Math.Sqrt(1 + t * t));
            double xi = xi1, eta = eta1;
            for (int j = 1; j <= 4; j++)
            {
                xi += m_alpha[j - 1] * Math.Sin(2 * j * xi1) * Math.Cosh(2 * j * eta1);
                eta += m_alpha[j - 1] * Math.Cos(2 * j * xi1) * Math.Sinh(2 * j * eta1);
            }
            x = FalseEasting + ScaleFactor * m_rectA * eta;
            y = FalseNorthing + ScaleFactor * m_rectA * xi;
        }

        /// <summary>Easting x / northing y (meters) to geographic latitude/longitude (degrees).</summary>
        public void Inverse(double x, double y, out double latitude, out double longitude)
        {
            double xi = (y - FalseNorthing) / (ScaleFactor * m_rectA);
            double eta = (x - FalseEasting) / (ScaleFactor * m_rectA);
            double xi1 = xi, eta1 = eta;
            for (int j = 1; j <= 4; j++)
            {
                xi1 -= m_beta[j - 1] * Math.Sin(2 * j * xi) * Math.Cosh(2 * j * eta);
                eta1 -= m_beta[j - 1] * Math.Cos(2 * j * xi) * Math.Sinh(2 * j * eta);
            }
            double chi = Math.Asin(Math.Sin(xi1) / Math.Cosh(eta1));
            double phi = chi;
            for (int j = 1; j <= 4; j++)
                phi += m_delta[j - 1] * Math.Sin(2 * j * chi);
            latitude = phi * 180 / Math.PI;
            longitude = CentralMeridian + Math.Atan2(Math.Sinh(eta1), Math.Cos(xi1)) * 180 / Math.PI;
        }

        private static double Atanh(double v)
        {
            return 0.5 * Math.Log((1 + v) / (1 - v));
        }
    }
}
