/*
 * Declares result codes and the COM dispatch interface that late-bound callers use to drive the
 * component. Through it they set a viewer camera from UTM or latitude/longitude extents, define a
 * UTM grid, and convert between UTM, TME and WGS84. They also compose KML documents from styles
 * and from line, polygon, point and image placemarks, run import and export option dialogs, and
 * capture screenshots. Drawing coordinates arrive as untyped Object values, and many switches are
 * ints rather than bools, so each flag's meaning is settled by the implementing class.
 */
using EARTHLib;
using GpsToolkit;
using System;
using System.ComponentModel;
using System.Data.OleDb;
using System.Runtime.InteropServices;
using System.Security.AccessControl;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace GEDLL
{
    /// <summary>
    /// Error is 0 and Canceled is negative, so a caller can tell cancellation from failure by sign
    /// alone.
    /// </summary>
    internal enum GEResult
    {
        Error = 0,
        Success = 1,
        Canceled = -1
    }

    /// <summary>
    /// The Guid and DispId values form the binary contract with COM clients. Changing either, or
    /// reusing a number for another member, breaks callers already bound to them.
    /// </summary>
    [GuidAttribute("66586F4A-CB36-46e0-9060-9DD76D2E3E04")]
    [Description("GE class interface")]
    public interface IManagedInterface
    {
        /// <summary>
        /// DispId 0 is the automation default member, so a late-bound client that reads the
        /// object's value gets this string.
        /// </summary>
        [DispId(0)]
        new string ToString
        {
            [DispId(0)]
            get;
        }

        [DispId(2)]
        int SetViewUTM(double xUTM, double yUTM, double wView, double hView, int waitSeconds,
                       int displayMessage, int intHwnd); 

        [DispId(3)]
        int SetView(double latitude, double longitude, double degwView, double deghView, int waitSeconds,
                     int displayMessage, int Hwnd);

        [DispId(4)]
        void DefineUTMStr(int zoneUTM, int south, string units, string datum);

        [DispId(5)]
        void CloseUTM();

        [DispId(6)]
        void CloseWGS84();

        [DispId(7)]
        double GetUTMGroundAltitude(double xUTM, double yUTM);

        [DispId(8)]
        string UTMtoWGS84(double xUTM, double yUTM);

        [DispId(9)]
        void NewKmlGEDoc(string docName);

        [DispId(10)]
        void AddNewKmlGEStyle(string styleName, int linR, int linG, int linB, int linA, double widthPixels);

        [DispId(11)]
        void AddNewKmlPolygonGEStyle(string styleName,
                                      int linR, int linG, int linB, int linA, double widthPixels,
                                      int polR, int polG, int polB, int polA,
                                      int fillPolygon, int outlinePolygon);

        [DispId(12)]
        void AddNewKmlPointGEStyle(string styleName, int pointR, int pointG, int pointB, int pointA, double scale,
                                    int pointTagR, int pointTagG, int pointTagB, int pointTag, double scaleTag);

        /// <summary>
        /// Object maps to a COM VARIANT, so any automation value can be passed here, and the
        /// implementation must check its shape.
        /// </summary>
        [DispId(13)]
        void DrawKmlLineGE(Object coordinates, string polygonName, string styleNamestring);

        [DispId(14)]
        void DrawKmlPolygonGE(Object coordinates, string polygonName, string styleName);

        [DispId(15)]
        void WriteKmlFile(string fileName);

        [DispId(16)]
        void SetKmlView(double xUTM, double yUTM, double wView, double hView);

        [DispId(17)]
        void StartGEApp(string kmlFileName);

        [DispId(18)]
        string SelectGEPlacemark(string kmlFile, string frmTitle, int Poly, int OpenPoly, int ReadPoint, int CalcElevations, int ElevationZero,
            int datum, int intHwnd);

        [DispId(19)]
        string GetDefaultGEKmlFileName();

        [DispId(20)]
        void InitKmlDoc(string docName, string description);

        /// <summary>
        /// Both accessors carry DispId 21, so COM sees a single property with get and put.
        /// </summary>
        [DispId(21)]
        string Units
        {
            [DispId(21)]
            set;
            [DispId(21)]
            get;
        }

        [DispId(22)]
        string ImportPolygonsFromGEOptions(int intHwnd);

        [DispId(23)]
        string ExportPolygonsToGEOptions(int intHwnd);

        [DispId(24)]
        int InitGE(int intHwnd);

        [DispId(25)]
        string ExportPointToGEOptions(int intHwnd);

        [DispId(26)]
        string ImportPointsFromGEOptions(int intHwnd);

        [DispId(27)]
        void DrawKmlPointGE(Object coordinates, string pointName, string pointDescription, string styleName);

        [DispId(28)]
        string ImportPolygonMeshFromGEOptions(int intHwnd);

        [DispId(29)]
        double GEtUTMViewGroundAltitude(double xUTM, double yUTM);

        [DispId(31)]
        string ImportImageFromGEOptions(int intHwnd);

        [DispId(32)]
        void SetTerrainLayerVisibility(int visible);

        [DispId(33)]
        void DrawKmlImageGE(string imageFileName, string imageName, string description, double latNorth, double latSouth, double longEast, double longWest, int alfa);

        [DispId(34)]
        void TakeScreenShot(int xminScreen, int yminScreen, int xmaxScreen, int ymaxScreen, int BackColorR, int BackColorG, int BackColorB,
                                   int newBackColorR, int newBackColorG, int newBackColorB, int makeBackGTransparent, int colorConv,
                                   int makeBackGWhite, string imageFormat, string fileName);

        [DispId(35)]
        string ExportImageToGEOptions(int intHwnd);

        [DispId(36)]
        void DeInitGE();

        [DispId(37)]
        int Confirm(string message, int intHwnd);

        /// <summary>
        /// Array results reach COM clients as SAFEARRAYs of doubles.
        /// </summary>
        [DispId(38)]
        double[] TMEtoUTM(double xTME, double yTME, double longMC);

        [DispId(39)]
        double[] UTMtoTME(double xUTM, double yUTM, double longMC);

        /// <summary>
        /// In a dispatch interface a bool result is marshaled as VARIANT_BOOL, where true is -1.
        /// </summary>
        [DispId(40)]
        bool CheckGEPluginDLLVersion();

        [DispId(41)]
        void DefineUTM(int zoneUTM, int south, string units, int datum);

        [DispId(42)]
        void InitApp();

        [DispId(43)]
        double[] CE_PMinMaxUTMCoords(double xMinUTM, double yMinUTM, double xMaxUTM, double yMaxUTM);

        /// <summary>
        /// DrawKmlLineGE1 and DrawKmlPolygonGE1 add schema, data, ID and line color arguments under
        /// their own DispIds, leaving DispIds 13 and 14 unchanged.
        /// </summary>
        [DispId(45)]
        void DrawKmlLineGE1(Object coordinates, string polygonName, string styleNamestring, string schemaURL, string dataName, string dataString,
                            string ID, int lineColorR, int lineColorG, int lineColorB);

        [DispId(46)]
        void DrawKmlPointGE1(Object coordinates, string pointName, string pointDescription, string styleName, string ID);

        [DispId(47)]
        void DrawKmlPolygonGE1(Object objCoord, string polygonName, string styleNamestring, string schemaURL, string dataName, string dataString,
                               string ID, int lineColorR, int lineColorG, int lineColorB);

        [DispId(48)]
        bool CE_CloseGE();

        [DispId(49)]
        void CE_SetTopMostWindow(int hwnd, int topMost);

        [DispId(50)]
        void CE_DisplayWaitFrm(string message);

        [DispId(51)]
        void CE_CloseWaitFrm();

        [DispId(52)]
        void CE_SetTerrainLayerVisibility(int visible);

        [DispId(53)]
        double CE_GetGridToMFact();

        /// <summary>
        /// The defaulted parameters become COM optional parameters, so clients may omit everything
        /// from getImgFromGE onward; the UTM bounds then all default to 0.
        /// </summary>
        [DispId(54)]
        double[] CE_GetPolygonImage(int zoomLevel, string fileName,
                                 int convertToGrayScale, string imageFormat,
                                double marginPercent, int getImgFromGE = 0, double xminUTM = 0, double yminUTM = 0, double xmaxUTM = 0, double ymaxUTM = 0);

        [DispId(55)]
        string CE_NewGUID(int nchars);
    }           //end interface

}           //end nam Space
