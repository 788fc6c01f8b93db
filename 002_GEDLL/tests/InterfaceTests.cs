/*
 * Tests of GEDLL through its COM class Interface: one per job group, then the rules they rest on.
 * Dialogs are answered from a WinForms timer so no test waits for a user.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using Xunit;

namespace GEDLL.Tests
{
    public class InterfaceTests
    {
        /// <summary>
        /// Each test builds its own Interface for zone 14 north, in the units given; the datum test
        /// further down shows that the last argument of DefineUTM takes a datum EPSG code.
        /// </summary>
        private static Interface NewUTM14(string units = "m")
        {
            Interface ge = new Interface();
            ge.InitApp();
            ge.DefineUTM(14, 0, units, 0);
            return ge;
        }

        /// <summary>
        /// Runs act on the first open form of type T once the modal loop is running.
        /// </summary>
        private static void AnswerDialog<T>(Action<T> act) where T : Form
        {
            // A WinForms timer ticks only while a message loop runs, which here is the modal loop
            // of the dialog opened by the next call. It polls every 100 ms and stops before
            // acting, so act runs once.
            Timer timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                T frm = Application.OpenForms.OfType<T>().FirstOrDefault();
                if (frm == null)
                    return;
                timer.Stop();
                act(frm);
            };
            timer.Start();
        }

        private static string TempFile(string ext)
        {
            // A new GUID in each name keeps tests from sharing files; the files are not deleted.
            return Path.Combine(Path.GetTempPath(), "gedll_" + Guid.NewGuid().ToString("N") + ext);
        }

        [Fact]
        public void Viewer_SetViewNeedsTheViewerStarted()
        {
            Interface ge = NewUTM14();
            // SetViewUTM returns 0 before InitGE and 1 after it; once CE_CloseGE has run, SetView
            // returns 0 again.
            Assert.Equal(0, ge.SetViewUTM(486000, 2148000, 1000, 1000, 0, 0, 0));
            Assert.Equal(1, ge.InitGE(0));
            Assert.Equal(1, ge.SetViewUTM(486000, 2148000, 1000, 1000, 0, 0, 0));
            // A second ApplicationGE reads the viewer's camera back: easting 486000, northing
            // 2148000 in zone 14 lies near 19.425 N.
            Assert.InRange(new EARTHLib.ApplicationGE().GetCamera(0).FocusPointLatitude, 19.42, 19.43);
            Assert.True(ge.CE_CloseGE());
            Assert.Equal(0, ge.SetView(19.4, -99.1, 0.01, 0.01, 0, 0, 0));
        }

        [Fact]
        public void Viewer_SetViewUTMShowsTheWidthAsked()
        {
            Interface ge = new Interface();
            ge.DefineUTM(13, 0, "m", 0);
            ge.InitGE(0);
            ge.SetViewUTM(500000, 4394000, 4000, 1000, 0, 0, 0);
            // Expected range is half the width over tan(30 degrees): 2000 / 0.57735, or about
            // 3464.1 m, checked to three decimals.
            Assert.Equal(2000 / Math.Tan(Math.PI / 6), new EARTHLib.ApplicationGE().GetCamera(0).Range, 3);
        }

        [Fact]
        public void Coordinates_UTMOnCentralMeridianGivesKnownLatitude()
        {
            // On the central meridian northing is 0.9996 times the meridian arc: 45 N is
            // 4984944.378 m from the equator on WGS84.
            Interface ge = NewUTM14();
            // UTMtoWGS84 answers "(lat lon)", hence the trim and split. The northing is about
            // 4982950.4, and zone 14's central meridian is -99.
            string[] ll = ge.UTMtoWGS84(500000, 0.9996 * 4984944.378).Trim('(', ')').Split(' ');
            Assert.Equal(45.0, double.Parse(ll[0], CultureInfo.InvariantCulture), 6);
            Assert.Equal(-99.0, double.Parse(ll[1], CultureInfo.InvariantCulture), 6);
        }

        [Fact]
        public void Coordinates_SouthernZoneAddsFalseNorthing()
        {
            Interface ge = new Interface();
            ge.DefineUTM(14, 1, "m", 0);
            // In a southern zone the false northing of 10000000 is the equator, so latitude 0.
            string[] ll = ge.UTMtoWGS84(500000, 10000000).Trim('(', ')').Split(' ');
            Assert.Equal(0.0, double.Parse(ll[0], CultureInfo.InvariantCulture), 6);
        }

        [Fact]
        public void Coordinates_TMERoundTripAndUnits()
        {
            Interface ge = NewUTM14();
            double[] tme = ge.UTMtoTME(486123.456, 2148765.432, -99.5);
            // On its own central meridian TME keeps scale 1, so eastings grow against UTM's 0.9996.
            Assert.NotEqual(486123.456, tme[0], 1);
            double[] utm = ge.TMEtoUTM(tme[0], tme[1], -99.5);
            Assert.Equal(486123.456, utm[0], 3);
            Assert.Equal(2148765.432, utm[1], 3);

            Interface feet = NewUTM14("us-ft");
            // The US survey foot is 1200/3937 m, about 0.3048006.
            Assert.Equal(1200.0 / 3937.0, feet.CE_GetGridToMFact(), 12);
            // The same point given in feet must yield the identical "(lat lon)" string.
            Assert.Equal(ge.UTMtoWGS84(486000, 2148000), feet.UTMtoWGS84(486000 * 3937.0 / 1200.0, 2148000 * 3937.0 / 1200.0));
        }

        [Fact]
        public void Coordinates_GridDatumIsUsed()
        {
            // NAD27 grid: Clarke 1866 coordinates, then NAD27's shift (-8, 160, 176) m to WGS84.
            Interface ge = new Interface();
            ge.DefineUTMStr(13, 0, "m", "NAD27");
            string nad27 = ge.UTMtoWGS84(500000, 4394000);
            string[] ll = nad27.Trim('(', ')').Split(' ');
            Assert.Equal(39.697725, double.Parse(ll[0], CultureInfo.InvariantCulture), 6);
            Assert.Equal(-105.000573, double.Parse(ll[1], CultureInfo.InvariantCulture), 6);
            // EPSG 26713 is NAD27 UTM zone 13 north, so naming the datum and giving its code must
            // agree.
            ge.DefineUTM(13, 0, "m", 26713);
            Assert.Equal(nad27, ge.UTMtoWGS84(500000, 4394000));
        }

        [Fact]
        public void Coordinates_MinMaxBoxHoldsTheCorners()
        {
            double[] box = NewUTM14().CE_PMinMaxUTMCoords(480000, 2140000, 490000, 2150000);
            // As the ranges show, index 0 holds a longitude and index 3 a latitude, and each
            // maximum is above its minimum.
            Assert.True(box[0] < box[2] && box[1] < box[3]);
            Assert.InRange(box[0], -99.3, -99.1);
            Assert.InRange(box[3], 19.4, 19.5);
        }

        [Fact]
        public void Kml_WrittenAndReadBackThroughSelectGEPlacemark()
        {
            Interface ge = NewUTM14();
            ge.NewKmlGEDoc("Prueba");
            ge.AddNewKmlGEStyle("linea", 255, 0, 0, 255, 2);
            ge.AddNewKmlPolygonGEStyle("poligono", 0, 0, 255, 255, 1, 0, 255, 0, 128, 1, 1);
            ge.AddNewKmlPointGEStyle("punto", 255, 255, 0, 255, 1, 255, 255, 255, 255, 1);
            ge.DrawKmlLineGE(new double[,] { { 486000, 2148000 }, { 486100, 2148100 } }, "L1", "linea");
            ge.DrawKmlPolygonGE(new double[] { 486000, 2148000, 0, 486100, 2148000, 0, 486100, 2148100, 0 }, "P1", "poligono");
            ge.DrawKmlPointGE(new double[] { 486050.5, 2148050.25, 12 }, "V1", "vertice", "punto");
            string file = TempFile(".kml");
            ge.WriteKmlFile(file);

            XmlDocument doc = new XmlDocument();
            doc.Load(file);
            XmlNamespaceManager ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("k", "http://www.opengis.net/kml/2.2");
            // KML colours are written aabbggrr, so opaque red comes out as ff0000ff.
            Assert.Equal("ff0000ff", doc.SelectSingleNode("//k:Style[@id='linea']/k:LineStyle/k:color", ns).InnerText);
            // Three vertices, closed by repeating the first.
            Assert.Equal(4, doc.SelectSingleNode("//k:Polygon//k:coordinates", ns).InnerText.Split(' ').Length);

            AnswerDialog<frmKmlTree>(f => f.AcceptButton.PerformClick());
            // The point comes back at its own grid coordinates and altitude, to the four decimals
            // CollectChecked writes, after the round trip through WGS84.
            string points = ge.SelectGEPlacemark(file, "Puntos", 0, 0, 1, 0, 0, 32614, 0);
            Assert.Equal("(\"V1\" \"vertice\" (486050.5 2148050.25 12)) ", points);

            AnswerDialog<frmKmlTree>(f => f.AcceptButton.PerformClick());
            // With only closed shapes asked for and zero elevation, the open line L1 is left out
            // and every z is 0.
            string polys = ge.SelectGEPlacemark(file, "Polígonos", 1, 0, 0, 0, 1, 32614, 0);
            Assert.StartsWith("(\"P1\" \"\" (486000 2148000 0)", polys);
            Assert.DoesNotContain("L1", polys);

            // No placemark of the asked kind: nothing to pick, no dialog, empty result.
            File.WriteAllText(file, "<kml xmlns=\"http://www.opengis.net/kml/2.2\"><Document><name>x</name></Document></kml>");
            // No AnswerDialog is queued here because the tree dialog closes itself on load when
            // there is nothing to list.
            Assert.Equal("", ge.SelectGEPlacemark(file, "Puntos", 0, 0, 1, 0, 0, 32614, 0));
        }

        [Fact]
        public void Kml_ViewReplacedAfterTheDescription()
        {
            Interface ge = NewUTM14();
            ge.InitKmlDoc("Vista", "Predio");
            ge.SetKmlView(486000, 2148000, 500, 500);
            // Setting the view a second time must leave a single LookAt, placed straight after the
            // description.
            ge.SetKmlView(486000, 2148000, 800, 500);
            string file = TempFile(".kml");
            ge.WriteKmlFile(file);
            XmlDocument doc = new XmlDocument();
            doc.Load(file);
            Assert.Equal("description", doc.GetElementsByTagName("LookAt").Cast<XmlNode>().Single().PreviousSibling.LocalName);
        }

        [Fact]
        public void Kml_CoordinatesOfWrongShapeAreRefused()
        {
            Interface ge = NewUTM14();
            ge.NewKmlGEDoc("x");
            // Each drawing call refuses the wrong array shape: a line wants a two-dimensional
            // array, a polygon a flat one, and a point an array rather than a string.
            Assert.Throws<ArgumentException>(() => ge.DrawKmlLineGE(new double[] { 1, 2, 3, 4 }, "L", "s"));
            Assert.Throws<ArgumentException>(() => ge.DrawKmlPolygonGE(new double[,] { { 1, 2 }, { 3, 4 } }, "P", "s"));
            Assert.Throws<ArgumentException>(() => ge.DrawKmlPointGE("486000 2148000", "V", "", "s"));
        }

        [Fact]
        public void Dialogs_CancelledImportPointsReturnsEmpty()
        {
            Interface ge = NewUTM14();
            AnswerDialog<frmImportPointGEOptions>(f => f.DialogResult = DialogResult.Cancel);
            Assert.Equal("", ge.ImportPointsFromGEOptions(0));
        }

        [Fact]
        public void Dialogs_ImportImageSettingsComeBack()
        {
            Interface ge = NewUTM14();
            AnswerDialog<frmImportImageGEOptions>(f =>
            {
                ((ComboBox)f.Controls.Find("cboImageRes", true)[0]).SelectedIndex = 2;
                ((NumericUpDown)f.Controls.Find("numMargin", true)[0]).Value = 15;
                f.AcceptButton.PerformClick();
            });
            // The first call stores the settings; the second, accepted unchanged, must return
            // them, which shows they are kept between calls.
            ge.ImportImageFromGEOptions(0);
            AnswerDialog<frmImportImageGEOptions>(f => f.AcceptButton.PerformClick());
            Assert.EndsWith(" 2 15)", ge.ImportImageFromGEOptions(0));
        }

        [Fact]
        public void Dialogs_ImportPolygonsHandsEachPickOnce()
        {
            // The viewer's own KML, looked for under local application data (Mono: XDG_DATA_HOME).
            string keep = Environment.GetEnvironmentVariable("XDG_DATA_HOME"), data = TempFile("");
            // On Mono, local application data resolves under XDG_DATA_HOME, so the viewer's
            // myplaces.kml is read from the temp folder; the old value is restored in finally.
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", data);
            try
            {
                string dir = Path.Combine(data, "Google", "GoogleEarth");
                Directory.CreateDirectory(dir);
                Interface ge = NewUTM14();
                ge.DrawKmlPolygonGE(new double[] { 486000, 2148000, 0, 486100, 2148000, 0, 486100, 2148100, 0 }, "P1", "");
                ge.WriteKmlFile(Path.Combine(dir, "myplaces.kml"));
                AnswerDialog<frmImportPolygonsFromGEOptions>(f =>
                {
                    // The inner handler is queued only once the options form is found, so it
                    // catches the tree dialog that the options form's Accept opens.
                    AnswerDialog<frmKmlTree>(t => t.AcceptButton.PerformClick());
                    f.AcceptButton.PerformClick();
                });
                // Splitting on "P1" yields one more piece than there are occurrences, so after
                // Skip(1) Single asserts exactly one.
                Assert.Single(ge.ImportPolygonsFromGEOptions(0).Split(new[] { "P1" }, StringSplitOptions.None).Skip(1));
            }
            finally
            {
                Environment.SetEnvironmentVariable("XDG_DATA_HOME", keep);
            }
        }

        [Fact]
        public void Dialogs_FractionsWrittenWithAPointUnderACommaLocale()
        {
            Interface ge = NewUTM14();
            CultureInfo keep = CultureInfo.CurrentCulture;
            // es-ES writes decimals with a comma; the boxes parse in the current culture, but
            // every result must still use a point.
            CultureInfo.CurrentCulture = new CultureInfo("es-ES");
            try
            {
                AnswerDialog<frmPolygonSurfaceOptions>(f => AcceptWith(f, "ntxbElevationOffset"));
                Assert.Contains(" 2.5 ", ge.ImportPolygonMeshFromGEOptions(0));
                AnswerDialog<frmExportPolygonsToGEOptions>(f => AcceptWith(f, "ntxbMaxSegLength"));
                Assert.Contains(" 2.5 ", ge.ExportPolygonsToGEOptions(0));
                AnswerDialog<frmImportImageGEOptions>(f => AcceptWith(f, "ntxbMaxSegLength"));
                Assert.Contains(" 2.5 ", ge.ImportImageFromGEOptions(0));
            }
            finally
            {
                CultureInfo.CurrentCulture = keep;
            }
        }

        private static void AcceptWith(Form f, string box)
        {
            ((NumericTextBox)f.Controls.Find(box, true)[0]).DoubleValue = 2.5;
            ((Button)f.Controls.Find("btnAccept", true)[0]).PerformClick();
        }

        [Fact]
        public void Images_PolygonImageWrittenWithItsBounds()
        {
            string file = TempFile(".png");
            double[] box = NewUTM14().CE_GetPolygonImage(12, file, 0, "PNG", 10, 0, 480000, 2140000, 490000, 2150000);
            Assert.True(File.Exists(file));
            // Only the ordering of the returned bounds is checked here, not their values.
            Assert.True(box[0] > box[1] && box[2] > box[3]);
        }

        [Fact]
        public void Images_PolygonImageOfTheLastAreaFromTheMap()
        {
            Interface ge = NewUTM14();
            double[] area = ge.CE_PMinMaxUTMCoords(480000, 2140000, 490000, 2150000);
            string file = TempFile(".png");
            double[] box = ge.CE_GetPolygonImage(12, file, 1, "PNG", 0);
            // The returned box orders the area as north, south, east, west, since area[3] and
            // area[1] are latitudes and area[2] and area[0] longitudes.
            Assert.Equal(new[] { area[3], area[1], area[2], area[0] }, box);
            using (System.Drawing.Bitmap bmp = new System.Drawing.Bitmap(file))
                Assert.Equal(Math.Round((box[2] - box[3]) / 360 * (256 << 12)), bmp.Width);
        }

        [Fact]
        public void Misc_GuidLengthAndName()
        {
            Interface ge = new Interface();
            // The argument sets the length of the returned identifier.
            Assert.Equal(8, ge.CE_NewGUID(8).Length);
            Assert.Equal("GEDLL.Interface", ((IManagedInterface)ge).ToString);
        }
    }
}
