/*
 * Plays the CAD host's part: creates GEDLL's COM class by its ProgId as the host's LISP does
 * (vlax-create-object "GEDLL.Interface"), calls it late-bound, defines UTM zone 14 north,
 * converts a few coordinates, composes a KML with styles, a line, a polygon and points, writes it
 * (first argument, or gedll-example.kml in the temp folder) and opens the import-points dialog,
 * which closes itself after a few seconds when nobody answers it.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace GEDLL.Example
{
    internal static class Program
    {
        private static object ge;

        [STAThread]
        private static int Main(string[] args)
        {
            ge = CreateObject("GEDLL.Interface");
            Console.WriteLine(Call("ToString"));

            Call("DefineUTM", 14, 0, "m", 0);
            Console.WriteLine("UTM 486000,2148000 -> WGS84 " + Call("UTMtoWGS84", 486000.0, 2148000.0));
            double[] tme = (double[])Call("UTMtoTME", 486000.0, 2148000.0, -99.0);
            Console.WriteLine("UTM 486000,2148000 -> TME " + tme[0].ToString("0.000") + "," + tme[1].ToString("0.000"));

            Call("NewKmlGEDoc", "GEDLL example");
            Call("AddNewKmlGEStyle", "line", 255, 0, 0, 255, 3.0);
            Call("AddNewKmlPolygonGEStyle", "lot", 0, 0, 255, 255, 2.0, 0, 255, 0, 100, 1, 1);
            Call("AddNewKmlPointGEStyle", "vertex", 255, 255, 0, 255, 1.0, 255, 255, 255, 255, 0.8);
            Call("DrawKmlLineGE", new double[,] { { 486000, 2148000 }, { 486200, 2148150 }, { 486400, 2148100 } }, "Road", "line");
            double[] lot = { 486000, 2148000, 0, 486100, 2148000, 0, 486100, 2148100, 0, 486000, 2148100, 0 };
            Call("DrawKmlPolygonGE", lot, "Lot 1", "lot");
            for (int i = 0; i < lot.Length; i += 3)
                Call("DrawKmlPointGE", new[] { lot[i], lot[i + 1], lot[i + 2] }, "V" + (i / 3 + 1), "Lot 1 vertex", "vertex");
            Call("SetKmlView", 486050.0, 2148050.0, 500.0, 500.0);
            string file = args.Length > 0 ? args[0] : System.IO.Path.Combine(System.IO.Path.GetTempPath(), "gedll-example.kml");
            Call("WriteKmlFile", file);
            Console.WriteLine("KML written to " + file);

            Timer timer = new Timer { Interval = 3000 };
            timer.Tick += (s, e) => { timer.Stop(); foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) f.Close(); };
            timer.Start();
            Console.WriteLine("Import points dialog returned: \"" + Call("ImportPointsFromGEOptions", 0) + "\"");
            return 0;
        }

        /// <summary>
        /// CreateObject without COM: the class of the loaded GEDLL assembly whose ProgId fits.
        /// </summary>
        private static object CreateObject(string progId)
        {
            Type type = Assembly.Load("GEDLL").GetTypes()
                .First(t => t.GetCustomAttributes(typeof(ProgIdAttribute), false).Cast<ProgIdAttribute>().Any(p => p.Value == progId));
            return Activator.CreateInstance(type);
        }

        private static object Call(string member, params object[] args)
        {
            return ge.GetType().InvokeMember(member, BindingFlags.InvokeMethod | BindingFlags.GetProperty, null, ge, args);
        }
    }
}
