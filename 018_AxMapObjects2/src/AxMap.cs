namespace AxMapObjects2 {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.ComponentModel;
    using System;
    using System.Windows.Forms;
    using System.Drawing.Design;
    using System.Drawing;

    
    /// <summary>
    ///Provides methods and properties that we can use to set basic
    ///            map properties.
    ///This class can be used to draw shapes, set the map's extents, full extents,
    ///            background color, and the border style.
    ///This class also provides methods and properties that make up the building
    ///            blocks for dynamic map views. Therefore, we can change the map view
    ///            programmatically in the code.
    /// </summary>
    [DefaultEvent("DrawingCanceled")]
    [DefaultProperty("_Layers")]
    [DesignTimeVisible(true)]
    [AxHost.ClsidAttribute("{9bd6a64b-ce75-11d1-af04-204c4f4f5020}")]
    public class AxMap : AxHost {
        
        /// <summary>
        /// This is the control's dispatch interface. It is null until AttachInterfaces succeeds,
        /// and every member of this class tests it before use.
        /// </summary>
        private MapObjects2._DMap ocx;
        
        /// <summary>
        /// This object receives COM events and forwards them to the RaiseOn methods. It is created
        /// in CreateSink.
        /// </summary>
        private AxMapEventMulticaster eventMulticaster;
        
        /// <summary>
        /// This holds the event connection from CreateSink, so that DetachSink can end it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        public AxMap() : 
                base("9bd6a64b-ce75-11d1-af04-204c4f4f5020") {
            // This routes the host's About box request to AboutBox, which needs ocx to be
            // attached.
            this.SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(this.AboutBox));
        }
        
        /// <summary>
        ///Exposes the layers collection for the programming 
        ///            container. This collection object holds the layers of the map.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(4)]
        public virtual MapObjects2.Layers Layers {
            get {
                // Like every wrapped member, this throws InvalidActiveXStateException rather than
                // touching a null ocx. This happens before the control is created or when
                // AttachInterfaces failed.
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Layers", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Layers;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Layers", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Layers = value;
            }
        }
        
        /// <summary>
        ///Provides the extents of the current map view. These
        ///            are the device display extents of the Map.
        ///Returns a Rectangle object.
        /// </summary>
        [DispId(5)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual MapObjects2.Rectangle Extent {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Extent", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Extent;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Extent", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Extent = value;
            }
        }
        
        /// <summary>
        ///Sets or gets the Map's full extent values as defined by a Rectangle object.
        ///The FullExtent property defines the maximum extent of a Map control by applying
        ///            a rectangle object to that Map.
        /// </summary>
        [DispId(6)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual MapObjects2.Rectangle FullExtent {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("FullExtent", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FullExtent;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("FullExtent", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FullExtent = value;
            }
        }
        
        /// <summary>
        ///Determines the color to which the entire map is initialized when it is drawn.
        ///Use this method to set the Map's background color to the desired color.
        /// </summary>
        [DispId(-501)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(true)]
        [ComAliasName("System.UInt32")]
        public override System.Drawing.Color BackColor {
            get {
                // The control's colour is read only once ocx exists and its properties are valid.
                // Before that, the host's own BackColor is returned.
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    // The control stores colours as OLE colour values, so the value is converted
                    // to a .NET Color here.
                    return GetColorFromOleColor(this.ocx.BackColor);
                }
                return base.BackColor;
            }
            set {
                // The host's copy is set first and unconditionally. The getter then returns the
                // new value even while ocx is null, and the control is updated only when attached.
                base.BackColor = value;
                if ((this.ocx != null)) {
                    this.ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }
        
        /// <summary>
        /// Determines the visual appearance of the control
        ///Enumerator:moNoBorder 
        ///The Map will have no border.
        ///moSingleBorder 
        ///The Map will have a single line border.
        /// </summary>
        [DispId(-504)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short BorderStyle {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        ///Allows display of scroll bars on the Map. 
        ///To always show the Map scroll bars, set this property = True. This will generate
        ///            vertical and horzontal scroll bars on a map.
        ///To hide the scroll bars, set this property to False. If this property = False,
        ///            users cannot use the scroll bars to pan the map view. The Map
        ///            may still be panned programmatically. When the ScrollBars property
        ///            is set to False (not displaying) the UpperLeftX and UpperLeftY properties
        ///            are unavailable at design time and cannot be set programmatically.
        /// </summary>
        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ScrollBars {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ScrollBars", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ScrollBars;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ScrollBars", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ScrollBars = value;
            }
        }
        
        /// <summary>
        ///Passes the type of control that will be returned when we drop a dataset on a Map.
        /// </summary>
        [DispId(7)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int SecretIdentity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SecretIdentity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SecretIdentity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SecretIdentity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SecretIdentity = value;
            }
        }
        
        /// <summary>
        ///Allows us to set the CancelAction to Always or APICallback.
        ///If we do not cancel drawing before we initiate
        ///            another Map method, the currently executing method call is
        ///            abandoned without second confirmation from the user.
        /// </summary>
        [DispId(8)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual MapObjects2.CancelActionConstants CancelAction {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CancelAction", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CancelAction;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CancelAction", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CancelAction = value;
            }
        }
        
        /// <summary>
        /// Provides a tracking layer object that we can use
        ///            to keep specific data seperate from other map data.
        /// </summary>
        [Browsable(false)]
        [DispId(9)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual MapObjects2.TrackingLayer TrackingLayer {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TrackingLayer", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TrackingLayer;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TrackingLayer", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TrackingLayer = value;
            }
        }
        
        /// <summary>
        ///Exposes the layers collection for the programming container. This collection object holds the layers of the map.
        ///            This property is hidden.
        /// </summary>
        [DispId(0)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual MapObjects2.Layers _Layers {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("_Layers", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx._Layers;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("_Layers", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx._Layers = value;
            }
        }
        
        /// <summary>
        /// Provides a method to speed up drawing of the Map.
        ///If the number of shapes in the map exceeds the set RefreshCount, the Map will draw to an offscreen bitmap and display it all at once.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(10)]
        public virtual int RefreshCount {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RefreshCount", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RefreshCount;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RefreshCount", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RefreshCount = value;
            }
        }
        
        /// <summary>
        ///To allow mouse or keyboard actions, set this property to True.
        ///To disable mouse or keyboard actions, set this property to False. 
        ///Mouse actions include panning, zooming, selecting 
        ///            the shapes and recieving feedback on mapcoordinates.
        /// </summary>
        [DispId(-514)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(true)]
        public override bool Enabled {
            get {
                // As with BackColor, the control's state is used only once ocx exists and its
                // properties are valid. Otherwise the host's Enabled value is returned.
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    return this.ocx.Enabled;
                }
                return base.Enabled;
            }
            set {
                // The host's value is updated first, so it stays in step with the control. The
                // setter never throws when the control is absent, unlike most properties here.
                base.Enabled = value;
                if ((this.ocx != null)) {
                    this.ocx.Enabled = value;
                }
            }
        }
        
        /// <summary>
        ///Returns a handle to the Map control.
        /// </summary>
        [Browsable(false)]
        [DispId(-515)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.Int32")]
        public virtual int hWnd {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.hWnd;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.hWnd = value;
            }
        }
        
        /// <summary>
        ///Specifies whether or not to use 3D lighting and shading where appropriate. Enumerator:
        ///moFlat - No lighting or shading effects
        ///moLit - 3D appearance.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-520)]
        public virtual MapObjects2.AppearanceConstants Appearance {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Appearance;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Appearance = value;
            }
        }
        
        /// <summary>
        ///To configure the viewing window further, use these 
        ///            properties to adjust the limits of the map view.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1)]
        public virtual double MinWidth {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MinWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MinWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MinWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MinWidth = value;
            }
        }
        
        /// <summary>
        ///Determines the appearance of the mouse cursor.
        /// </summary>
        [DispId(11)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual MapObjects2.MousePointerConstants MousePointer {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MousePointer", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MousePointer;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MousePointer", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MousePointer = value;
            }
        }
        
        /// <summary>
        ///Specifies whether to do a full redraw or to draw the offscreen bitmap.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(3)]
        public virtual bool FullRedrawOnPan {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("FullRedrawOnPan", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FullRedrawOnPan;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("FullRedrawOnPan", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FullRedrawOnPan = value;
            }
        }
        
        /// <summary>
        ///Gets/Sets the default coordinate system being applied to the project.
        /// </summary>
        [DispId(12)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object CoordinateSystem {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CoordinateSystem", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CoordinateSystem;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CoordinateSystem", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CoordinateSystem = value;
            }
        }
        
        /// <summary>
        ///Interrogates or sets the maximum buffer size.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(13)]
        public virtual int MaxFileBuffer {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MaxFileBuffer", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MaxFileBuffer;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MaxFileBuffer", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MaxFileBuffer = value;
            }
        }
        
        /// <summary>
        ///Determines the way that the Map draws in windows. Enumerator:
        ///moTransparent. 
        ///moOpaque.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(14)]
        public virtual MapObjects2.WindowModeConstants WindowMode {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("WindowMode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.WindowMode;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("WindowMode", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.WindowMode = value;
            }
        }
        
        /// <summary>
        ///Changes the rotation angle of the map view.
        /// </summary>
        [DispId(15)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double RotationAngle {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RotationAngle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RotationAngle;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RotationAngle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RotationAngle = value;
            }
        }
        
        /// <summary>
        ///Provides a rectangular region to control panning and zooming while maintaining
        ///the original full extents. The VisibleRegion property can be used to further customize
        ///the panning and zooming capabilities of the Map.
        /// </summary>
        [DispId(16)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object VisibleRegion {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("VisibleRegion", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VisibleRegion;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("VisibleRegion", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.VisibleRegion = value;
            }
        }
        
        /// <summary>
        ///This determines whether to display symbols based on the underlying coordinate 
        ///            system units (moPlanar) or the  format specified by the Axis Format Control
        ///            (moGeographic).
        /// </summary>
        [DispId(43)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual MapObjects2.GeometryEnvironmentConstants GeometryEnvironment {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("GeometryEnvironment", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.GeometryEnvironment;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("GeometryEnvironment", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.GeometryEnvironment = value;
            }
        }
        
        /// <summary>
        ///The units that are used when the geometry is displayed. This should not affect the units that are used when calculations are performed.  That is, the distance between vertices is still be calculated using the actual distance in meters.  However, the displayed results may be in miles.
        /// </summary>
        [DispId(44)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual MapObjects2.DisplayUnitConstants DisplayUnit {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayUnit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayUnit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayUnit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayUnit = value;
            }
        }
        
        /// <summary>
        ///Determines when the TrackingLayer is drawn during a Refresh.  Values are either trackingLayerNormal or trackingLayerByRequest.
        ///By setting this property to trackingLayerByRequest, the TrackingLayer can be excluded from being drawn during a Map refresh.  Using this technique, the TrackingLayer will not be erased during a refresh action.  
        ///Useful for building a "temporary" drawing over the map.
        /// </summary>
        [DispId(45)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual MapObjects2.TrackingLayerDrawConstants TrackingLayerDrawing {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TrackingLayerDrawing", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TrackingLayerDrawing;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TrackingLayerDrawing", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TrackingLayerDrawing = value;
            }
        }
        
        /// <summary>
        ///This triggers when the mouse button is pressed down.
        /// </summary>
        public event _DMapEvents_MouseDownEventHandler MouseDownEvent;
        
        /// <summary>
        ///This triggers after the mouse button is released.
        /// </summary>
        public event _DMapEvents_MouseUpEventHandler MouseUpEvent;
        
        /// <summary>
        ///This triggers when the mouse moves over the Map.
        /// </summary>
        public event _DMapEvents_MouseMoveEventHandler MouseMoveEvent;
        
        /// <summary>
        ///This triggers whenever a key on the keyboard is pressed.
        /// </summary>
        public event _DMapEvents_KeyDownEventHandler KeyDownEvent;
        
        /// <summary>
        ///This triggers whenever a key on the keyboard is pressed.
        /// </summary>
        public event _DMapEvents_KeyPressEventHandler KeyPressEvent;
        
        /// <summary>
        ///The DrawingCanceled event enables us to suspend refreshing of the
        ///            Map by using the mousebutton or by using a method call.
        /// </summary>
        public event EventHandler DrawingCanceled;
        
        /// <summary>
        ///This triggers before a layer draws.
        /// </summary>
        public event _DMapEvents_BeforeLayerDrawEventHandler BeforeLayerDraw;
        
        /// <summary>
        ///This triggers after a layer draws.
        /// </summary>
        public event _DMapEvents_AfterLayerDrawEventHandler AfterLayerDraw;
        
        /// <summary>
        ///This triggers after the TrackingLayer draws.
        /// </summary>
        public event _DMapEvents_AfterTrackingLayerDrawEventHandler AfterTrackingLayerDraw;
        
        /// <summary>
        ///This triggers before the TrackingLayer draws.
        /// </summary>
        public event _DMapEvents_BeforeTrackingLayerDrawEventHandler BeforeTrackingLayerDraw;
        
        /// <summary>
        ///Single click of the mouse.
        /// </summary>
        public event EventHandler ClickEvent;
        
        /// <summary>
        ///Single double click of the mouse.
        /// </summary>
        public event EventHandler DblClick;
        
        /// <summary>
        ///This triggers when file(s) are dropped onto the Map.
        /// </summary>
        public event _DMapEvents_DropFilesEventHandler DropFiles;
        
        /// <summary>
        ///This triggers when file(s) get dragged over the Map.
        /// </summary>
        public event _DMapEvents_DragFilesEventHandler DragFiles;

        /// <summary>
        ///This triggers when the Map encounters an error.
        /// </summary>
        public event _DMapEvents_DrawErrorEventHandler DrawError;

        /// <summary>
        /// This returns the control's Wrapper25 result unchanged. Like all the WrapperN methods, it
        /// throws when ocx is null.
        /// </summary>
        public virtual MapObjects2.ImageLayer Wrapper25() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper25", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.ImageLayer ret = this.ocx.Wrapper25();
            return ret;
        }
        
        public virtual MapObjects2.Table Wrapper26() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper26", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Table ret = this.ocx.Wrapper26();
            return ret;
        }
        
        public virtual MapObjects2.TextSymbol Wrapper27() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper27", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.TextSymbol ret = this.ocx.Wrapper27();
            return ret;
        }
        
        public virtual MapObjects2.TableDesc Wrapper28() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper28", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.TableDesc ret = this.ocx.Wrapper28();
            return ret;
        }
        
        public virtual MapObjects2.AddressLocation Wrapper29() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper29", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.AddressLocation ret = this.ocx.Wrapper29();
            return ret;
        }
        
        public virtual MapObjects2.PlaceLocator Wrapper30() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper30", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.PlaceLocator ret = this.ocx.Wrapper30();
            return ret;
        }
        
        public virtual MapObjects2.Parts Wrapper31() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper31", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Parts ret = this.ocx.Wrapper31();
            return ret;
        }
        
        public virtual MapObjects2.Projection Wrapper32() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper32", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Projection ret = this.ocx.Wrapper32();
            return ret;
        }
        
        public virtual MapObjects2.ProjCoordSys Wrapper33() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper33", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.ProjCoordSys ret = this.ocx.Wrapper33();
            return ret;
        }
        
        public virtual MapObjects2.GeoCoordSys Wrapper34() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper34", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.GeoCoordSys ret = this.ocx.Wrapper34();
            return ret;
        }
        
        public virtual MapObjects2.Unit Wrapper35() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper35", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Unit ret = this.ocx.Wrapper35();
            return ret;
        }
        
        public virtual MapObjects2.Datum Wrapper36() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper36", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Datum ret = this.ocx.Wrapper36();
            return ret;
        }
        
        public virtual MapObjects2.Spheroid Wrapper37() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper37", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Spheroid ret = this.ocx.Wrapper37();
            return ret;
        }
        
        public virtual MapObjects2.PrimeMeridian Wrapper38() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper38", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.PrimeMeridian ret = this.ocx.Wrapper38();
            return ret;
        }
        
        public virtual MapObjects2.GeoTransformation Wrapper39() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper39", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.GeoTransformation ret = this.ocx.Wrapper39();
            return ret;
        }
        
        public virtual MapObjects2.Standardizer Wrapper40() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper40", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Standardizer ret = this.ocx.Wrapper40();
            return ret;
        }
        
        public virtual MapObjects2.Geocoder Wrapper41() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper41", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Geocoder ret = this.ocx.Wrapper41();
            return ret;
        }
        
        public virtual MapObjects2.ZRenderer Wrapper42() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper42", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.ZRenderer ret = this.ocx.Wrapper42();
            return ret;
        }
        
        public virtual MapObjects2.GroupRenderer Wrapper43() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper43", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.GroupRenderer ret = this.ocx.Wrapper43();
            return ret;
        }
        
        public virtual MapObjects2.ChartRenderer Wrapper44() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper44", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.ChartRenderer ret = this.ocx.Wrapper44();
            return ret;
        }
        
        public virtual MapObjects2.LabelPlacer Wrapper45() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper45", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.LabelPlacer ret = this.ocx.Wrapper45();
            return ret;
        }
        
        public virtual MapObjects2.EventRenderer Wrapper46() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper46", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.EventRenderer ret = this.ocx.Wrapper46();
            return ret;
        }
        
        /// <summary>
        ///To enable TIFF/LZW saving capabilities in the Map, you must call this method
        ///            with the correct license keyword.
        /// </summary>
        public virtual void EnableTIFFLZW(string licenseCode) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("EnableTIFFLZW", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EnableTIFFLZW(licenseCode);
        }
        
        /// <summary>
        ///To enable GIF saving capabilities in the Map, you must call this method with
        ///            the correct license keyword.
        /// </summary>
        public virtual void EnableGIF(string licenseCode) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("EnableGIF", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EnableGIF(licenseCode);
        }
        
        /// <summary>
        ///To enable StreetMap capabilities in the Map, you must call this method with
        ///            the correct license keyword.
        /// </summary>
        public virtual void EnableStreetMap(string licenseCode) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("EnableStreetMap", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EnableStreetMap(licenseCode);
        }
        
        /// <summary>
        ///To save the current map display into a JPEG file, we can use this
        ///            method.
        ///The outputFile parameter allows you to specify the desired JPEG file name.
        /// </summary>
        public virtual void ExportMapToJpeg(string outputFile) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ExportMapToJpeg", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The short overload fixes the remaining arguments: quality 85, baseline (not
            // progressive), scale factor 1, and the value 1 of ExportSymbologyScaleConstants.
            // Changing any of these changes every caller of the one-argument form.
            this.ocx.ExportMapToJpeg(outputFile, 85, false, ((double)(1)), ((MapObjects2.ExportSymbologyScaleConstants)(1)));
        }
        
        /// <summary>
        ///To save the current map display into a JPEG file, we can use this
        ///            method with the expanded options.
        ///The outputFile parameter allows you to specify the desired JPEG file name.
        ///The percentQuality parameter allows you to set JPEG quality; 100(best) to 1 (unusable).
        ///The isProgressive parameter allows you to toggle between baseline or progressive html.
        ///The scaleFactor parameter
        ///            specifies the fraction by which map features will be scaled in the output
        ///            file (between 0 and 1).
        /// </summary>
        public virtual void ExportMapToJpeg(string outputFile, int percentQuality, bool isProgressive, double scaleFactor, MapObjects2.ExportSymbologyScaleConstants scaleSymbology) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ExportMapToJpeg", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ExportMapToJpeg(outputFile, percentQuality, isProgressive, scaleFactor, scaleSymbology);
        }
        
        /// <summary>
        ///To save the current map display to a desirable
        ///            image format, we can use this method.
        /// </summary>
        public virtual void ExportMap3(MapObjects2.ExportMapConstants formatType, object formatData) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ExportMap3", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The short overload fixes the scale factor at 1 and passes the values 1, 0 and 0 of
            // the symbology, depth and palette enumerations. These are cast straight from
            // integers, so they depend on the enumeration's numbering.
            this.ocx.ExportMap3(formatType, formatData, ((double)(1)), ((MapObjects2.ExportSymbologyScaleConstants)(1)), ((MapObjects2.ExportDepthConstants)(0)), ((MapObjects2.ExportPaletteConstants)(0)));
        }
        
        public virtual void ExportMap3(MapObjects2.ExportMapConstants formatType, object formatData, double scaleFactor, MapObjects2.ExportSymbologyScaleConstants scaleSymbology, MapObjects2.ExportDepthConstants exportDepth, MapObjects2.ExportPaletteConstants palette) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ExportMap3", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ExportMap3(formatType, formatData, scaleFactor, scaleSymbology, exportDepth, palette);
        }
        
        /// <summary>
        ///To create an offscreen bitmap of the current map display, we can use this
        ///            method. This method allows us to specify a destination device context.
        /// </summary>
        public virtual void OutputMap(int hDC) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("OutputMap", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.OutputMap(hDC);
        }
        
        /// <summary>
        ///To print the current map display directly to a printer, we can use this method.
        ///The docName parameter specifies Document Title to be used with WinSPOOL.
        ///The outputFile parameter specifies the filename and the printer device.
        ///The landscapeOrientation parameter specifies TRUE for Landscape mode or
        ///            FALSE for Portrait mode.
        /// </summary>
        public virtual void PrintMap(string docName, string outputFile, bool landscapeOrientation) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("PrintMap", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintMap(docName, outputFile, landscapeOrientation);
        }
        
        /// <summary>
        ///This method provides the ability to print, save to a file, or export to the Clipboard.
        /// </summary>
        public virtual void ExportMap(MapObjects2.ExportMapConstants exportType, string outputFile, double scaleFactor) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ExportMap", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ExportMap(exportType, outputFile, scaleFactor);
        }
        
        /// <summary>
        ///Use this method to copy the current map display into the clipboard.  The
        ///            resulting clipboard contents are collected in a metafile format.
        ///The scaleFactor specifies the factor by which the symbology of the
        ///            output will be scaled (between 0 and 1.0).
        /// </summary>
        public virtual void CopyMap(double scaleFactor) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("CopyMap", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CopyMap(scaleFactor);
        }
        
        /// <summary>
        ///Centers the map on the specified map coordinates.
        /// </summary>
        public virtual void CenterAt(double x, double y) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("CenterAt", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CenterAt(x, y);
        }
        
        /// <summary>
        ///Use this method to refresh the specified layer(s) in the map layers.
        /// </summary>
        public virtual void RefreshLayer(short index) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("RefreshLayer", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Missing.Value stands in for the optional second argument, so the control uses its
            // own default for it. Calling this.ocx.RefreshLayer directly would need an explicit
            // object here. The call therefore goes through reflection.
            object[] paramsArray = new object[] {
                    index,
                    System.Reflection.Missing.Value};
            Type targetType = typeof(MapObjects2._DMap);
            object targetObject = this.ocx;
            // The lookup is by name alone. It relies on _DMap having exactly one method called
            // RefreshLayer. If none is found, GetMethod returns null and the Invoke below throws
            // NullReferenceException.
            System.Reflection.MethodInfo targetMethod = targetType.GetMethod("RefreshLayer");
            // Any exception from the control reaches the caller wrapped in
            // TargetInvocationException. The two-argument overload, which calls the control
            // directly, lets it through unwrapped.
            targetMethod.Invoke(targetObject, paramsArray);
        }

        /// <summary>
        /// rect is passed straight to the control as an object. Omitting it is possible only
        /// through the one-argument overload.
        /// </summary>
        public virtual void RefreshLayer(short index, object rect) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("RefreshLayer", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RefreshLayer(index, rect);
        }
        
        /// <summary>
        ///To save the current map display to a different image format, we can use
        ///            this method with the expanded options.
        ///The exportType parameter specifies resulting image format.
        ///The outputFile parameter allows you to specify the desired output file name.
        ///The scaleFactor parameter
        ///            specifies the fraction by which map features will be scaled in the output
        ///            file (between 0 and 1).
        /// </summary>
        public virtual void ExportMap2(MapObjects2.ExportMapConstants exportType, string outputFile, double scaleFactor) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ExportMap2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The trailing Missing.Value leaves the optional useSourceDepth argument to the
            // control's default. The four-argument overload passes it explicitly instead.
            object[] paramsArray = new object[] {
                    exportType,
                    outputFile,
                    scaleFactor,
                    System.Reflection.Missing.Value};
            Type targetType = typeof(MapObjects2._DMap);
            object targetObject = this.ocx;
            // This is a name-only lookup, as in RefreshLayer. A missing method yields null here,
            // and errors arrive wrapped in TargetInvocationException.
            System.Reflection.MethodInfo targetMethod = targetType.GetMethod("ExportMap2");
            targetMethod.Invoke(targetObject, paramsArray);
        }

        /// <summary>
        /// useSourceDepth is forwarded as given, including null.
        /// </summary>
        public virtual void ExportMap2(MapObjects2.ExportMapConstants exportType, string outputFile, double scaleFactor, object useSourceDepth) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ExportMap2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ExportMap2(exportType, outputFile, scaleFactor, useSourceDepth);
        }
        
        /// <summary>
        ///To create an offscreen bitmap of the current map display, we can use
        ///            this method. This method allows us to specify what device context
        ///            to send the image data to and the specific x,y and width and height
        ///            size.
        /// </summary>
        public virtual void OutputMap2(int hDC, int x, int y, int width, int height) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("OutputMap2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The sixth slot is Missing.Value, so drawFlags is omitted and the control applies its
            // default. The array length must match the COM method's parameter count, or Invoke
            // throws.
            object[] paramsArray = new object[] {
                    hDC,
                    x,
                    y,
                    width,
                    height,
                    System.Reflection.Missing.Value};
            Type targetType = typeof(MapObjects2._DMap);
            object targetObject = this.ocx;
            // This is a name-only lookup, as in RefreshLayer. It relies on a single OutputMap2 on
            // _DMap.
            System.Reflection.MethodInfo targetMethod = targetType.GetMethod("OutputMap2");
            targetMethod.Invoke(targetObject, paramsArray);
        }

        /// <summary>
        /// drawFlags is forwarded as given. The five-argument overload leaves it to the control's
        /// default.
        /// </summary>
        public virtual void OutputMap2(int hDC, int x, int y, int width, int height, object drawFlags) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("OutputMap2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.OutputMap2(hDC, x, y, width, height, drawFlags);
        }
        
        /// <summary>
        ///Use this method to refresh a rectangular region of the Map.
        /// </summary>
        public virtual void RefreshRect(MapObjects2.Rectangle rect) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("RefreshRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RefreshRect(rect);
        }
        
        public virtual MapObjects2.GeoDatasets Wrapper2() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.GeoDatasets ret = this.ocx.Wrapper2();
            return ret;
        }
        
        public virtual MapObjects2.DataConnection Wrapper3() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper3", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.DataConnection ret = this.ocx.Wrapper3();
            return ret;
        }
        
        public virtual MapObjects2.GeoDataset Wrapper4() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper4", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.GeoDataset ret = this.ocx.Wrapper4();
            return ret;
        }
        
        public virtual MapObjects2.Layers Wrapper5() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper5", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Layers ret = this.ocx.Wrapper5();
            return ret;
        }
        
        public virtual MapObjects2.MapLayer Wrapper6() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper6", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.MapLayer ret = this.ocx.Wrapper6();
            return ret;
        }
        
        public virtual MapObjects2.Rectangle Wrapper7() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper7", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Rectangle ret = this.ocx.Wrapper7();
            return ret;
        }
        
        public virtual MapObjects2.Recordset Wrapper8() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper8", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Recordset ret = this.ocx.Wrapper8();
            return ret;
        }
        
        public virtual MapObjects2.Point Wrapper9() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper9", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Point ret = this.ocx.Wrapper9();
            return ret;
        }
        
        public virtual MapObjects2.Fields Wrapper10() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper10", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Fields ret = this.ocx.Wrapper10();
            return ret;
        }
        
        public virtual MapObjects2.Field Wrapper11() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper11", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Field ret = this.ocx.Wrapper11();
            return ret;
        }
        
        public virtual MapObjects2.Polygon Wrapper12() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper12", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Polygon ret = this.ocx.Wrapper12();
            return ret;
        }
        
        public virtual MapObjects2.Line Wrapper13() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper13", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Line ret = this.ocx.Wrapper13();
            return ret;
        }
        
        public virtual MapObjects2.Points Wrapper14() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper14", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Points ret = this.ocx.Wrapper14();
            return ret;
        }
        
        public virtual MapObjects2.Symbol Wrapper15() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper15", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Symbol ret = this.ocx.Wrapper15();
            return ret;
        }
        
        public virtual MapObjects2.ValueMapRenderer Wrapper16() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper16", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.ValueMapRenderer ret = this.ocx.Wrapper16();
            return ret;
        }
        
        public virtual MapObjects2.Strings Wrapper17() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper17", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Strings ret = this.ocx.Wrapper17();
            return ret;
        }
        
        public virtual MapObjects2.Statistics Wrapper18() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper18", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Statistics ret = this.ocx.Wrapper18();
            return ret;
        }
        
        public virtual MapObjects2.ClassBreaksRenderer Wrapper19() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper19", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.ClassBreaksRenderer ret = this.ocx.Wrapper19();
            return ret;
        }
        
        public virtual MapObjects2.DotDensityRenderer Wrapper20() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper20", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.DotDensityRenderer ret = this.ocx.Wrapper20();
            return ret;
        }
        
        public virtual MapObjects2.LabelRenderer Wrapper21() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper21", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.LabelRenderer ret = this.ocx.Wrapper21();
            return ret;
        }
        
        public virtual MapObjects2.TrackingLayer Wrapper22() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper22", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.TrackingLayer ret = this.ocx.Wrapper22();
            return ret;
        }
        
        public virtual MapObjects2.GeoEvent Wrapper23() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper23", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.GeoEvent ret = this.ocx.Wrapper23();
            return ret;
        }
        
        public virtual MapObjects2.Ellipse Wrapper24() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Wrapper24", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Ellipse ret = this.ocx.Wrapper24();
            return ret;
        }
        
        /// <summary>
        ///Shows the control's About box.
        /// </summary>
        public virtual void AboutBox() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        /// <summary>
        ///This method allows us to use the panning tool.
        /// </summary>
        public virtual void Pan() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Pan", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Pan();
        }
        
        /// <summary>
        /// This converts device coordinates (x, y) into a map Point created by the control.
        /// </summary>
        public virtual MapObjects2.Point ToMapPoint(float x, float y) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ToMapPoint", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Point ret = this.ocx.ToMapPoint(x, y);
            return ret;
        }
        
        /// <summary>
        ///Use this method to flash a line, rectangle, or circle
        ///            shape. This method allows us to specify a shape to flash and
        ///            the number of time we want it to flash.
        /// </summary>
        public virtual void FlashShape(object shape, short nTimes) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("FlashShape", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // nTimes is a short, so the flash count is limited to 32767.
            this.ocx.FlashShape(shape, nTimes);
        }
        
        /// <summary>
        ///Use this method to refresh the Map display.
        /// </summary>
        public virtual void Refresh() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Refresh", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Refresh();
        }
        
        /// <summary>
        ///Use this method to display a single shape in a map.
        ///This method allows us to specify a shape and a symbol to draw the shape.
        /// </summary>
        public virtual void DrawShape(object shape, MapObjects2.Symbol symbol) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("DrawShape", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DrawShape(shape, symbol);
        }
        
        /// <summary>
        ///Use this method to draw text on the map.
        /// </summary>
        public virtual void DrawText(string text, object shape, MapObjects2.TextSymbol symbol) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("DrawText", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DrawText(text, shape, symbol);
        }
        
        /// <summary>
        ///To track a circle on a map's surface, we can use this method.
        /// </summary>
        public virtual MapObjects2.Ellipse TrackCircle() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("TrackCircle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Ellipse ret = this.ocx.TrackCircle();
            return ret;
        }
        
        /// <summary>
        ///To track a line on a map's surface, we can use this method.
        /// </summary>
        public virtual MapObjects2.Line TrackLine() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("TrackLine", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Line ret = this.ocx.TrackLine();
            return ret;
        }
        
        /// <summary>
        ///To track a Rectangle on a map's surface, we can use this method.
        /// </summary>
        public virtual MapObjects2.Rectangle TrackRectangle() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("TrackRectangle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Rectangle ret = this.ocx.TrackRectangle();
            return ret;
        }
        
        /// <summary>
        /// The device coordinates come back through x and y. Their values on entry are passed to
        /// the control as well.
        /// </summary>
        public virtual void FromMapPoint(MapObjects2.Point point, ref float x, ref float y) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("FromMapPoint", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.FromMapPoint(point, ref x, ref y);
        }
        
        /// <summary>
        ///Use this method to change a device distance to
        ///            a map distance. This method takes the device distance
        ///            as an argument and returns the map distance as a double. 
        /// </summary>
        public virtual double ToMapDistance(float distance) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ToMapDistance", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The float result widens to double without loss.
            double ret = ((double)(this.ocx.ToMapDistance(distance)));
            return ret;
        }
        
        /// <summary>
        ///To change the distance coordinates to the device coordinates, we can
        ///            use this method. This method takes a double as an argument and
        ///            returns the device distance coordinates as a float.
        /// </summary>
        public virtual float FromMapDistance(double distance) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("FromMapDistance", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The result is narrowed to float. Large map distances keep only about seven
            // significant digits.
            float ret = ((float)(this.ocx.FromMapDistance(distance)));
            return ret;
        }
        
        /// <summary>
        /// This returns the polygon the user tracks on the map surface, as returned by the control.
        /// </summary>
        public virtual MapObjects2.Polygon TrackPolygon() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("TrackPolygon", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            MapObjects2.Polygon ret = this.ocx.TrackPolygon();
            return ret;
        }
        
        /// <summary>
        /// This connects the control's outgoing _DMapEvents interface to a multicaster built over
        /// this host. That multicaster is what calls the RaiseOn methods below. The cookie is kept
        /// so DetachSink can disconnect the same connection.
        /// </summary>
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxMapEventMulticaster(this);
                // If this throws, the catch below discards the error. No map events then reach
                // subscribers, and nothing reports it.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(MapObjects2._DMapEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// If CreateSink failed, cookie is still null. The resulting exception is absorbed by the
        /// catch, so detaching never throws.
        /// </summary>
        protected override void DetachSink() {
            try {
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// The control's interface is cast to _DMap once and stored. If the cast fails, the error
        /// is discarded and ocx stays null. Every property and method that checks ocx then throws
        /// InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((MapObjects2._DMap)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// The handler runs only when subscribers exist, so an event with no handlers is a no-op.
        /// The sender and arguments come unchanged from the multicaster.
        /// </summary>
        internal void RaiseOnMouseDownEvent(object sender, _DMapEvents_MouseDownEvent e) {
            if ((this.MouseDownEvent != null)) {
                this.MouseDownEvent(sender, e);
            }
        }
        
        internal void RaiseOnMouseUpEvent(object sender, _DMapEvents_MouseUpEvent e) {
            if ((this.MouseUpEvent != null)) {
                this.MouseUpEvent(sender, e);
            }
        }
        
        internal void RaiseOnMouseMoveEvent(object sender, _DMapEvents_MouseMoveEvent e) {
            if ((this.MouseMoveEvent != null)) {
                this.MouseMoveEvent(sender, e);
            }
        }
        
        internal void RaiseOnKeyDownEvent(object sender, _DMapEvents_KeyDownEvent e) {
            if ((this.KeyDownEvent != null)) {
                this.KeyDownEvent(sender, e);
            }
        }
        
        internal void RaiseOnKeyPressEvent(object sender, _DMapEvents_KeyPressEvent e) {
            if ((this.KeyPressEvent != null)) {
                this.KeyPressEvent(sender, e);
            }
        }
        
        /// <summary>
        /// There are no arguments to convert. The EventArgs instance is passed through as received.
        /// </summary>
        internal void RaiseOnDrawingCanceled(object sender, System.EventArgs e) {
            if ((this.DrawingCanceled != null)) {
                this.DrawingCanceled(sender, e);
            }
        }
        
        internal void RaiseOnBeforeLayerDraw(object sender, _DMapEvents_BeforeLayerDrawEvent e) {
            if ((this.BeforeLayerDraw != null)) {
                this.BeforeLayerDraw(sender, e);
            }
        }
        
        internal void RaiseOnAfterLayerDraw(object sender, _DMapEvents_AfterLayerDrawEvent e) {
            if ((this.AfterLayerDraw != null)) {
                this.AfterLayerDraw(sender, e);
            }
        }
        
        internal void RaiseOnAfterTrackingLayerDraw(object sender, _DMapEvents_AfterTrackingLayerDrawEvent e) {
            if ((this.AfterTrackingLayerDraw != null)) {
                this.AfterTrackingLayerDraw(sender, e);
            }
        }
        
        internal void RaiseOnBeforeTrackingLayerDraw(object sender, _DMapEvents_BeforeTrackingLayerDrawEvent e) {
            if ((this.BeforeTrackingLayerDraw != null)) {
                this.BeforeTrackingLayerDraw(sender, e);
            }
        }
        
        internal void RaiseOnClickEvent(object sender, System.EventArgs e) {
            if ((this.ClickEvent != null)) {
                this.ClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnDblClick(object sender, System.EventArgs e) {
            if ((this.DblClick != null)) {
                this.DblClick(sender, e);
            }
        }
        
        internal void RaiseOnDropFiles(object sender, _DMapEvents_DropFilesEvent e) {
            if ((this.DropFiles != null)) {
                this.DropFiles(sender, e);
            }
        }
        
        internal void RaiseOnDragFiles(object sender, _DMapEvents_DragFilesEvent e) {
            if ((this.DragFiles != null)) {
                this.DragFiles(sender, e);
            }
        }
        
        /// <summary>
        /// This forwards the control's draw error report. When no handler is attached, it is
        /// dropped.
        /// </summary>
        internal void RaiseOnDrawError(object sender, _DMapEvents_DrawErrorEvent e) {
            if ((this.DrawError != null)) {
                this.DrawError(sender, e);
            }
        }
    }
}
