/*
 * Holds the types that support the Preview user control and its bindings. On the Preview side
 * there are enums for function state, HDR mode and rectangle sides, a static lock object,
 * dependency properties for the box check states and magnification text, a small Pair holder, and
 * tooltip setup. Alongside sit a bool-inverting value converter and two segment classes.
 * LineSegment derives its slope, intercept, base angle and distance from the origin when it is
 * built, calling Preview.AngleFromThreePoints and PerpendicularDistance.LineToPointDistance2D.
 * Both segment classes hold four-slot UID lists.
 */
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Automation;
using System.Windows.Automation.Peers;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Forms;
using System.Windows.Input;
using System.Windows.Media;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Docking;
using DevExpress.Xpf.Editors;
using Microsoft.Win32;
using GarviRia;

using Point = System.Windows.Point;
using ProgressBar = System.Windows.Controls.ProgressBar;
using MessageBoxButton = System.Windows.MessageBoxButton;
using MessageBoxImage = System.Windows.MessageBoxImage;
using Clipboard = System.Windows.Clipboard;
using Cursors = System.Windows.Input.Cursors;
using Window = System.Windows.Window;
using PixelFormat = System.Drawing.Imaging.PixelFormat;
using ListBox = System.Windows.Controls.ListBox;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using IForm = System.Windows.Forms.IWin32Window;
using System.Windows.Media.Effects;

namespace GarviRia.Views
{
    public partial class Preview : System.Windows.Controls.UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// Roi is pinned to 1, so autoFocus becomes 2, and default(FuncState), which is 0, matches
        /// no named member.
        /// </summary>
        public enum FuncState { Roi = 1, autoFocus };
        public enum HdrMode { Disabled = 0, Enabled = 1, Dual_View = 2 };
        public delegate void RoiEventHandler(object source, RoiEvents e);

        /// <summary>
        /// The values run 0 to 3, so each side can also serve as an index into a four-element
        /// sequence in left, top, width, height order.
        /// </summary>
        public enum rectSides { left = 0, top = 1, width = 2, height = 3 };
        /// <summary>
        /// Because it is static, this one lock object is shared by every Preview instance and by
        /// any other code that references it.
        /// </summary>
        public static object thisLock = new object();
        /// <summary>
        /// All three checked-state properties are registered on Preview with a default of false, so
        /// they read false until something sets or binds them.
        /// </summary>
        public static readonly DependencyProperty IsAutoBoxCheckedProperty = DependencyProperty.Register("IsAutoBoxChecked", typeof(bool), typeof(Preview), new UIPropertyMetadata(false));
        public static readonly DependencyProperty IsRoiBoxCheckedProperty = DependencyProperty.Register("IsRoiBoxChecked", typeof(bool), typeof(Preview), new UIPropertyMetadata(false));
        public static readonly DependencyProperty IsFocusBoxCheckedProperty = DependencyProperty.Register("IsFocusBoxChecked", typeof(bool), typeof(Preview), new UIPropertyMetadata(false));

        public static readonly DependencyProperty MagnificationTextProperty = DependencyProperty.Register("MagnificationText", typeof(string), typeof(Preview), new UIPropertyMetadata(string.Empty));

        /// <summary>
        /// A mutable two-value holder. The parameterless constructor leaves First and Second at
        /// their type defaults, null for references and zero for numbers, until they are assigned.
        /// </summary>
        public class Pair<T, U>
        {
            public Pair()
            {
            }

            public Pair(T first, U second)
            {
                First = first;
                Second = second;
            }

            public T First { get; set; }
            public U Second { get; set; }
        }

