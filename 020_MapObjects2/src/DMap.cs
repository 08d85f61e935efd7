/*
 * Declares the map control's dispatch interface, together with the member-less interfaces and
 * enums that its signatures name. Its members are read-write properties, argument-less WrapperN
 * methods that each return one object type, and operations for drawing, export, tracking and
 * coordinate conversion. The object interfaces have no members, so code outside can only hold such
 * values and pass them back along. The event interface is also empty; AxMapEventMulticaster
 * implements it as the sink type.
 */
namespace MapObjects2
{
    using System;

    /// <summary>
    /// The map control's dispatch interface, with the members that the AxMap wrapper forwards to.
    /// </summary>
    public interface _DMap
    {
        Layers Layers { get; set; }
        Rectangle Extent { get; set; }
        Rectangle FullExtent { get; set; }
        uint BackColor { get; set; }
        short BorderStyle { get; set; }
        bool ScrollBars { get; set; }
        /// <summary>
        /// The name stands as declared, and only its int type is given.
        /// </summary>
        int SecretIdentity { get; set; }
        CancelActionConstants CancelAction { get; set; }
        TrackingLayer TrackingLayer { get; set; }
        /// <summary>
        /// Shares the Layers type with the Layers property but is declared as a separate property.
        /// </summary>
        Layers _Layers { get; set; }
        int RefreshCount { get; set; }
        bool Enabled { get; set; }
        int hWnd { get; set; }
        AppearanceConstants Appearance { get; set; }
        double MinWidth { get; set; }
        MousePointerConstants MousePointer { get; set; }
        bool FullRedrawOnPan { get; set; }
        /// <summary>
        /// CoordinateSystem and VisibleRegion are typed object, so any value compiles and the
        /// implementation settles the actual type.
        /// </summary>
        object CoordinateSystem { get; set; }
        int MaxFileBuffer { get; set; }
        WindowModeConstants WindowMode { get; set; }
        double RotationAngle { get; set; }
        object VisibleRegion { get; set; }
        GeometryEnvironmentConstants GeometryEnvironment { get; set; }
        DisplayUnitConstants DisplayUnit { get; set; }
        TrackingLayerDrawConstants TrackingLayerDrawing { get; set; }

        /// <summary>
        /// These take no arguments. Each object interface below, except the IMo ones, is the return
        /// type of exactly one of them.
        /// </summary>
        GeoDatasets Wrapper2(); DataConnection Wrapper3(); GeoDataset Wrapper4(); Layers Wrapper5();
        MapLayer Wrapper6(); Rectangle Wrapper7(); Recordset Wrapper8(); Point Wrapper9();
        Fields Wrapper10(); Field Wrapper11(); Polygon Wrapper12(); Line Wrapper13();
        Points Wrapper14(); Symbol Wrapper15(); ValueMapRenderer Wrapper16(); Strings Wrapper17();
        Statistics Wrapper18(); ClassBreaksRenderer Wrapper19(); DotDensityRenderer Wrapper20();
        LabelRenderer Wrapper21(); TrackingLayer Wrapper22(); GeoEvent Wrapper23(); Ellipse Wrapper24();
        ImageLayer Wrapper25(); Table Wrapper26(); TextSymbol Wrapper27(); TableDesc Wrapper28();
        AddressLocation Wrapper29(); PlaceLocator Wrapper30(); Parts Wrapper31(); Projection Wrapper32();
        ProjCoordSys Wrapper33(); GeoCoordSys Wrapper34(); Unit Wrapper35(); Datum Wrapper36();
        Spheroid Wrapper37(); PrimeMeridian Wrapper38(); GeoTransformation Wrapper39();
        Standardizer Wrapper40(); Geocoder Wrapper41(); ZRenderer Wrapper42(); GroupRenderer Wrapper43();
        ChartRenderer Wrapper44(); LabelPlacer Wrapper45(); EventRenderer Wrapper46();

