/*
 * Plain stand-in for EARTHLib, the Google Earth COM API (the globe viewer is not rebuilt). It
 * shows no globe and loads no terrain: it keeps what the program sets (camera, layer visibility,
 * the last KML file opened) so a caller can read it back, and gives a hidden form as the viewer's
 * main window. Like the COM server, every ApplicationGE object talks to the same single viewer.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace EARTHLib
{
    public enum AltitudeModeGE
    {
        RelativeToGroundAltitudeGE = 1,
        AbsoluteAltitudeGE = 2
    }

    /// <summary>A camera: the point looked at, the distance to it (m), tilt and azimuth (deg).</summary>
    public class CameraInfoGE
    {
        public double FocusPointLatitude { get; set; }
        public double FocusPointLongitude { get; set; }
        public double FocusPointAltitude { get; set; }
        public AltitudeModeGE FocusPointAltitudeMode { get; set; }
        public double Range { get; set; }
        public double Tilt { get; set; }
        public double Azimuth { get; set; }
    }

    /// <summary>A point of the globe under a screen position; Altitude is the ground height (m).</summary>
    public class PointOnTerrainGE
    {
        public double Latitude { get; set; }
        public double Longitude { get; set; }
        public double Altitude { get; set; }
    }

    /// <summary>A layer of the viewer; Visibility is 1 shown, 0 hidden.</summary>
    public class FeatureGE
    {
        public FeatureGE(string name)
        {
            Name = name;
            Visibility = 1;
        }

        public string Name { get; private set; }
        public int Visibility { get; set; }
    }

    public class ApplicationGE
    {
        /// <summary>Horizontal field of view of the stand-in camera (deg).</summary>
        private const double FieldOfView = 60;

        private static CameraInfoGE s_camera = new CameraInfoGE { Range = 1e7, FocusPointAltitudeMode = AltitudeModeGE.RelativeToGroundAltitudeGE };
        private static readonly Dictionary<string, FeatureGE> s_layers = new Dictionary<string, FeatureGE>();
        private static Form s_window;
        private static string s_lastKmlFile;

        /// <summary>1 once the viewer is up; the stand-in is up as soon as it exists.</summary>
        public int IsInitialized()
        {
            return 1;
        }

        /// <summary>Handle of the viewer's main window (a hidden form made on first call).</summary>
        public int GetMainHwnd()
        {
            if (s_window == null || s_window.IsDisposed)
                s_window = new Form { Text = "Google Earth (stand-in)", ShowInTaskbar = false };
            return (int)s_window.Handle;
        }

        /// <summary>Moves the camera; speed is ignored (the stand-in arrives at once).</summary>
        public void SetCameraParams(double lat, double lon, double alt, AltitudeModeGE altMode,
                                    double range, double tilt, double azimuth, double speed)
        {
            s_camera = new CameraInfoGE
            {
                FocusPointLatitude = lat, FocusPointLongitude = lon, FocusPointAltitude = alt,
                FocusPointAltitudeMode = altMode, Range = range, Tilt = tilt, Azimuth = azimuth
            };
        }

        public void SetCamera(CameraInfoGE camera, double speed)
        {
            SetCameraParams(camera.FocusPointLatitude, camera.FocusPointLongitude, camera.FocusPointAltitude,
                            camera.FocusPointAltitudeMode, camera.Range, camera.Tilt, camera.Azimuth, speed);
        }

        /// <summary>A copy of the current camera; considerTerrain has no effect without terrain.</summary>
        public CameraInfoGE GetCamera(int considerTerrain)
        {
            CameraInfoGE c = s_camera;
            return new CameraInfoGE
            {
                FocusPointLatitude = c.FocusPointLatitude, FocusPointLongitude = c.FocusPointLongitude,
                FocusPointAltitude = c.FocusPointAltitude, FocusPointAltitudeMode = c.FocusPointAltitudeMode,
                Range = c.Range, Tilt = c.Tilt, Azimuth = c.Azimuth
            };
        }

        /// <summary>Percent of the view loaded; the stand-in has nothing to stream.</summary>
        public double StreamingProgressPercentage
        {
            get { return 100; }
        }

        /// <summary>
        /// The point under screen position x, y (-1..1 across the view, 0, 0 its centre), seen
        /// straight down from the camera. The stand-in has no elevation data: Altitude is 0.
        /// </summary>
        public PointOnTerrainGE GetPointOnTerrainFromScreenCoords(double x, double y)
        {
            double halfWidth = s_camera.Range * Math.Tan(FieldOfView / 2 * Math.PI / 180);
            double metersPerDegree = 111320.0;
            double lat = s_camera.FocusPointLatitude + y * halfWidth / metersPerDegree;
            double lon = s_camera.FocusPointLongitude
                + x * halfWidth / (metersPerDegree * Math.Max(Math.Cos(s_camera.FocusPointLatitude * Math.PI / 180), 1e-6));
            return new PointOnTerrainGE { Latitude = lat, Longitude = lon, Altitude = 0 };
        }

        /// <summary>The layer of that id (e.g. "terrain"), kept so its visibility reads back.</summary>
        public FeatureGE GetLayerById(string id)
        {
            FeatureGE layer;
            if (!s_layers.TryGetValue(id, out layer))
                s_layers[id] = layer = new FeatureGE(id);
            return layer;
        }

        /// <summary>Opens a KML file in the viewer; a missing file throws.</summary>
        public void OpenKmlFile(string fileName, int suppressMessages)
        {
            if (!File.Exists(fileName))
                throw new FileNotFoundException("KML file not found", fileName);
            s_lastKmlFile = fileName;
        }

        /// <summary>The last KML file opened in the viewer (stand-in only), or null.</summary>
        public string LastKmlFile
        {
            get { return s_lastKmlFile; }
        }
    }
}
