/*
 * Lists the placemarks of a KML file in a checked tree (documents and folders as branches) so the
 * user can pick which to import. Only the requested kinds are listed: closed polygons (Polygon or
 * a LineString whose ends meet), open polylines, or points. On Accept the checked placemarks are
 * turned into grid coordinates of the EPSG code given (WGS84 UTM) in the units set on the
 * interface, with elevations from the file, from the terrain, or zero, and written to LispString:
 * ("name" "description" (x y z) ...) for each one, followed by a space.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using System.Xml;

namespace GEDLL
{
    public class frmKmlTree : Form
    {
        /// <summary>
        /// elevationZero wins over calcElevations when both are set; see CollectChecked.
        /// </summary>
        private readonly bool m_closedPoly, m_openPoly, m_readPoint, m_calcElevations, m_elevationZero;
        private readonly Interface m_appGE;
        private readonly int m_EPSG;
        private TreeView tvPlacemarks;
        /// <summary>
        /// Stays empty unless Accept is clicked, so Cancel or closing with no placemarks gives "".
        /// </summary>
        private string _lispString = "";

        public frmKmlTree(string kmlFile, bool closedPoly, bool openPoly, bool readPoint, bool calcElevations,
                          bool elevationZero, Interface appGE, int EPSG)
        {
            m_closedPoly = closedPoly;
            m_openPoly = openPoly;
            m_readPoint = readPoint;
            m_calcElevations = calcElevations;
            m_elevationZero = elevationZero;
            m_appGE = appGE;
            m_EPSG = EPSG;

            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(360, 420);
            tvPlacemarks = new TreeView { CheckBoxes = true, Location = new Point(10, 10), Size = new Size(340, 360) };
            // Setting a child's Checked raises AfterCheck for that child too, so checking or
            // clearing a branch reaches every level below it.
            tvPlacemarks.AfterCheck += (s, e) => { foreach (TreeNode n in e.Node.Nodes) n.Checked = e.Node.Checked; };
            Button btnAccept = new Button { Text = "Aceptar", Location = new Point(190, 382) };
            Button btnCancel = new Button { Text = "Cancelar", DialogResult = DialogResult.Cancel, Location = new Point(275, 382) };
            btnAccept.Click += btnAccept_Click;
            Controls.AddRange(new Control[] { tvPlacemarks, btnAccept, btnCancel });
            AcceptButton = btnAccept;
            CancelButton = btnCancel;

            XmlDocument doc = new XmlDocument();
            // The whole file is parsed here in the constructor, so a missing file or bad XML
            // throws before the form is ever shown.
            doc.Load(kmlFile);
            // The tree is built before the form is shown because building it is what sets
            // ValidNodesFound, which OnLoad reads.
            AddNodes(tvPlacemarks.Nodes, doc.DocumentElement);
            tvPlacemarks.ExpandAll();
        }

        public string FormTitle
        {
            get { return Text; }
            set { Text = value; }
        }

        public bool ValidNodesFound { get; private set; }

        public string LispString
        {
            get { return _lispString; }
        }

        /// <summary>
        /// With nothing to pick the dialog closes at once, leaving ValidNodesFound false.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Close is queued with BeginInvoke so that it runs after the load handler has
            // returned.
            if (!ValidNodesFound)
                BeginInvoke(new MethodInvoker(Close));
        }

        private void AddNodes(TreeNodeCollection nodes, XmlElement parent)
        {
            foreach (XmlNode child in parent.ChildNodes)
            {
                XmlElement el = child as XmlElement;
                if (el == null)
                    continue;
                // Elements are matched by LocalName, so the KML namespace or prefix does not
                // matter. A branch is added only if some listed placemark lies below it, so empty
                // folders vanish. Elements named kml are walked through without a node of their
                // own, so their Documents appear at the top level.
                if (el.LocalName == "Document" || el.LocalName == "Folder")
                {
                    TreeNode branch = new TreeNode(ChildText(el, "name"));
                    AddNodes(branch.Nodes, el);
                    if (branch.Nodes.Count > 0)
                        nodes.Add(branch);
                }
                else if (el.LocalName == "Placemark")
                {
                    List<double[]> coords = ReadPlacemark(el);
                    if (coords != null)
                    {
                        // Tag keeps the placemark element so that CollectChecked can read its
                        // coordinates again on Accept; every listed placemark starts out checked.
                        nodes.Add(new TreeNode(ChildText(el, "name")) { Tag = el, Checked = true });
                        ValidNodesFound = true;
                    }
                }
                else if (el.LocalName == "kml")
                    AddNodes(nodes, el);
            }
        }

        /// <summary>
        /// Returns the longitude, latitude, altitude triples of a placemark of a requested kind,
        /// or null when it is of another kind.
        /// </summary>
        private List<double[]> ReadPlacemark(XmlElement placemark)
        {
            // Descendants come in document order, and the first known geometry (Point, Polygon,
            // LineString, LinearRing) that has coordinates decides the result. Container elements
            // such as MultiGeometry are passed over, although empty coordinate text ends the
            // search with null at once, even under an unknown element.
            foreach (XmlElement geom in placemark.GetElementsByTagName("*"))
            {
                XmlElement coordEl = null;
                foreach (XmlElement c in geom.GetElementsByTagName("*"))
                    if (c.LocalName == "coordinates") { coordEl = c; break; }
                if (coordEl == null && geom.LocalName != "coordinates")
                    continue;
                List<double[]> coords = ParseCoordinates((coordEl ?? geom).InnerText);
                if (coords.Count == 0)
                    return null;
                switch (geom.LocalName)
                {
                    case "Point":
                        return m_readPoint ? coords : null;
                    case "Polygon":
                        return m_closedPoly ? coords : null;
                    case "LineString":
                    case "LinearRing":
                        // Only longitude and latitude of the first and last tuple are compared,
                        // and more than two points are needed. For example, four tuples whose last
                        // equals the first count as closed and are listed only when closedPoly is
                        // set; the repeated closing point is kept in the output.
                        bool closed = coords.Count > 2 && coords[0][0] == coords[coords.Count - 1][0] && coords[0][1] == coords[coords.Count - 1][1];
                        // A LineString with a single point is refused whatever the flags.
                        return (closed ? m_closedPoly : m_openPoly) && coords.Count > 1 ? coords : null;
                }
            }
            return null;
        }

        internal static List<double[]> ParseCoordinates(string text)
        {
            List<double[]> list = new List<double[]>();
            // Tuples are split on whitespace and then on commas. A missing altitude stays 0 and
            // any values past the third are ignored, so "-99.1,19.4" gives {-99.1, 19.4, 0}.
            // double.Parse throws FormatException on a non-number, and InvariantCulture means the
            // decimal mark is always a point.
            foreach (string tuple in text.Split(new[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string[] parts = tuple.Split(',');
                double[] p = new double[3];
                for (int i = 0; i < parts.Length && i < 3; i++)
                    p[i] = double.Parse(parts[i], CultureInfo.InvariantCulture);
                list.Add(p);
            }
            return list;
        }

        private static string ChildText(XmlElement el, string name)
        {
            // Only direct children are searched and the first match wins; if there is none, an
            // empty string is returned.
            foreach (XmlNode n in el.ChildNodes)
                if (n.LocalName == name)
                    return n.InnerText.Trim();
            return "";
        }

        private void btnAccept_Click(object sender, EventArgs e)
        {
            StringBuilder sb = new StringBuilder();
            CollectChecked(tvPlacemarks.Nodes, sb);
            // The result is stored before DialogResult is set, so a caller that reads LispString
            // after ShowDialog returns OK sees it.
            _lispString = sb.ToString();
            DialogResult = DialogResult.OK;
            Close();
        }

        private void CollectChecked(TreeNodeCollection nodes, StringBuilder sb)
        {
            foreach (TreeNode node in nodes)
            {
                XmlElement placemark = node.Tag as XmlElement;
                if (placemark == null)
                {
                    // Branch nodes have a null Tag and write nothing themselves. They are always
                    // descended into, whether checked or not, so only the check state of each
                    // placemark counts.
                    CollectChecked(node.Nodes, sb);
                    continue;
                }
                if (!node.Checked)
                    continue;
                // Double quotes in the name and description become apostrophes so the quoted
                // strings stay intact.
                sb.Append("(\"" + ChildText(placemark, "name").Replace("\"", "'") + "\" \"" +
                          ChildText(placemark, "description").Replace("\"", "'") + "\"");
                foreach (double[] p in ReadPlacemark(placemark))
                {
                    // KML tuples are longitude, latitude, altitude, so p[1] and p[0] are passed in
                    // swapped order.
                    double[] xy = m_appGE.WGS84toGrid(p[1], p[0], m_EPSG);
                    // Zero wins first, then the terrain altitude at the grid point. Otherwise the
                    // file's altitude in metres is turned into grid units: 12 m with the US survey
                    // foot factor 1200/3937 gives about 39.37.
                    double z = m_elevationZero ? 0 : m_calcElevations ? m_appGE.GetUTMGroundAltitude(xy[0], xy[1]) : p[2] / m_appGE.CE_GetGridToMFact();
                    // "0.####" drops trailing zeros, so 486050.5 prints as 486050.5 and 2148000 as
                    // 2148000. InvariantCulture keeps a point as the decimal mark under comma
                    // locales.
                    sb.Append(string.Format(CultureInfo.InvariantCulture, " ({0:0.####} {1:0.####} {2:0.####})", xy[0], xy[1], z));
                }
                // Every placemark, the last one included, ends with a closing parenthesis and a
                // space.
                sb.Append(") ");
            }
        }
    }
}
