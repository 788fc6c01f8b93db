// Plain stand-in for the CAD host (AutoCAD): not rebuilt. Its automation objects keep one drawing
// in memory (layers, linetypes, block definitions, model-space entities by handle, selection
// sets), so the point editor's selections, insertions and handles work on the data it sends.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.AutoCAD.Interop
{
    /// <summary>Stands in for the system's running-object table, where a started host registers itself.</summary>
    public static class RunningObjects
    {
        private static readonly Dictionary<string, object> table = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public static void Register(string progId, object instance) { table[progId] = instance; }
        public static object Get(string progId)
        {
            object o;
            if (!table.TryGetValue(progId ?? "", out o)) throw new COMException("Cannot create ActiveX component.", unchecked((int)0x800401E3));
            return o;
        }
    }

    public class AcadPreferences
    {
        public string SupportPath { get; set; }
    }

    [ProgId(ProgIdName)]
    public class AcadApplication
    {
        private const string ProgIdName = "AutoCAD.Application.21";
        private System.Windows.Forms.Form window;
        private readonly List<string> arx = new List<string>();

        public AcadApplication()
        {
            ActiveDocument = new AcadDocument();
            Preferences = new AcadPreferences { SupportPath = AppDomain.CurrentDomain.BaseDirectory };
            Path = AppDomain.CurrentDomain.BaseDirectory;
            RunningObjects.Register(ProgIdName, this);
        }

        public AcadDocument ActiveDocument { get; private set; }
        public AcadPreferences Preferences { get; private set; }
        public string Path { get; set; }
        public string Caption { get { return "AutoCAD - [" + ActiveDocument.Name + "]"; } }
        /// <summary>The host's main window, shown minimized on first use, so forms can be owned by it and AppActivate finds it.</summary>
        public System.Windows.Forms.Form MainWindow
        {
            get
            {
                if (window == null) { window = new System.Windows.Forms.Form { Text = Caption, ShowInTaskbar = false, WindowState = System.Windows.Forms.FormWindowState.Minimized }; window.Show(); }
                return window;
            }
        }
        public long HWND { get { return MainWindow.Handle.ToInt64(); } }
        /// <summary>How often the drawing was regenerated on request.</summary>
        public int UpdateCount { get; private set; }
        /// <summary>
        /// Only counts the call, so nothing is redrawn; AutoCAD's Update redraws the object on
        /// screen.
        /// </summary>
        public void Update() { UpdateCount++; }
        /// <summary>
        /// Lists only the bare file names passed to LoadArx on this object; AutoCAD lists every ARX
        /// application loaded in the session.
        /// </summary>
        public object ListArx() { return arx.ToArray(); }
        public void LoadArx(string name) { arx.Add(System.IO.Path.GetFileName(name)); }
        /// <summary>
        /// Always throws here, whatever the ProgID; AutoCAD loads the named application and returns
        /// its object.
        /// </summary>
        public object GetInterfaceObject(string progId) { throw new COMException("Problem in loading application " + progId); }
    }

    public class AcadDocument
    {
        private int nextHandle = 0x100;
        internal readonly Dictionary<string, AcadEntity> Objects = new Dictionary<string, AcadEntity>(StringComparer.OrdinalIgnoreCase);

        internal AcadDocument()
        {
            Name = "Drawing1.dwg";
            Layers = new AcadLayers();
            Linetypes = new AcadLineTypes();
            Blocks = new AcadBlocks();
            SelectionSets = new AcadSelectionSets();
            ModelSpace = new AcadModelSpace(this);
            ActiveLayer = Layers.Add("0");
            ActiveLayer.color = 7;
            foreach (var n in new[] { "ByBlock", "ByLayer", "Continuous" }) Linetypes.Add(n);
            Lisp = new Lisp(this);
        }

        public string Name { get; set; }
        public AcadLayer ActiveLayer { get; set; }
        public AcadLayers Layers { get; private set; }
        public AcadLineTypes Linetypes { get; private set; }
        public AcadBlocks Blocks { get; private set; }
        public AcadSelectionSets SelectionSets { get; private set; }
        public AcadModelSpace ModelSpace { get; private set; }
        /// <summary>The document's LISP interpreter, where SendCommand's text and VLAX calls are evaluated.</summary>
        public Lisp Lisp { get; private set; }
        /// <summary>Every text sent with SendCommand or (command ...), in order.</summary>
        public readonly List<string> CommandLog = new List<string>();

        internal string NewHandle() { return (nextHandle++).ToString("X"); }

        public object HandleToObject(string handle)
        {
            AcadEntity e;
            if (handle == null || !Objects.TryGetValue(handle, out e)) throw new COMException("Unknown handle", unchecked((int)0x80210033));
            return e;
        }

        /// <summary>
        /// Only LISP expressions in the text are evaluated: a plain command word is read as a
        /// symbol, evaluates to nil and runs nothing, while AutoCAD carries out the command.
        /// </summary>
        public void SendCommand(string command)
        {
            CommandLog.Add(command);
            Lisp.EvalAll(command);
        }
    }

    public class AcadModelSpace : IEnumerable
    {
        private readonly AcadDocument doc;
        internal AcadModelSpace(AcadDocument doc) { this.doc = doc; }

        private T Add<T>(T e) where T : AcadEntity
        {
            e.Document = doc;
            e.Handle = doc.NewHandle();
            e.Layer = doc.ActiveLayer.Name;
            doc.Objects.Add(e.Handle, e);
            return e;
        }

        public int Count { get { return doc.Objects.Count; } }
        public IEnumerator GetEnumerator() { return doc.Objects.Values.ToList().GetEnumerator(); }
        public AcadPoint AddPoint(object point) { return Add(new AcadPoint { Coordinates = point }); }
        public AcadText AddText(string text, object insertionPoint, double height)
        {
            return Add(new AcadText { TextString = text, InsertionPoint = insertionPoint, Height = height });
        }
        public AcadLine AddLine(object startPoint, object endPoint)
        {
            return Add(new AcadLine { StartPoint = Points.Copy(startPoint), EndPoint = Points.Copy(endPoint) });
        }
        public AcadLWPolyline AddLightWeightPolyline(object vertices) { return Add(new AcadLWPolyline { Coordinates = Points.Copy(vertices) }); }
        public Acad3DPolyline Add3DPoly(object vertices) { return Add(new Acad3DPolyline { Coordinates = Points.Copy(vertices) }); }
        public AcadBlockReference InsertBlock(object insertionPoint, string name, double xScale, double yScale, double zScale, double rotation)
        {
            var block = doc.Blocks.Item(name);
            return Add(new AcadBlockReference
            {
                Block = block, InsertionPoint = Points.Copy(insertionPoint),
                XScaleFactor = xScale, YScaleFactor = yScale, ZScaleFactor = zScale, Rotation = rotation
            });
        }
    }

    internal static class Points
    {
        public static double[] Copy(object p) { return ((IEnumerable)p).Cast<object>().Select(Convert.ToDouble).ToArray(); }
    }
}

