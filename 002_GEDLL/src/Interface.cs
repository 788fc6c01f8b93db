/*
 * The COM class behind IManagedInterface that the CAD host's LISP creates by ProgId
 * "GEDLL.Interface". It keeps the UTM grid the host defines (zone, hemisphere, units, datum),
 * converts between UTM, TME and WGS84 (GpsToolkit's UTM grid, GEToolkit's transverse Mercator),
 * composes KML documents (styles, lines, polygons, points, image overlays) and writes them, runs
 * the option dialogs and hands back their LispString, captures the screen, and drives the globe
 * viewer. The globe viewer is reached through EARTHLib's ApplicationGE (a stand-in here).
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml;
using EARTHLib;
using GEToolkit;
using GMap.NET;
using GMap.NET.MapProviders;
using GpsToolkit;

namespace GEDLL
{
    /// <summary>
    /// ClassInterfaceType.None means COM clients see only the members declared on
    /// IManagedInterface, not a class interface generated from the public members of this class;
    /// the ProgId is the name the host passes when it creates the object.
    /// </summary>
    [ComVisible(true)]
    [Guid("A3C2A7B4-6E0F-4C55-9E2B-5B1A2D6F7C31")]
    [ProgId("GEDLL.Interface")]
    [ClassInterface(ClassInterfaceType.None)]
    public class Interface : IManagedInterface
    {
        /// <summary>
        /// Culture the forms parse stored numbers with, so settings read the same on any machine.
        /// </summary>
        public static CultureInfo _cInfoEnUS = new CultureInfo("en-US");

        /// <summary>
        /// Add creates every element in this namespace, so the kml root carries it as the default
        /// namespace and all child elements inherit it without a prefix.
        /// </summary>
        private const string KmlNs = "http://www.opengis.net/kml/2.2";

        /// <summary>
        /// The grid is always built in meters; values in feet are scaled through CE_GetGridToMFact
        /// before and after each conversion. Until DefineUTM or DefineUTMStr runs, conversions use
        /// zone 14 north on WGS84.
        /// </summary>
        private UTM m_grid = new UTM(14, false, "m", Datum.WGS84);
        private string m_units = "m";
        /// <summary>
        /// Set by DefineUTMStr and cleared by InitApp, CloseUTM and CloseWGS84; the conversions
        /// here do not read it, so they keep using the last grid.
        /// </summary>
        private bool m_utmDefined;
        /// <summary>
        /// The KML being composed and its Document element. Both are null until the first KML call,
        /// and InitApp drops them so the next call starts a new document.
        /// </summary>
        private XmlDocument m_kml;
        private XmlElement m_kmlDoc;
        /// <summary>
        /// Null until InitGE or StartGEApp; the viewer methods that use ?? fall back to a fresh
        /// ApplicationGE instead.
        /// </summary>
        private ApplicationGE m_ge;
        private Form m_waitForm;
        /// <summary>
        /// The last rectangle given to CE_PMinMaxUTMCoords, in grid units {xmin, ymin, xmax, ymax};
        /// CE_GetPolygonImage falls back on it when all four of its own bounds are 0.
        /// </summary>
        private double[] m_area = new double[4];

        public Interface()
        {
        }

        /// <summary>
        /// The interface declares ToString as a property. This explicit implementation keeps it
        /// apart from the object.ToString override below, which returns the same text.
        /// </summary>
        string IManagedInterface.ToString
        {
            get { return "GEDLL.Interface"; }
        }

        public override string ToString()
        {
            return "GEDLL.Interface";
        }

        #region viewer

        public void InitApp()
        {
            // Only the KML and the UTM flag are reset; the grid, the units and the viewer are kept
            // as they were.
            m_kml = null;
            m_utmDefined = false;
        }

        public int InitGE(int intHwnd)
        {
            // Each call replaces any viewer already held. The result is Success only when
            // IsInitialized reports 1.
            m_ge = new ApplicationGE();
            return (int)(m_ge.IsInitialized() == 1 ? GEResult.Success : GEResult.Error);
        }

        public void DeInitGE()
        {
            m_ge = null;
        }

        public void StartGEApp(string kmlFileName)
        {
            InitGE(0);
            // A missing file is skipped without an error, leaving the viewer started and empty.
            if (File.Exists(kmlFileName))
                m_ge.OpenKmlFile(kmlFileName, 1);
        }

        public bool CE_CloseGE()
        {
            // The return value only tells whether a viewer reference was held; dropping it is all
            // the closing this does.
            bool wasRunning = m_ge != null;
            m_ge = null;
            return wasRunning;
        }

        public int SetViewUTM(double xUTM, double yUTM, double wView, double hView, int waitSeconds, int displayMessage, int intHwnd)
        {
            // Turns the grid extent into degrees for SetView, which turns it back into meters. At
            // about latitude 19.4 (cos 0.943), wView 500 m gives 500 / (111320 × 0.943) ≈ 0.00476
            // degrees of longitude, and hView 500 m gives 500 / 110540 ≈ 0.00452 degrees of
            // latitude.
            double[] ll = UTMtoLatLon(xUTM, yUTM);
            double f = CE_GetGridToMFact();
            return SetView(ll[0], ll[1], wView * f / (111320.0 * Math.Cos(ll[0] * Math.PI / 180)), hView * f / 110540.0, waitSeconds, displayMessage, intHwnd);
        }

        /// <summary>
        /// Puts the camera straight above the point, at the range that shows the given extent
        /// (degrees); Error when the viewer is not started.
        /// </summary>
        public int SetView(double latitude, double longitude, double degwView, double deghView, int waitSeconds, int displayMessage, int Hwnd)
        {
            if (m_ge == null)
                return (int)GEResult.Error;
            // The larger of the two extents in meters decides the range. Dividing half the extent
            // by tan 30° fits it in a 60° view: an extent of 500 m gives a range of 250 / 0.577 ≈
            // 433 m above the ground.
            double extent = Math.Max(degwView * 111320.0 * Math.Cos(latitude * Math.PI / 180), deghView * 110540.0);
            m_ge.SetCameraParams(latitude, longitude, 0, AltitudeModeGE.RelativeToGroundAltitudeGE, extent / 2 / Math.Tan(Math.PI / 6), 0, 0, 5);
            return (int)GEResult.Success;
        }

        public void SetTerrainLayerVisibility(int visible)
        {
            (m_ge ?? new ApplicationGE()).GetLayerById("terrain").Visibility = visible;
        }

        public void CE_SetTerrainLayerVisibility(int visible)
        {
            SetTerrainLayerVisibility(visible);
        }

        /// <summary>
        /// Ground altitude under the point, in grid units, from the viewer's terrain.
        /// </summary>
        public double GetUTMGroundAltitude(double xUTM, double yUTM)
        {
            ApplicationGE ge = m_ge ?? new ApplicationGE();
            // The current camera is kept so the view can be put back after the terrain is sampled
            // at the point.
            CameraInfoGE keep = ge.GetCamera(0);
            double[] ll = UTMtoLatLon(xUTM, yUTM);
            ge.SetCameraParams(ll[0], ll[1], 0, AltitudeModeGE.RelativeToGroundAltitudeGE, 1000, 0, 0, 5);
            // The terrain is read at screen coordinates (0, 0) with the camera 1000 m straight
            // above the point; dividing by the factor turns meters into grid units.
            double alt = ge.GetPointOnTerrainFromScreenCoords(0, 0).Altitude / CE_GetGridToMFact();
            ge.SetCamera(keep, 5);
            return alt;
        }

        /// <summary>
        /// Like GetUTMGroundAltitude, but leaves the view over the point.
        /// </summary>
        public double GEtUTMViewGroundAltitude(double xUTM, double yUTM)
        {
            // 100 / factor grid units is always 100 m, whatever the units: in US feet it is about
            // 328.08 ft, which SetViewUTM multiplies back to 100 m.
            SetViewUTM(xUTM, yUTM, 100 / CE_GetGridToMFact(), 100 / CE_GetGridToMFact(), 0, 0, 0);
            return (m_ge ?? new ApplicationGE()).GetPointOnTerrainFromScreenCoords(0, 0).Altitude / CE_GetGridToMFact();
        }

        public void CE_SetTopMostWindow(int hwnd, int topMost)
        {
            // Only a window that belongs to a .NET Form in this process is affected; for any other
            // handle FromHandle yields no Form and nothing changes.
            Control c = Control.FromHandle((IntPtr)hwnd);
            if (c is Form)
                ((Form)c).TopMost = topMost != 0;
        }

        #endregion

        #region coordinates

        /// <summary>
        /// datum is the grid's EPSG code: the UTM grids of NAD27 (267zz), NAD83 (269zz), PSAD56
        /// (248zz) and SAD69 (291zz) take their datum; any other code (0, 326zz, 327zz) WGS84.
        /// </summary>
        public void DefineUTM(int zoneUTM, int south, string units, int datum)
        {
            // The code is divided by 100 to drop the zone digits. 26914 gives 269, index 1, NAD83;
            // 32614 gives 326 and 0 gives 0, which are not in the list and fall to WGS84. The zone
            // always comes from zoneUTM, never from the code.
            int i = Array.IndexOf(new[] { 267, 269, 248, 291 }, datum / 100);
            DefineUTMStr(zoneUTM, south, units, i < 0 ? "WGS84" : new[] { "NAD27", "NAD83", "PSAD56", "SAD69" }[i]);
        }

        /// <summary>
        /// datum is named as GpsToolkit names it; WGS84 when empty or unknown.
        /// </summary>
        public void DefineUTMStr(int zoneUTM, int south, string units, string datum)
        {
            // A non-zero south means the southern hemisphere. The grid works in meters, and the
            // units only set the scale factor.
            m_grid = new UTM(zoneUTM, south != 0, "m", Datum.FromName(datum) ?? Datum.WGS84);
            Units = units;
            m_utmDefined = true;
        }

        /// <summary>
        /// "m" for meters; "us-ft" (or any other "ft") for US survey feet.
        /// </summary>
        public string Units
        {
            // Any string is accepted. CE_GetGridToMFact later reads it, case-insensitively, for
            // "ft".
            set { m_units = value; }
            get { return m_units; }
        }

        public void CloseUTM()
        {
            // Only the flag is cleared; the grid defined last still serves later conversions.
            m_utmDefined = false;
        }

        public void CloseWGS84()
        {
            m_utmDefined = false;
        }

        /// <summary>
        /// Returns "(latitude longitude)" in decimal degrees.
        /// </summary>
        public string UTMtoWGS84(double xUTM, double yUTM)
        {
            double[] ll = UTMtoLatLon(xUTM, yUTM);
            // Invariant culture keeps the decimal point a period whatever the machine's settings,
            // and up to ten decimals are printed, with trailing zeros dropped.
            return string.Format(CultureInfo.InvariantCulture, "({0:0.##########} {1:0.##########})", ll[0], ll[1]);
        }

        /// <summary>
        /// TME is transverse Mercator on the central meridian longMC with scale 1 and false
        /// easting 500000, in the defined units.
        /// </summary>
        public double[] TMEtoUTM(double xTME, double yTME, double longMC)
        {
            double f = CE_GetGridToMFact();
            // The TME values are scaled to meters, inverted to latitude and longitude on WGS84,
            // and then projected into the defined grid; EPSG 0 means no WGS84 zone override.
            double[] ll = TMInverse(xTME * f, yTME * f, longMC, 1.0, 500000, 0);
            return WGS84toGrid(ll[0], ll[1], 0);
        }

        public double[] UTMtoTME(double xUTM, double yUTM, double longMC)
        {
            double f = CE_GetGridToMFact();
            double[] ll = UTMtoLatLon(xUTM, yUTM);
            // The point goes from the defined grid to latitude and longitude, then forward onto
            // the TME meridian, and the result is scaled back to grid units.
            double[] xy = TMForward(ll[0], ll[1], longMC, 1.0, 500000, 0);
            return new[] { xy[0] / f, xy[1] / f };
        }

        /// <summary>
        /// Bounds in degrees {minimum longitude, minimum latitude, maximum longitude, maximum
        /// latitude} of a UTM rectangle, from its four corners.
        /// </summary>
        public double[] CE_PMinMaxUTMCoords(double xMinUTM, double yMinUTM, double xMaxUTM, double yMaxUTM)
        {
            // Stores the rectangle as a side effect; CE_GetPolygonImage relies on this and
            // restores the value afterwards.
            m_area = new[] { xMinUTM, yMinUTM, xMaxUTM, yMaxUTM };
            double[] r = { double.MaxValue, double.MaxValue, double.MinValue, double.MinValue };
            // All four corners are converted because grid lines are not parallel to meridians, so
            // any corner can hold an extreme latitude or longitude.
            foreach (double[] c in new[] { new[] { xMinUTM, yMinUTM }, new[] { xMaxUTM, yMinUTM }, new[] { xMaxUTM, yMaxUTM }, new[] { xMinUTM, yMaxUTM } })
            {
                double[] ll = UTMtoLatLon(c[0], c[1]);
                // ll is {latitude, longitude}, so longitude goes to slots 0 and 2 and latitude to
                // slots 1 and 3.
                r[0] = Math.Min(r[0], ll[1]);
                r[1] = Math.Min(r[1], ll[0]);
                r[2] = Math.Max(r[2], ll[1]);
                r[3] = Math.Max(r[3], ll[0]);
            }
            return r;
        }

        /// <summary>
        /// Meters per grid unit: 1 for meters, 1200/3937 for US survey feet.
        /// </summary>
        public double CE_GetGridToMFact()
        {
            // A null unit string gives 1. "ft", "FT" and "us-ft" all give 0.3048006 m per foot.
            return m_units != null && m_units.ToLowerInvariant().Contains("ft") ? 1200.0 / 3937.0 : 1.0;
        }

        /// <summary>
        /// Latitude and longitude to grid x, y in the defined units, for the WGS84 UTM zone of
        /// EPSG (326zz north, 327zz south) or, for any other code, the defined grid.
        /// </summary>
        internal double[] WGS84toGrid(double latitude, double longitude, int EPSG)
        {
            UTM grid = m_grid;
            // Only 32601-32660 (north) and 32701-32760 (south) pick a WGS84 zone. 32614 gives zone
            // 14 north and 32714 gives zone 14 south; any other code, 0 included, keeps the
            // defined grid.
            if ((EPSG >= 32601 && EPSG <= 32660) || (EPSG >= 32701 && EPSG <= 32760))
                grid = new UTM(EPSG % 100, EPSG > 32700, "m", Datum.WGS84);
            double f = CE_GetGridToMFact();
            double[] xy = new double[2];
            grid.FromWGS84(latitude, longitude, out xy[0], out xy[1]);
            return new[] { xy[0] / f, xy[1] / f };
        }

        private double[] UTMtoLatLon(double xUTM, double yUTM)
        {
            double f = CE_GetGridToMFact();
            double[] ll = new double[2];
            // Grid units become meters before the inverse; the result is {latitude, longitude} in
            // degrees.
            m_grid.ToWGS84(xUTM * f, yUTM * f, out ll[0], out ll[1]);
            return ll;
        }

        private static double[] TMForward(double latDeg, double lonDeg, double lon0Deg, double k0, double fe, double fn)
        {
            double x, y;
            // A new projection object is built on every call, on the WGS84 ellipsoid; x and y come
            // back in meters.
            new TransverseMercator(Ellipsoid.WGS84, lon0Deg, k0, fe, fn).Forward(latDeg, lonDeg, out x, out y);
            return new[] { x, y };
        }

        private static double[] TMInverse(double x, double y, double lon0Deg, double k0, double fe, double fn)
        {
            double lat, lon;
            new TransverseMercator(Ellipsoid.WGS84, lon0Deg, k0, fe, fn).Inverse(x, y, out lat, out lon);
            return new[] { lat, lon };
        }

        #endregion

        #region KML

        public void NewKmlGEDoc(string docName)
        {
            InitKmlDoc(docName, "");
        }

        public void InitKmlDoc(string docName, string description)
        {
            // Replaces any document composed so far, together with its styles and placemarks.
            m_kml = new XmlDocument();
            m_kml.AppendChild(m_kml.CreateXmlDeclaration("1.0", "UTF-8", null));
            XmlElement root = m_kml.CreateElement("kml", KmlNs);
            m_kml.AppendChild(root);
            // Everything later is appended under Document, in call order: styles, placemarks,
            // overlays and the view.
            m_kmlDoc = Add(root, "Document");
            Add(m_kmlDoc, "name", docName);
            if (!string.IsNullOrEmpty(description))
                Add(m_kmlDoc, "description", description);
        }

        public void AddNewKmlGEStyle(string styleName, int linR, int linG, int linB, int linA, double widthPixels)
        {
            // Each call appends a new Style, even when the name was used before; placemarks refer
            // to it as "#" plus the name.
            XmlElement line = Add(NewStyle(styleName), "LineStyle");
            Add(line, "color", KmlColor(linR, linG, linB, linA));
            Add(line, "width", Num(widthPixels));
        }

        public void AddNewKmlPolygonGEStyle(string styleName, int linR, int linG, int linB, int linA, double widthPixels,
                                            int polR, int polG, int polB, int polA, int fillPolygon, int outlinePolygon)
        {
            XmlElement style = NewStyle(styleName);
            XmlElement line = Add(style, "LineStyle");
            Add(line, "color", KmlColor(linR, linG, linB, linA));
            Add(line, "width", Num(widthPixels));
            XmlElement poly = Add(style, "PolyStyle");
            Add(poly, "color", KmlColor(polR, polG, polB, polA));
            // KML reads 1 and 0 as booleans, so any non-zero argument turns fill or outline on.
            Add(poly, "fill", fillPolygon != 0 ? "1" : "0");
            Add(poly, "outline", outlinePolygon != 0 ? "1" : "0");
        }

        /// <summary>
        /// pointTag is the label's opacity (0-255).
        /// </summary>
        public void AddNewKmlPointGEStyle(string styleName, int pointR, int pointG, int pointB, int pointA, double scale,
                                          int pointTagR, int pointTagG, int pointTagB, int pointTag, double scaleTag)
        {
            XmlElement style = NewStyle(styleName);
            XmlElement icon = Add(style, "IconStyle");
            Add(icon, "color", KmlColor(pointR, pointG, pointB, pointA));
            Add(icon, "scale", Num(scale));
            XmlElement label = Add(style, "LabelStyle");
            Add(label, "color", KmlColor(pointTagR, pointTagG, pointTagB, pointTag));
            Add(label, "scale", Num(scaleTag));
        }

        public void DrawKmlLineGE(object coordinates, string polygonName, string styleNamestring)
        {
            // -1 color values keep the named style's line color with no override.
            DrawKmlLineGE1(coordinates, polygonName, styleNamestring, "", "", "", "", -1, -1, -1);
        }

        public void DrawKmlPolygonGE(object coordinates, string polygonName, string styleName)
        {
            DrawKmlPolygonGE1(coordinates, polygonName, styleName, "", "", "", "", -1, -1, -1);
        }

        public void DrawKmlPointGE(object coordinates, string pointName, string pointDescription, string styleName)
        {
            DrawKmlPointGE1(coordinates, pointName, pointDescription, styleName, "");
        }

        /// <summary>
        /// A line color below 0 keeps the style's color; otherwise it overrides it for this line.
        /// </summary>
        public void DrawKmlLineGE1(object coordinates, string polygonName, string styleNamestring, string schemaURL, string dataName,
                                   string dataString, string ID, int lineColorR, int lineColorG, int lineColorB)
        {
            // A line needs at least two points; the points come back already in longitude,
            // latitude and meters.
            List<double[]> pts = ReadCoordinates(coordinates, 2);
            XmlElement pm = NewPlacemark(polygonName, "", styleNamestring, ID, schemaURL, dataName, dataString, lineColorR, lineColorG, lineColorB);
            XmlElement line = Add(pm, "LineString");
            Add(line, "altitudeMode", "clampToGround");
            Add(line, "coordinates", KmlCoordinates(pts));
        }

        public void DrawKmlPolygonGE1(object objCoord, string polygonName, string styleNamestring, string schemaURL, string dataName,
                                      string dataString, string ID, int lineColorR, int lineColorG, int lineColorB)
        {
            List<double[]> pts = ReadCoordinates(objCoord, 3);
            // The ring is closed when its first and last points differ. The four corners of the
            // example lot give five coordinates, the first repeated at the end.
            if (pts[0][0] != pts[pts.Count - 1][0] || pts[0][1] != pts[pts.Count - 1][1])
                pts.Add(pts[0]);
            XmlElement pm = NewPlacemark(polygonName, "", styleNamestring, ID, schemaURL, dataName, dataString, lineColorR, lineColorG, lineColorB);
            XmlElement poly = Add(pm, "Polygon");
            Add(poly, "altitudeMode", "clampToGround");
            // Only an outer boundary is written, so the polygon has no holes.
            Add(Add(Add(poly, "outerBoundaryIs"), "LinearRing"), "coordinates", KmlCoordinates(pts));
        }

        public void DrawKmlPointGE1(object coordinates, string pointName, string pointDescription, string styleName, string ID)
        {
            // At least one point is required, and only the first is written; any others are
            // ignored.
            List<double[]> pts = ReadCoordinates(coordinates, 1);
            XmlElement pm = NewPlacemark(pointName, pointDescription, styleName, ID, "", "", "", -1, -1, -1);
            Add(Add(pm, "Point"), "coordinates", KmlCoordinates(pts.GetRange(0, 1)));
        }

        /// <summary>
        /// Overlays an image on the ground inside the given latitude/longitude box; alfa is its
        /// opacity (0-255).
        /// </summary>
        public void DrawKmlImageGE(string imageFileName, string imageName, string description, double latNorth, double latSouth,
                                   double longEast, double longWest, int alfa)
        {
            // The overlay goes straight under Document. alfa becomes the alpha of a white color,
            // so 128 draws the image about half transparent.
            XmlElement overlay = Add(KmlDocument(), "GroundOverlay");
            Add(overlay, "name", imageName);
            Add(overlay, "description", description);
            Add(overlay, "color", KmlColor(255, 255, 255, alfa));
            Add(Add(overlay, "Icon"), "href", imageFileName);
            XmlElement box = Add(overlay, "LatLonBox");
            Add(box, "north", Num(latNorth));
            Add(box, "south", Num(latSouth));
            Add(box, "east", Num(longEast));
            Add(box, "west", Num(longWest));
        }

        public void SetKmlView(double xUTM, double yUTM, double wView, double hView)
        {
            double[] ll = UTMtoLatLon(xUTM, yUTM);
            // An existing LookAt is reused and emptied, so repeated calls leave one view.
            // KmlDocument() runs first so that m_kmlDoc exists.
            XmlElement look = KmlDocument()["LookAt", KmlNs] ?? Add(m_kmlDoc, "LookAt");
            look.RemoveAll();
            Add(look, "longitude", Num(ll[1]));
            Add(look, "latitude", Num(ll[0]));
            // The range is the larger side in meters. In the example, 500 m by 500 m gives a range
            // of 500.
            Add(look, "range", Num(Math.Max(wView, hView) * CE_GetGridToMFact()));
            // InsertAfter moves the element if it is already in the tree, so the view always sits
            // after the description or, without one, after the name.
            m_kmlDoc.InsertAfter(look, m_kmlDoc["description", KmlNs] ?? m_kmlDoc.FirstChild);
        }

        public void WriteKmlFile(string fileName)
        {
            // Calling this before any KML call writes a document named "GEDLL" with no content. An
            // existing file is overwritten.
            KmlDocument().OwnerDocument.Save(fileName);
        }

        /// <summary>
        /// Google Earth's own "My Places" file, or "" when it is not found.
        /// </summary>
        public string GetDefaultGEKmlFileName()
        {
            string roaming = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string local = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            // LocalLow is reached as a sibling of the local application data folder. The folders
            // are tried in the order listed, and the first file found wins.
            foreach (string dir in new[] { Path.Combine(Path.Combine(local, "..", "LocalLow"), "Google"), Path.Combine(local, "Google"), Path.Combine(roaming, "Google") })
            {
                string file = Path.Combine(Path.Combine(dir, "GoogleEarth"), "myplaces.kml");
                if (File.Exists(file))
                    return file;
            }
            return "";
        }

        /// <summary>
        /// Lets the user pick placemarks of a KML file; returns the picked placemarks' list, or
        /// "" when cancelled or none of the requested kind is found. datum is the grid's EPSG code.
        /// </summary>
        public string SelectGEPlacemark(string kmlFile, string frmTitle, int Poly, int OpenPoly, int ReadPoint, int CalcElevations,
                                        int ElevationZero, int datum, int intHwnd)
        {
            // Each integer flag counts as true when non-zero. The form also receives this object
            // and the EPSG code.
            using (frmKmlTree frm = new frmKmlTree(kmlFile, Poly != 0, OpenPoly != 0, ReadPoint != 0, CalcElevations != 0, ElevationZero != 0, this, datum))
            {
                frm.FormTitle = frmTitle;
                // When the file holds no placemark of the requested kinds, the dialog is never
                // shown.
                if (!frm.ValidNodesFound || frm.ShowDialog(Owner(intHwnd)) != DialogResult.OK)
                    return "";
                return frm.LispString;
            }
        }

        private XmlElement KmlDocument()
        {
            // Drawing before NewKmlGEDoc starts a document named "GEDLL", so calls in any order
            // still produce a valid file.
            if (m_kml == null)
                NewKmlGEDoc("GEDLL");
            return m_kmlDoc;
        }

        private XmlElement Add(XmlElement parent, string name, string text = null)
        {
            // Text is set only when given, so an empty string still produces an element, for
            // example an empty description.
            XmlElement el = parent.OwnerDocument.CreateElement(name, KmlNs);
            if (text != null)
                el.InnerText = text;
            parent.AppendChild(el);
            return el;
        }

        private XmlElement NewStyle(string styleName)
        {
            XmlElement style = Add(KmlDocument(), "Style");
            style.SetAttribute("id", styleName);
            return style;
        }

        private XmlElement NewPlacemark(string name, string description, string styleName, string ID, string schemaURL, string dataName,
                                        string dataString, int lineColorR, int lineColorG, int lineColorB)
        {
            XmlElement pm = Add(KmlDocument(), "Placemark");
            // The id is written only when given; the style reference is also skipped when the name
            // is empty.
            if (!string.IsNullOrEmpty(ID))
                pm.SetAttribute("id", ID);
            Add(pm, "name", name);
            if (!string.IsNullOrEmpty(description))
                Add(pm, "description", description);
            if (!string.IsNullOrEmpty(styleName))
                Add(pm, "styleUrl", "#" + styleName);
            // The override needs all three channels at 0 or above and is always opaque. It becomes
            // an inline Style, which takes precedence over the shared style.
            if (lineColorR >= 0 && lineColorG >= 0 && lineColorB >= 0)
                Add(Add(Add(pm, "Style"), "LineStyle"), "color", KmlColor(lineColorR, lineColorG, lineColorB, 255));
            if (!string.IsNullOrEmpty(dataName))
            {
                // Written only when dataName is given; schemaUrl is then set even when it is
                // empty.
                XmlElement schemaData = Add(Add(pm, "ExtendedData"), "SchemaData");
                schemaData.SetAttribute("schemaUrl", schemaURL);
                XmlElement data = Add(schemaData, "SimpleData", dataString);
                data.SetAttribute("name", dataName);
            }
            return pm;
        }

        /// <summary>
        /// Takes the host's coordinates: a 2-D array of n rows of (x y) or (x y z), or a flat
        /// array of x y z triples, in grid units; returns longitude, latitude, elevation (m).
        /// </summary>
        private List<double[]> ReadCoordinates(object coordinates, int minPoints)
        {
            Array arr = coordinates as Array;
            List<double[]> pts = new List<double[]>();
            // Lower bounds are read rather than assumed to be 0, so arrays from COM that start at
            // another index are read correctly. Two-column rows get elevation 0.
            if (arr != null && arr.Rank == 2 && (arr.GetLength(1) == 2 || arr.GetLength(1) == 3))
            {
                int lo0 = arr.GetLowerBound(0), lo1 = arr.GetLowerBound(1);
                for (int i = 0; i < arr.GetLength(0); i++)
                    pts.Add(new[] { Convert.ToDouble(arr.GetValue(lo0 + i, lo1)), Convert.ToDouble(arr.GetValue(lo0 + i, lo1 + 1)),
                                    arr.GetLength(1) == 3 ? Convert.ToDouble(arr.GetValue(lo0 + i, lo1 + 2)) : 0 });
            }
            else if (arr != null && arr.Rank == 1 && arr.Length > 0 && arr.Length % 3 == 0)
            {
                int lo = arr.GetLowerBound(0);
                for (int i = 0; i < arr.Length; i += 3)
                    pts.Add(new[] { Convert.ToDouble(arr.GetValue(lo + i)), Convert.ToDouble(arr.GetValue(lo + i + 1)), Convert.ToDouble(arr.GetValue(lo + i + 2)) });
            }
            // Any other shape, null or an empty array leaves the list empty and ends here.
            if (pts.Count < minPoints)
                throw new ArgumentException("Coordinates must be an array of (x y [z]) points, at least " + minPoints + ".", "coordinates");
            double f = CE_GetGridToMFact();
            List<double[]> geo = new List<double[]>();
            foreach (double[] p in pts)
            {
                double[] ll = UTMtoLatLon(p[0], p[1]);
                // The order switches to KML's longitude, latitude, and the elevation is scaled
                // from grid units to meters.
                geo.Add(new[] { ll[1], ll[0], p[2] * f });
            }
            return geo;
        }

        private static string KmlCoordinates(List<double[]> pts)
        {
            List<string> tuples = new List<string>();
            foreach (double[] p in pts)
                tuples.Add(string.Format(CultureInfo.InvariantCulture, "{0:0.##########},{1:0.##########},{2:0.###}", p[0], p[1], p[2]));
            return string.Join(" ", tuples.ToArray());
        }

        /// <summary>
        /// KML colors are aabbggrr in hex.
        /// </summary>
        private static string KmlColor(int r, int g, int b, int a)
        {
            // Only the low byte of each value is kept: red 255, green 0, blue 0, alpha 255 gives
            // "ff0000ff", and -1 gives "ff".
            return string.Format("{0:x2}{1:x2}{2:x2}{3:x2}", a & 255, b & 255, g & 255, r & 255);
        }

        private static string Num(double d)
        {
            // Up to ten decimals with a period separator: 3.0 gives "3" and 0.8 gives "0.8".
            return d.ToString("0.##########", CultureInfo.InvariantCulture);
        }

        #endregion

        #region dialogs

        private static IWin32Window Owner(int intHwnd)
        {
            // A handle of 0, or one that is not a .NET control, leaves the dialog without an
            // owner.
            return intHwnd == 0 ? null : Control.FromHandle((IntPtr)intHwnd);
        }

        /// <summary>
        /// Shows an option form and returns its LispString on OK, "" otherwise.
        /// </summary>
        private static string RunOptions(Form frm, Func<string> lispString, int intHwnd)
        {
            // The form is passed in so it is disposed here. LispString is read through the
            // delegate after the dialog closes but before disposal, and only on OK.
            using (frm)
                return frm.ShowDialog(Owner(intHwnd)) == DialogResult.OK ? lispString() : "";
        }

        public string ImportPolygonsFromGEOptions(int intHwnd)
        {
            // The import forms receive this object, while the export forms are created without it.
            frmImportPolygonsFromGEOptions frm = new frmImportPolygonsFromGEOptions(this);
            return RunOptions(frm, () => frm.LispString, intHwnd);
        }

        public string ExportPolygonsToGEOptions(int intHwnd)
        {
            frmExportPolygonsToGEOptions frm = new frmExportPolygonsToGEOptions();
            return RunOptions(frm, () => frm.LispString, intHwnd);
        }

        public string ExportPointToGEOptions(int intHwnd)
        {
            frmExportPointGEOptions frm = new frmExportPointGEOptions();
            return RunOptions(frm, () => frm.LispString, intHwnd);
        }

        public string ImportPointsFromGEOptions(int intHwnd)
        {
            frmImportPointGEOptions frm = new frmImportPointGEOptions(this);
            return RunOptions(frm, () => frm.LispString, intHwnd);
        }

        public string ImportPolygonMeshFromGEOptions(int intHwnd)
        {
            frmPolygonSurfaceOptions frm = new frmPolygonSurfaceOptions();
            return RunOptions(frm, () => frm.LispString, intHwnd);
        }

        public string ImportImageFromGEOptions(int intHwnd)
        {
            frmImportImageGEOptions frm = new frmImportImageGEOptions();
            return RunOptions(frm, () => frm.LispString, intHwnd);
        }

        public string ExportImageToGEOptions(int intHwnd)
        {
            frmExportImageGEOptions frm = new frmExportImageGEOptions();
            return RunOptions(frm, () => frm.LispString, intHwnd);
        }

        /// <summary>
        /// Yes gives Success, No gives Canceled.
        /// </summary>
        public int Confirm(string message, int intHwnd)
        {
            // The dialog is modal and owned by the host window when its handle maps to a .NET
            // control.
            DialogResult r = MessageBox.Show(Owner(intHwnd), message, "Mensaje CivilCAD", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            return (int)(r == DialogResult.Yes ? GEResult.Success : GEResult.Canceled);
        }

        public void CE_DisplayWaitFrm(string message)
        {
            // Any earlier wait form is closed first, so only one is ever shown.
            CE_CloseWaitFrm();
            m_waitForm = new Form { Text = "CivilCAD", FormBorderStyle = FormBorderStyle.FixedToolWindow, StartPosition = FormStartPosition.CenterScreen,
                                    ClientSize = new Size(300, 60), TopMost = true, ControlBox = false };
            m_waitForm.Controls.Add(new Label { Text = message, Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter });
            // Show returns at once. Refresh paints the message now, before the caller goes on with
            // work that may keep the message loop from running.
            m_waitForm.Show();
            m_waitForm.Refresh();
        }

        public void CE_CloseWaitFrm()
        {
            // Safe to call when no wait form is shown, and it also clears the field after
            // disposing the form.
            if (m_waitForm != null)
                m_waitForm.Dispose();
            m_waitForm = null;
        }

        #endregion

        #region images

        /// <summary>
        /// Saves the screen rectangle to fileName. The background color may be replaced by the
        /// new one (or white) and made transparent; colorConv 1 gives black and white, 2 grayscale.
        /// </summary>
        public void TakeScreenShot(int xminScreen, int yminScreen, int xmaxScreen, int ymaxScreen, int BackColorR, int BackColorG, int BackColorB,
                                   int newBackColorR, int newBackColorG, int newBackColorB, int makeBackGTransparent, int colorConv,
                                   int makeBackGWhite, string imageFormat, string fileName)
        {
            // Width and height are the differences of the corners, so the max corner must lie
            // right of and below the min corner.
            using (Bitmap bmp = CaptureScreen.CaptureScreen.GetScreenRegion(xminScreen, yminScreen, xmaxScreen - xminScreen, ymaxScreen - yminScreen))
            {
                Color back = Color.FromArgb(BackColorR, BackColorG, BackColorB);
                Color newBack = makeBackGWhite != 0 ? Color.White : Color.FromArgb(newBackColorR, newBackColorG, newBackColorB);
                for (int y = 0; y < bmp.Height; y++)
                    for (int x = 0; x < bmp.Width; x++)
                    {
                        Color c = bmp.GetPixel(x, y);
                        // Only red, green and blue are compared, with no tolerance; nearly
                        // matching pixels stay as they are.
                        bool isBack = c.R == back.R && c.G == back.G && c.B == back.B;
                        if (isBack)
                            c = newBack;
                        // Transparency takes precedence for background pixels. Otherwise the new
                        // background also passes through ConvertColor: with colorConv 1, white
                        // stays white.
                        bmp.SetPixel(x, y, isBack && makeBackGTransparent != 0 ? Color.Transparent : ConvertColor(c, colorConv));
                    }
                // Each pixel is read and written through GetPixel and SetPixel, so the work grows
                // with the area of the rectangle.
                bmp.Save(fileName, ImageFormatOf(imageFormat));
            }
        }

        /// <summary>
        /// colorConv 1 gives black and white, 2 grayscale; any other value keeps the color.
        /// </summary>
        private static Color ConvertColor(Color c, int colorConv)
        {
            // Luminance weights: pure red (255, 0, 0) gives 76, which becomes black in mode 1 and
            // gray 76 in mode 2.
            int gray = (int)(0.299 * c.R + 0.587 * c.G + 0.114 * c.B);
            if (colorConv == 1)
                return gray < 128 ? Color.Black : Color.White;
            // The converted color is always opaque, because FromArgb with three values sets alpha
            // to 255.
            return colorConv == 2 ? Color.FromArgb(gray, gray, gray) : c;
        }

        /// <summary>
        /// Writes the map provider's image, at zoomLevel, of a UTM rectangle (the last one given to
        /// CE_PMinMaxUTMCoords when all are 0) widened by marginPercent, and returns its corners
        /// {lat north, lat south, long east, long west}.
        /// </summary>
        public double[] CE_GetPolygonImage(int zoomLevel, string fileName, int convertToGrayScale, string imageFormat, double marginPercent,
                                           int getImgFromGE = 0, double xminUTM = 0, double yminUTM = 0, double xmaxUTM = 0, double ymaxUTM = 0)
        {
            // All four bounds at 0 select the stored rectangle; if nothing was stored yet, it is
            // four zeros.
            double[] keep = m_area, a = xminUTM == 0 && yminUTM == 0 && xmaxUTM == 0 && ymaxUTM == 0 ? keep : new[] { xminUTM, yminUTM, xmaxUTM, ymaxUTM };
            // The margin is a percentage of each side added on both ends. A 1000 by 600 area with
            // 10 percent grows by 100 and 60 on each side, to 1200 by 720.
            double mx = (a[2] - a[0]) * marginPercent / 100, my = (a[3] - a[1]) * marginPercent / 100;
            double[] box = CE_PMinMaxUTMCoords(a[0] - mx, a[1] - my, a[2] + mx, a[3] + my);
            // CE_PMinMaxUTMCoords overwrote the stored rectangle with the widened one, so the
            // rectangle kept before is put back.
            m_area = keep;
            // The rectangle is given as top latitude and left longitude plus a width in longitude
            // and a height in latitude, all in degrees.
            using (Bitmap bmp = GMapProviders.GoogleSatelliteMap.GetImage(new RectLatLng(box[3], box[0], box[2] - box[0], box[3] - box[1]), zoomLevel))
            {
                if (convertToGrayScale != 0)
                    for (int y = 0; y < bmp.Height; y++)
                        for (int x = 0; x < bmp.Width; x++)
                            bmp.SetPixel(x, y, ConvertColor(bmp.GetPixel(x, y), 2));
                bmp.Save(fileName, ImageFormatOf(imageFormat));
            }
            // The order matches DrawKmlImageGE's parameters, so the result can place the saved
            // image as a ground overlay.
            return new[] { box[3], box[1], box[2], box[0] };
        }

        private static ImageFormat ImageFormatOf(string imageFormat)
        {
            // Matching ignores case, and null or any unknown name gives PNG.
            switch ((imageFormat ?? "").ToUpperInvariant())
            {
                case "BMP": return ImageFormat.Bmp;
                case "JPEG": case "JPG": return ImageFormat.Jpeg;
                case "TIFF": return ImageFormat.Tiff;
                case "GIF": return ImageFormat.Gif;
                default: return ImageFormat.Png;
            }
        }

        #endregion

        public string CE_NewGUID(int nchars)
        {
            string guid = Guid.NewGuid().ToString("N").ToUpperInvariant();
            // The "N" format gives 32 hex digits. nchars from 1 to 31 cuts the string to that
            // length; 0, negative or 32 and above returns all 32.
            return nchars > 0 && nchars < guid.Length ? guid.Substring(0, nchars) : guid;
        }

        /// <summary>
        /// The viewer plug-in is this assembly's stand-in, so its version always fits.
        /// </summary>
        public bool CheckGEPluginDLLVersion()
        {
            // Always reports a suitable version, so callers never take a failure path on this
            // check.
            return true;
        }
    }
}
