/*
 * Shared helpers of the option forms: the help file provider, the folder the component runs from
 * (where AppConfig.cfg lives), the WGS84 UTM grid name and EPSG code of a zone, the escaping of
 * typed text for the LISP list, and the CAD color index palette (RGBArray) that
 * CPolygonXY.ColorIndex reads.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace GEDLL
{
    public static class Functions
    {
        public static HelpProvider helpProv;

        /// <summary>
        /// CAD color index (ACI) to red, green, blue: 1-9 standard colors, 10-249 hue bands of
        /// 15 degrees with five shades each (even index full, odd index half saturation), 250-255
        /// grays.
        /// </summary>
        public static readonly double[,] RGBArray = BuildRGBArray();

        public static void InitHelp()
        {
            if (helpProv == null)
                helpProv = new HelpProvider();
            helpProv.HelpNamespace = Path.Combine(GetAppPath(), Properties.Resources.HELPFILENAME);
        }

        public static string GetAppPath()
        {
            return Path.GetDirectoryName(typeof(Functions).Assembly.Location);
        }

        /// <summary>
        /// Zone 14 north gives EPSG 32614 and "WGS 84 / UTM zone 14N"; south gives 32714 and 14S.
        /// </summary>
        public static void SetWGS84Data(int zone, bool south, ref string gridName, ref int EPSG)
        {
            EPSG = (south ? 32700 : 32600) + zone;
            gridName = "WGS 84 / UTM zone " + zone + (south ? "S" : "N");
        }

        /// <summary>
        /// Escapes backslashes and double quotes, so text the user typed stays one quoted item of
        /// a LISP list.
        /// </summary>
        public static string LispEscape(string text)
        {
            return text.Replace("\\", "\\\\").Replace("\"", "\\\"");
        }

        private static double[,] BuildRGBArray()
        {
            double[,] rgb = new double[256, 3];
            int[,] std = { { 0, 0, 0 }, { 255, 0, 0 }, { 255, 255, 0 }, { 0, 255, 0 }, { 0, 255, 255 }, { 0, 0, 255 },
                           { 255, 0, 255 }, { 255, 255, 255 }, { 128, 128, 128 }, { 192, 192, 192 } };
            for (int i = 0; i < 10; i++)
                for (int c = 0; c < 3; c++)
                    rgb[i, c] = std[i, c];
            double[] shade = { 1.0, 0.65, 0.5, 0.3, 0.15 };
            for (int i = 10; i < 250; i++)
            {
                double hue = (i / 10 - 1) * 15.0, v = shade[(i % 10) / 2], s = (i % 2 == 0) ? 1.0 : 0.5;
                for (int c = 0; c < 3; c++)
                {
                    // HSV to RGB per channel: red at 0 degrees, green at 120, blue at 240.
                    double k = ((c == 0 ? 5 : c == 1 ? 3 : 1) + hue / 60.0) % 6;
                    double f = Math.Max(0, Math.Min(Math.Min(k, 4 - k), 1));
                    rgb[i, c] = Math.Round(255 * v * (1 - s * f));
                }
            }
            for (int i = 250; i < 256; i++)
                for (int c = 0; c < 3; c++)
                    rgb[i, c] = Math.Round(51 + (i - 250) * 40.8);
            return rgb;
        }
    }
}