namespace Autodesk.AutoCAD.Interop.Common
{
    /// <summary>A named table of the drawing; Item raises an error for an unknown name, as the host does.</summary>
    public class AcadTable<T> : IEnumerable where T : class
    {
        private readonly List<T> items = new List<T>();
        private readonly Func<T, string> nameOf;
        internal AcadTable(Func<T, string> nameOf) { this.nameOf = nameOf; }
        public int Count { get { return items.Count; } }
        public bool Contains(string name) { return Find(name) != null; }
        private T Find(string name) { return items.FirstOrDefault(i => string.Equals(nameOf(i), name, StringComparison.OrdinalIgnoreCase)); }
        public T Item(object index)
        {
            T found = index is string ? Find((string)index) : items.ElementAtOrDefault(Convert.ToInt32(index));
            if (found == null) throw new COMException("Key not found", unchecked((int)0x80020009));
            return found;
        }
        internal T AddItem(string name, Func<T> create) { return Find(name) ?? Keep(create()); }
        private T Keep(T item) { items.Add(item); return item; }
        internal void Remove(T item) { items.Remove(item); }
        public IEnumerator GetEnumerator() { return items.ToList().GetEnumerator(); }
    }

    public class AcadLayers : AcadTable<AcadLayer>
    {
        internal AcadLayers() : base(l => l.Name) { }
        public AcadLayer Add(string name) { return AddItem(name, () => new AcadLayer { Name = name, color = 7, Linetype = "Continuous" }); }
    }