        /// <summary>
        /// Passes the AutoFocus control's own focusFrames back into its ShowFocusStack. The cast
        /// uses as, so autoFocus.Content must really be an AutoFocus or the call hits a null
        /// reference.
        /// </summary>
        private void ShowFocusFrames()
        {
                (controlsContainer.autoFocus.Content as AutoFocus).ShowFocusStack( (controlsContainer.autoFocus.Content as AutoFocus).focusFrames);
        }
        public static string Pixels = "Pixels";
        /// <summary>
        /// Sets the hover text on the toolbar controls through the DevExpress ToolTipController,
        /// and calling it again replaces the text already set.
        /// </summary>
        public void UpdateToolTips()
        {
            ToolTipController.SetToolTip(Roi, "Sets the camera ROI");
            ToolTipController.SetToolTip(Fullscreen, "Display the preview window in full screen");
            ToolTipController.SetToolTip(RoiSizeDropDown, "Select the size of the ROI, Focus Box or Auto-ROI box from a set of possible values");
            ToolTipController.SetToolTip(ZoomSize, "Digital Zoom");
            ToolTipController.SetToolTip(Annotate, "Open Annotation Tools");
            ToolTipController.SetToolTip(RoiRadioButton, "Sets the ROI of the camera. Click the ROI button to show the ROI selection box");
            ToolTipController.SetToolTip(FocusRadioButton, "Displays the Focus ROI box to select the area that the auto-focus operation and focus score use");
            ToolTipController.SetToolTip(AutoRadioButton, "Displays the Auto ROI box to select the area that the automatic exposure, gain and white balance use");
            ToolTipController.SetToolTip(Zoomin, "Zoom In");
            ToolTipController.SetToolTip(ZoomOut, "Zoom Out");
            ToolTipController.SetToolTip(FRate, "The user set frame rate of the camera");
            ToolTipController.SetToolTip(CalcFrameRate, "The frame rate of the preview display");
        }
    }


    public class ImageDimensions
    {
        public int Height { get; set; }
        public int Width { get; set; }
    }

    public class InverseBooleanConverter : IValueConverter
    {
        /// <summary>
        /// Casts value straight to bool, so a null or non-bool input throws. For example, true
        /// becomes false, but only when the binding target type is bool.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (targetType != typeof(bool))
            {
                throw new InvalidOperationException("The target must be a boolean");
            }

            return !(bool)value;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Converting back is not supported, so this converter only fits one-way bindings.
            throw new NotSupportedException();
        }
    }

    public class LineSegment
    {
        public List<string> GrabUid { get; set; }
        public List<string> DrawUid { get; set; }
        public Point StartPosition { get; set; }
        public Point EndPosition { get; set; }
        public double Slope { get; set; }
        public double YIntercept { get; set; }
        public int Id { get; set; }
        public int AngleGroupId { get; set; }
        public int LinearGroupId { get; set; }
        public int FinalGroupId { get; set; }
        public double BaseAngle { get; set; }
        public double PerpindicularDistance { get; set; }
        public SolidColorBrush brush { get; set; }

        public LineSegment(Point startPosition, Point endPosition, int id)
        {
            StartPosition = startPosition;
            EndPosition = endPosition;
            // Slope is rise over run, so (0,0) to (2,4) gives 2. A vertical segment divides by
            // zero and yields infinity, and two equal points yield NaN.
            Slope = (EndPosition.Y - StartPosition.Y) / (EndPosition.X - StartPosition.X);
            // Solves y = mx + b for b at the start point. With slope 2 through (1,3), that gives 3
            // - 2 = 1, while an infinite slope carries through as infinity or NaN.
            YIntercept = StartPosition.Y - (Slope * StartPosition.X);
            Id = id;
            // The third point lies 50 units to the right of EndPosition on the same Y, which gives
            // the angle a horizontal reference.
            BaseAngle = Preview.AngleFromThreePoints(StartPosition, EndPosition, new Point(EndPosition.X + 50, EndPosition.Y));
            // Measures the distance from the origin (0,0) to the segment's line and passes the
            // false flag through unchanged.
            PerpindicularDistance = PerpendicularDistance.LineToPointDistance2D(StartPosition, EndPosition, new Point(0, 0), false);
            AngleGroupId = 0;
            LinearGroupId = 0;
            FinalGroupId = 0;
            GrabUid = new List<string>();
            DrawUid = new List<string>();
            // Filling four empty strings up front means indices 0 to 3 can be assigned by index
            // without an out-of-range exception.
            for (int l = 0; l < 4; l++)
            {
                GrabUid.Add(string.Empty);
                DrawUid.Add(string.Empty);
            }
        }

    }
    /// <summary>
    /// Unlike LineSegment it keeps only the two endpoints and works out no geometry, but it uses
    /// the same four-slot UID lists.
    /// </summary>
    public class circleSegment
    {
        public List<string> GrabUid { get; set; }
        public List<string> DrawUid { get; set; }
        public Point StartPosition { get; set; }
        public Point EndPosition { get; set; }

        public circleSegment(Point startPosition, Point endPosition)
        {
            StartPosition = startPosition;
            EndPosition = endPosition;
            GrabUid = new List<string>();
            DrawUid = new List<string>();
            for (int l = 0; l < 4; l++)
            {
                GrabUid.Add(string.Empty);
                DrawUid.Add(string.Empty);
            }
        }
    }

}
