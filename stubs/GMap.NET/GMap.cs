/*
 * Plain stand-in for the outside library GMap.NET (not served here). There is no network, so it
 * fetches no tiles: a provider returns a plain generated image whose size is the area's extent in
 * Web Mercator pixels at the requested zoom level (256 x 2^zoom pixels around the world).
 */
using System;
using System.Drawing;

namespace GMap.NET
{
    /// <summary>A rectangle of latitude/longitude (deg) given by its north-west corner and size.</summary>
    public struct RectLatLng
    {
        public RectLatLng(double lat, double lng, double widthLng, double heightLat) : this()
        {
            Lat = lat;
            Lng = lng;
            WidthLng = widthLng;
            HeightLat = heightLat;
        }

        public double Lat { get; set; }
        public double Lng { get; set; }
        public double WidthLng { get; set; }
        public double HeightLat { get; set; }
    }
}

namespace GMap.NET.MapProviders
{
    /// <summary>A map source; GetImage draws the map of an area at a zoom level.</summary>
    public class GMapProvider
    {
        public GMapProvider(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }

        /// <summary>Web Mercator pixel x, y of lat/lng (deg) at that zoom level.</summary>
        public static void LatLngToPixel(double lat, double lng, int zoom, out double x, out double y)
        {
            double size = 256.0 * Math.Pow(2, zoom);
            double s = Math.Sin(Math.Max(-85.05112878, Math.Min(85.05112878, lat)) * Math.PI / 180);
            x = (lng + 180) / 360 * size;
            y = (0.5 - Math.Log((1 + s) / (1 - s)) / (4 * Math.PI)) * size;
        }

        /// <summary>A plain light-grey image, as large as the area is in pixels at that zoom.</summary>
        public Bitmap GetImage(RectLatLng area, int zoom)
        {
            double x0, y0, x1, y1;
            LatLngToPixel(area.Lat, area.Lng, zoom, out x0, out y0);
            LatLngToPixel(area.Lat - area.HeightLat, area.Lng + area.WidthLng, zoom, out x1, out y1);
            Bitmap bmp = new Bitmap(Math.Max(1, (int)Math.Round(x1 - x0)), Math.Max(1, (int)Math.Round(y1 - y0)));
            using (Graphics g = Graphics.FromImage(bmp))
                g.Clear(Color.LightGray);
            return bmp;
        }
    }

    /// <summary>The providers by name.</summary>
    public static class GMapProviders
    {
        public static readonly GMapProvider GoogleSatelliteMap = new GMapProvider("GoogleSatelliteMap");
        public static readonly GMapProvider GoogleMap = new GMapProvider("GoogleMap");
    }
}