        void EnableTIFFLZW(string licenseCode);
        void EnableGIF(string licenseCode);
        void EnableStreetMap(string licenseCode);
        /// <summary>
        /// Unlike ExportMap, which takes only a file and a scale, these export members also take a
        /// symbology-scale flag; ExportMap3 also takes depth and palette enums and takes its target
        /// as an object.
        /// </summary>
        void ExportMapToJpeg(string outputFile, int percentQuality, bool isProgressive, double scaleFactor, ExportSymbologyScaleConstants scaleSymbology);
        void ExportMap3(ExportMapConstants formatType, object formatData, double scaleFactor, ExportSymbologyScaleConstants scaleSymbology, ExportDepthConstants exportDepth, ExportPaletteConstants palette);
        void OutputMap(int hDC);
        void PrintMap(string docName, string outputFile, bool landscapeOrientation);
        void ExportMap(ExportMapConstants exportType, string outputFile, double scaleFactor);
        void CopyMap(double scaleFactor);
        void CenterAt(double x, double y);
        /// <summary>
        /// Takes the rectangle as object, unlike RefreshRect's Rectangle.
        /// </summary>
        void RefreshLayer(short index, object rect);
        void ExportMap2(ExportMapConstants exportType, string outputFile, double scaleFactor, object useSourceDepth);
        /// <summary>
        /// drawFlags, like useSourceDepth in ExportMap2, is an object argument whose content is
        /// left to the implementation.
        /// </summary>
        void OutputMap2(int hDC, int x, int y, int width, int height, object drawFlags);
        void RefreshRect(Rectangle rect);
        void AboutBox();
        void Pan();
        /// <summary>
        /// Turns control coordinates into a map Point. FromMapPoint below goes the other way and
        /// returns through its ref floats.
        /// </summary>
        Point ToMapPoint(float x, float y);
        void FlashShape(object shape, short nTimes);
        void Refresh();
        void DrawShape(object shape, Symbol symbol);
        void DrawText(string text, object shape, TextSymbol symbol);
        Ellipse TrackCircle();
        Line TrackLine();
        Rectangle TrackRectangle();
        void FromMapPoint(Point point, ref float x, ref float y);
        /// <summary>
        /// ToMapDistance takes a float and FromMapDistance takes a double, but both return double.
        /// </summary>
        double ToMapDistance(float distance);
        double FromMapDistance(double distance);
        Polygon TrackPolygon();
    }

    /// <summary>The control's outgoing event interface.</summary>
    public interface _DMapEvents { }

    // The control's objects, as far as the wrapper and the classes of this folder name them.
    public interface IMoTrackingLayer { }
    /// <summary>
    /// Only TrackingLayer, ValueMapRenderer and ZRenderer derive from IMo interfaces. None of these
    /// interfaces has members.
    /// </summary>
    public interface TrackingLayer : IMoTrackingLayer { }
    public interface IMoValueMapRenderer { }
    public interface ValueMapRenderer : IMoValueMapRenderer { }
    public interface IMoZRenderer { }
    public interface ZRenderer : IMoZRenderer { }
    public interface GeoEvent { }
    public interface Symbol { }
    public interface Layers { }
    public interface Rectangle { }
    public interface Point { }
    public interface Ellipse { }
    public interface Line { }
    public interface Polygon { }
    public interface Points { }
    public interface Parts { }
    public interface TextSymbol { }
    public interface MapLayer { }
    public interface ImageLayer { }
    public interface DataConnection { }
    public interface GeoDataset { }
    public interface GeoDatasets { }
    public interface Recordset { }
    public interface Fields { }
    public interface Field { }
    public interface Strings { }
    public interface Statistics { }
    public interface Table { }
    public interface TableDesc { }
    public interface LabelRenderer { }
    public interface ClassBreaksRenderer { }
    public interface DotDensityRenderer { }
    public interface GroupRenderer { }
    public interface ChartRenderer { }
    public interface EventRenderer { }
    public interface LabelPlacer { }
    public interface AddressLocation { }
    public interface PlaceLocator { }
    public interface Standardizer { }
    public interface Geocoder { }
    public interface Projection { }
    public interface ProjCoordSys { }
    public interface GeoCoordSys { }
    public interface GeoTransformation { }
    public interface Unit { }
    public interface Datum { }
    public interface Spheroid { }
    public interface PrimeMeridian { }

    /// <summary>
    /// Values count from 0 in declaration order: moCancelAuto 0, moCancelNone 1, moCancelAll 2.
    /// Enums with a single name hold only 0.
    /// </summary>
    public enum CancelActionConstants { moCancelAuto, moCancelNone, moCancelAll }
    public enum AppearanceConstants { moFlat, mo3D }
    public enum MousePointerConstants { moDefault }
    public enum GeometryEnvironmentConstants { moGeometryEnvironmentNone }
    public enum ExportMapConstants { moExportClipboardEMF }
    /// <summary>
    /// moNoScaleSymbology is 0 and moScaleSymbology is 1.
    /// </summary>
    public enum ExportSymbologyScaleConstants { moNoScaleSymbology, moScaleSymbology }
    public enum ExportDepthConstants { moExportDepthDefault }
    public enum ExportPaletteConstants { moExportPaletteDefault }
}