    public class AcadLineTypes : AcadTable<AcadLineType>
    {
        internal AcadLineTypes() : base(l => l.Name) { }
        public AcadLineType Add(string name) { return AddItem(name, () => new AcadLineType { Name = name }); }
    }

    public class AcadBlocks : AcadTable<AcadBlock>
    {
        internal AcadBlocks() : base(b => b.Name) { }
        /// <summary>
        /// The origin argument is ignored, so no base point is recorded for the block; in AutoCAD
        /// it sets the new block's base point.
        /// </summary>
        public AcadBlock Add(object origin, string name) { return AddItem(name, () => new AcadBlock { Name = name }); }
    }

    public class AcadSelectionSets : AcadTable<AcadSelectionSet>
    {
        internal AcadSelectionSets() : base(s => s.Name) { }
        public AcadSelectionSet Add(string name)
        {
            if (Contains(name)) throw new COMException("Duplicate record name", unchecked((int)0x80200000));
            return AddItem(name, () => new AcadSelectionSet(this, name));
        }
    }

    public enum AcColor { acByBlock = 0, acRed = 1, acYellow = 2, acGreen = 3, acCyan = 4, acBlue = 5, acMagenta = 6, acWhite = 7, acByLayer = 256 }
    public enum ACAD_COLOR { acByBlock = 0, acByLayer = 256 }

    public class AcadEntity
    {
        internal Autodesk.AutoCAD.Interop.AcadDocument Document;
        public string Handle { get; internal set; }
        public string Layer { get; set; }
        public int color { get; set; } = 256;
        public string Linetype { get; set; } = "ByLayer";
        /// <summary>Deleted entities leave the drawing: their handle no longer resolves.</summary>
        public bool Deleted { get { return !Document.Objects.ContainsKey(Handle); } }
        public void Delete() { Document.Objects.Remove(Handle); }
        public void Erase() { Delete(); }
    }

    public class AcadPoint : AcadEntity
    {
        private double[] coordinates;
        private readonly Dictionary<string, Tuple<short[], object[]>> xdata = new Dictionary<string, Tuple<short[], object[]>>();
        public object Coordinates { get { return coordinates.Clone(); } set { coordinates = Autodesk.AutoCAD.Interop.Points.Copy(value); } }
        /// <summary>Returns the extended data stored under one application name; both come back as Nothing when there is none.</summary>
        public void GetXData(string appName, ref object xdataType, ref object xdataValue)
        {
            Tuple<short[], object[]> d;
            if (xdata.TryGetValue(appName, out d)) { xdataType = d.Item1.Clone(); xdataValue = d.Item2.Clone(); }
            else { xdataType = null; xdataValue = null; }
        }
        /// <summary>The first value (group 1001) names the application the data belongs to.</summary>
        public void SetXData(object xdataType, object xdataValue)
        {
            var types = ((IEnumerable)xdataType).Cast<object>().Select(Convert.ToInt16).ToArray();
            var values = ((IEnumerable)xdataValue).Cast<object>().ToArray();
            xdata[Convert.ToString(values[0])] = Tuple.Create(types, values);
        }
    }

