/*
 * Holds the state that the Preview control's mouse, ROI and display handlers share between events.
 * This includes references to the camera and its surrounding containers, the measurement being
 * created, dragged or hovered, pointer positions from the last mouse event, ROI limits in sensor
 * pixels, and view settings such as flips and rotation. Values written during one event, such as
 * captured, x_canvas or attachedMeasurement, are what the next event reads, so they must be set
 * before the handlers that depend on them run. Four properties wrap dependency-property values,
 * and RaisePropertyChanged notifies listeners of changes by member name.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using PixeLINK;
using Point = System.Windows.Point;

namespace GarviRia.Views
{
    /// <summary>
    /// The fields and the small helpers of the preview that the other parts of the class use.
    /// </summary>
    public partial class Preview
    {
        /// <summary>
        /// Subscribers such as data bindings learn of a change through this event when
        /// RaisePropertyChanged is called with the changed member's name.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        private void RaisePropertyChanged(string propertyName)
        {
            // The null-conditional invoke skips raising when there are no subscribers, so a call
            // made before any binding is attached does nothing.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        // Camera and the containers around this preview.
        public CameraContainer cam;
        public CameraContainer activeCam;
        public ControlsContainer controlsContainer;
        public Controls controls;
        public CanvasController canvasController;
        public AutoFocus auto;
        private AutoFocus focus;
        private AnnotationControl annotationControl;
        private AnnotationPopup annotationPopup;

        // Measurement canvases, one per view (four in four-quadrant mode).
        public List<Canvas> MeasurementCanvases = new List<Canvas>();
        public int clickedCanvasIndex;
        private int draggedCanvas;

        // Measurements being created, moved or hovered.
        public Measurement draggedMeasurement;
        public Measurement tempMeasurement;
        public Measurement hoveredMeasurement;
        /// <summary>
        /// The measurement whose handles handle_MouseMove edits; that handler dereferences it with
        /// no null check, so it must be set before captured is set for a drag.
        /// </summary>
        public Measurement attachedMeasurement;
        public Calibration activeCalibration;
        /// <summary>
        /// Selects which branch of handle_MouseMove runs; a type with no branch there leaves the
        /// measurement unchanged even while dragging.
        /// </summary>
        public MeasurementType movedHandleType;
        public MeasurementType movedMeasurementType;
        public Ellipse hoveredEllipse;
        public Line hoveredLine;
        public Polyline hoveredAngle;
        public Polyline hoveredPolyline;
        public Polygon hoveredPolygon;
        public Polygon hoveredRectangle;
        public Arc hoveredArc;
        private Ellipse holderEllipse;
        private Line holderLine;
        public bool isAnnotating;
        /// <summary>
        /// handle_MouseMove edits measurements only while this is true.
        /// </summary>
        public bool captured;
        private bool lineCreateInProgress;
        private bool angleCreateInProgress;
        private bool circleCreateInProgress;
        private bool circleDiameterCreateInProgress;
        private bool circleThreePointCreateInProgress;
        private bool rectangleCreateInProgress;
        private bool polygonCreateInProgress;
        private bool polylineCreateInProgress;
        /// <summary>
        /// Set to true on every drag event handled by handle_MouseMove and not cleared there.
        /// </summary>
        private bool handleMoved;
        private bool measurementMoved;
        private bool movingLabel;
        private bool addLabelEvents = true;
        private bool scrollMouseDown;
        public int autoCircleInc;
        public bool showScaleBar = true;

        // Mouse positions while dragging.
        public double x_canvas;
        /// <summary>
        /// The pointer's last canvas position. handle_MouseMove applies the change from this value
        /// to the new position and then overwrites it, so it must hold the press position when a
        /// drag begins or the first move jumps.
        /// </summary>
        public double y_canvas;
        /// <summary>
        /// The dragged handle's canvas left and top, built up from pointer changes rather than read
        /// back from the element.
        /// </summary>
        public double x_shape;
        public double y_shape;
        private double x_shape2;
        private double y_shape2;
        private Point dragOrigin;
        private Point mouseStartPosition;
        private Point draggedLabelStart;
        private Point lineDifference;
        private double lineCapLength = 20;
        private double normalizedX;
        private double normalizedY;
        private double perpLineLength;

        // ROI and its limits, in sensor pixels.
        public float roiX;
        /// <summary>
        /// handle_MouseMove treats roiX and roiY as the image span covered by the full canvas width
        /// and height when turning canvas positions into image positions.
        /// </summary>
        public float roiY;
        public float MaxROIwidth;
        public float MaxROIheight;
        public float MinROIwidth;
        public float MinROIheight;
        private float maxWidth;
        private float maxHeight;
        private float minWidth;
        private float minHeight;
        private float minLeft;
        private float minTop;
        private float maxLeft;
        private float maxTop;
        private float maxSharpness = 1;
        private float startLeft;
        private float startTop;
        private float startWidth;
        private float startHeight;
        private Point CurrentRoiCenter;
        private CameraFeature features;
        private FeatureFlags flags;
        private FrameDescriptor fd;
        public ConstrainROI roiRect;
        private string windowId;
        private bool showRoiBox;
        public bool bSetRoi;
        private bool bSetSSRoi;
        private bool bSetByROIAdoner;
        private bool TopLineMouseDown;
        private bool BottomLineMouseDown;
        private bool LeftLineMouseDown;
        private bool RightLineMouseDown;
        private bool CenterMouseDown;
        public bool AutoRadioButtonSelected;
        public bool FocusRadioButtonSelected;
        public bool tempAutoButton;
        public bool tempFocusButton;
        public bool tempRoiButton;
        private string selectedRadioButton;
        /// <summary>
        /// These are static readonly rather than const, so the library's values are copied once
        /// when the class is first used.
        /// </summary>
        private static readonly uint FEATURE_ROI_PARAM_WIDTH = Constants.FEATURE_ROI_PARAM_WIDTH;
        private static readonly uint FEATURE_ROI_PARAM_HEIGHT = Constants.FEATURE_ROI_PARAM_HEIGHT;

        // Display state.
        public bool FlippedHorizontal;
        public bool FlippedVertical;
        public int Rotation;
        public bool BinningForFocus;
        public bool DecimationForFocus;
        public bool ExpGainForFocus;
        private bool bLoading;
        public bool sizeChange;
        private string selectedZoom;
        private string oldZoom;
        public string selectedSize;
        private Size dim;
        private WriteableBitmap bitmap;
        private Cursor savedCursor;
        /// <summary>
        /// StringSizes starts as an empty collection, while RoiSizesSource has no initializer here.
        /// </summary>
        public ObservableCollection<string> StringSizes = new ObservableCollection<string>();
        public ObservableCollection<string> RoiSizesSource { get; set; }
        public bool updateStill;
        public bool captureImage;
        private float tempWidth;
        private float tempHeight;

        /// <summary>
        /// The getter casts the stored value straight to bool, so IsRoiBoxCheckedProperty must hold
        /// a bool or the cast throws; the same holds for the other two checkbox properties.
        /// </summary>
        public bool IsRoiBoxChecked
        {
            get { return (bool)GetValue(IsRoiBoxCheckedProperty); }
            set { SetValue(IsRoiBoxCheckedProperty, value); }
        }

        public bool IsAutoBoxChecked
        {
            get { return (bool)GetValue(IsAutoBoxCheckedProperty); }
            set { SetValue(IsAutoBoxCheckedProperty, value); }
        }

        public bool IsFocusBoxChecked
        {
            get { return (bool)GetValue(IsFocusBoxCheckedProperty); }
            set { SetValue(IsFocusBoxCheckedProperty, value); }
        }

        /// <summary>
        /// Reads and writes go through the dependency-property system, so bindings on
        /// MagnificationTextProperty see every value set here.
        /// </summary>
        public string MagnificationText
        {
            get { return (string)GetValue(MagnificationTextProperty); }
            set { SetValue(MagnificationTextProperty, value); }
        }
    }
}