    public class AcadText : AcadEntity
    {
        private double[] insertion;
        public string TextString { get; set; }
        public double Height { get; set; }
        public object InsertionPoint { get { return insertion.Clone(); } set { insertion = Autodesk.AutoCAD.Interop.Points.Copy(value); } }
        public void Move(object fromPoint, object toPoint)
        {
            double[] a = Autodesk.AutoCAD.Interop.Points.Copy(fromPoint), b = Autodesk.AutoCAD.Interop.Points.Copy(toPoint);
            insertion = insertion.Select((v, i) => v + b[i] - a[i]).ToArray();
        }
    }

    public class AcadLine : AcadEntity
    {
        public double[] StartPoint { get; set; }
        public double[] EndPoint { get; set; }
    }

    public class AcadLWPolyline : AcadEntity { public double[] Coordinates { get; set; } public bool Closed { get; set; } }
    public class Acad3DPolyline : AcadEntity { public double[] Coordinates { get; set; } public bool Closed { get; set; } }

    public class AcadBlockReference : AcadEntity
    {
        public string Name { get { return Block.Name; } }
        public double[] InsertionPoint { get; set; }
        public double XScaleFactor { get; set; }
        public double YScaleFactor { get; set; }
        public double ZScaleFactor { get; set; }
        public double Rotation { get; set; }
        internal AcadBlock Block;
        /// <summary>The block's extents scaled from its insertion point; rotation is not taken into account.</summary>
        public void GetBoundingBox(ref object minPoint, ref object maxPoint)
        {
            double[] p = InsertionPoint, s = { XScaleFactor, YScaleFactor, ZScaleFactor };
            minPoint = Enumerable.Range(0, 3).Select(i => p[i] + Math.Min(Block.MinPoint[i] * s[i], Block.MaxPoint[i] * s[i])).ToArray();
            maxPoint = Enumerable.Range(0, 3).Select(i => p[i] + Math.Max(Block.MinPoint[i] * s[i], Block.MaxPoint[i] * s[i])).ToArray();
        }
        public void Rotate(object basePoint, double rotationAngle)
        {
            double[] b = Autodesk.AutoCAD.Interop.Points.Copy(basePoint), p = InsertionPoint;
            double c = Math.Cos(rotationAngle), n = Math.Sin(rotationAngle), dx = p[0] - b[0], dy = p[1] - b[1];
            InsertionPoint = new[] { b[0] + dx * c - dy * n, b[1] + dx * n + dy * c, p[2] };
            Rotation += rotationAngle;
        }
    }

    public class AcadBlock
    {
        public string Name { get; set; }
        public bool IsLayout { get; set; }
        public bool IsXRef { get; set; }
        /// <summary>Extents of the block's geometry about its base point; a unit square unless set.</summary>
        public double[] MinPoint { get; set; } = { 0, 0, 0 };
        public double[] MaxPoint { get; set; } = { 1, 1, 0 };
        /// <summary>The stored preview image as hexadecimal text (a DIB without its file header); empty when none.</summary>
        public string Preview { get; set; } = "";
    }

    public class AcadLayer
    {
        public string Name { get; set; }
        public int color { get; set; }
        public string Linetype { get; set; }
    }

    public class AcadLineType { public string Name { get; set; } }

    public class AcadSelectionSet : IEnumerable
    {
        private readonly AcadSelectionSets owner;
        private readonly List<AcadEntity> items = new List<AcadEntity>();
        internal AcadSelectionSet(AcadSelectionSets owner, string name) { this.owner = owner; Name = name; }
        public string Name { get; private set; }
        public int Count { get { return items.Count; } }
        public void AddItems(object entities) { items.AddRange(((IEnumerable)entities).OfType<AcadEntity>()); }
        /// <summary>Erases every entity of the set from the drawing and empties the set.</summary>
        public void Erase() { foreach (var e in items) if (!e.Deleted) e.Delete(); items.Clear(); }
        public void Delete() { owner.Remove(this); }
        public IEnumerator GetEnumerator() { return items.ToList().GetEnumerator(); }
    }
}
