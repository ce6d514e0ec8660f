/*
 * Shows the camera's live frames or an imported image, sizes it for the chosen zoom and draws
 * measurements, a calibration line, a focus region box and text annotations over it. A background
 * thread copies each camera frame into the shared cam.transfer buffer under a lock and sets
 * updateStill, and a UI timer turns the newest buffer into the displayed bitmap and clears the
 * flag. Overlays keep their positions in sensor or ROI pixels and are mapped to canvas units on
 * every redraw, using CurrentRoiRect and the image's place on the canvas. RedrawMeasurements
 * removes its earlier shapes by Uid prefix before it draws again, so it can be called after any
 * zoom, resize or canvas-count change.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;
using DevExpress.Xpf.Bars;
using PixeLINK;
using Point = System.Windows.Point;

namespace GarviRia.Views
{
    /// <summary>
    /// The preview's geometry helpers, its drawing of the measurements, the still image and the
    /// tool bar.
    /// </summary>
    public partial class Preview
    {
        #region Geometry

        /// <summary>
        /// The angle at p2 between the rays to p1 and p3, in degrees from 0 to 360, measured
        /// counter-clockwise on screen (y down) from the ray to p3 to the ray to p1.
        /// </summary>
        public static double AngleFromThreePoints(Point p1, Point p2, Point p3)
        {
            // Negating the y differences turns screen coordinates (y down) into the usual
            // mathematical orientation, so Atan2 gives angles counter-clockwise on screen, each in
            // (-180°, 180°].
            double a1 = Math.Atan2(-(p1.Y - p2.Y), p1.X - p2.X);
            double a3 = Math.Atan2(-(p3.Y - p2.Y), p3.X - p2.X);
            // Example: p2 = (0,0), p1 = (0,-1) (straight up on screen), p3 = (1,0) gives a1 = 90°,
            // a3 = 0° and 90°; swapping p1 and p3 gives -90°, which becomes 270° below.
            double angle = (a1 - a3) * 180.0 / Math.PI;
            // The raw difference lies in (-360°, 360°); adding 360° to negative values moves the
            // result into [0°, 360°).
            if (angle < 0)
            {
                angle += 360.0;
            }
            return angle;
        }

        /// <summary>
        /// The circle through three points. Three points on one line have no circle: the centre is
        /// then NaN and the radius infinite.
        /// </summary>
        public static void CircleFromThreePoints(Point p1, Point p2, Point p3, out Point center, out double radius)
        {
            // d is twice the signed area of the triangle, so it is zero when the points are
            // collinear or two of them coincide; the comparison is exact, so nearly collinear
            // points still give a very large radius.
            double d = 2 * (p1.X * (p2.Y - p3.Y) + p2.X * (p3.Y - p1.Y) + p3.X * (p1.Y - p2.Y));
            double s1 = p1.X * p1.X + p1.Y * p1.Y;
            double s2 = p2.X * p2.X + p2.Y * p2.Y;
            double s3 = p3.X * p3.X + p3.Y * p3.Y;
            if (d == 0)
            {
                center = new Point(double.NaN, double.NaN);
                radius = double.PositiveInfinity;
                return;
            }
            // Worked example: (1,0), (0,1), (-1,0) give d = 4 and s1 = s2 = s3 = 1, so x = (1 + 0
            // - 1) / 4 = 0 and y = (-1 + 2 - 1) / 4 = 0: centre (0,0), radius 1.
            double x = (s1 * (p2.Y - p3.Y) + s2 * (p3.Y - p1.Y) + s3 * (p1.Y - p2.Y)) / d;
            double y = (s1 * (p3.X - p2.X) + s2 * (p1.X - p3.X) + s3 * (p2.X - p1.X)) / d;
            center = new Point(x, y);
            radius = Point.Subtract(p1, center).Length;
        }

        /// <summary>
        /// The size an imported image takes at the selected zoom.
        /// </summary>
        private Size CalculateNewDimensionsForImage(System.Drawing.Bitmap image)
        {
            double factor = 1;
            // Only a percentage changes the factor; null or "Fill" keep 1, so the image takes its
            // own pixel size. Example: "50%" and a 1000 x 800 image give 500 x 400.
            if (selectedZoom != null && selectedZoom.EndsWith("%"))
            {
                factor = double.Parse(selectedZoom.TrimEnd('%')) / 100.0;
            }
            return new Size(image.Width * factor, image.Height * factor);
        }

        /// <summary>
        /// The preset ROI sizes that fit within the feature's limits, then the full size.
        /// </summary>
        public List<Pair<int, int>> getRoiSizes(CameraFeature roiFeature)
        {
            List<Pair<int, int>> sizes = new List<Pair<int, int>>();
            // The feature must carry parameters up to the height index; otherwise the list is
            // empty and no size is offered.
            if (roiFeature.parameters == null || roiFeature.parameters.Length <= (int)Constants.FEATURE_ROI_PARAM_HEIGHT)
            {
                return sizes;
            }
            int maxW = (int)roiFeature.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MaximumValue;
            int maxH = (int)roiFeature.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MaximumValue;
            int minW = (int)roiFeature.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MinimumValue;
            int minH = (int)roiFeature.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MinimumValue;
            // Presets keep the order of standardSizes and are kept only if both sides lie within
            // the feature's minimum and maximum. Example: with limits 64..1280 by 64..1024, 640 x
            // 480 is kept and 2048 x 1536 is dropped.
            foreach (Pair<int, int> size in standardSizes)
            {
                if (size.First >= minW && size.First <= maxW && size.Second >= minH && size.Second <= maxH)
                {
                    sizes.Add(size);
                }
            }
            // The full sensor size is appended last unless a preset already equals it, so it
            // appears exactly once.
            if (!sizes.Any(p => p.First == maxW && p.Second == maxH))
            {
                sizes.Add(new Pair<int, int>(maxW, maxH));
            }
            return sizes;
        }

        /// <summary>
        /// Where the image lies on the preview canvas, in canvas units.
        /// </summary>
        private Rect viewportCoords
        {
            get
            {
                // Before the image has been laid out it has no size, so the whole canvas stands in
                // as the image area to avoid dividing by zero in the mappings below.
                if (still.ActualWidth == 0 || still.ActualHeight == 0)
                {
                    return new Rect(0, 0, PreviewCanvas.ActualWidth, PreviewCanvas.ActualHeight);
                }
                // Maps the image element's own bounds into canvas coordinates, taking its layout
                // offset and any transforms into account.
                return still.TransformToVisual(PreviewCanvas).TransformBounds(new Rect(still.RenderSize));
            }
        }

        /// <summary>
        /// Turns a box dragged on the preview (canvas units) into sensor pixels of the current ROI.
        /// </summary>
        private void TransformROI(float[] roi)
        {
            // The array is changed in place. Canvas units per sensor pixel are view size divided
            // by ROI size; canvas positions become sensor positions by removing the view offset,
            // dividing by that ratio and adding the ROI's origin.
            Rect view = viewportCoords;
            double ratioX = view.Width / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            double ratioY = view.Height / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            // Example: view.X = 10, view width 640, ROI width 1280 and ROI left 100 give ratioX =
            // 0.5, so a box left at 110 becomes (110 - 10) / 0.5 + 100 = 300 and a width of 50
            // becomes 100.
            roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] = (float)((roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - view.X) / ratioX + CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_LEFT]);
            roi[(int)Constants.FEATURE_ROI_PARAM_TOP] = (float)((roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - view.Y) / ratioY + CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_TOP]);
            roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = (float)(roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / ratioX);
            roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = (float)(roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / ratioY);
        }

        #endregion

        #region Sharpness score region

        /// <summary>
        /// Sends the dragged focus region (changedRoi) to the camera's sharpness score feature.
        /// </summary>
        private void SetSharpnessScore()
        {
            float[] parms = new float[5];
            FeatureFlags flags = 0;
            // The current parameters are read first so that any value past the first four, and the
            // feature flags, are sent back unchanged.
            cam.GetFeatureFromCamera(Feature.SharpnessScore, ref flags, ref parms);
            // ReorientSSRoi is given a copy, so changedRoi itself stays as dragged whatever that
            // method does to its argument.
            float[] region = ReorientSSRoi((float[])changedRoi.Clone());
            Array.Copy(region, parms, 4);
            // When the camera reports no flags, the region is sent as a manual setting.
            cam.SetFeature(Feature.SharpnessScore, parms, false, flags == 0 ? FeatureFlags.Manual : flags);
        }

        /// <summary>
        /// Puts the focus region box back where the camera has it.
        /// </summary>
        private void drawSSRoiAdorner()
        {
            // Nothing is drawn until the box shape exists.
            if (roiRect == null)
            {
                return;
            }
            float[] parms = new float[5];
            FeatureFlags flags = 0;
            cam.GetFeatureFromCamera(Feature.SharpnessScore, ref flags, ref parms);
            Rect view = viewportCoords;
            // Same ratios as TransformROI: canvas units per ROI pixel along each axis.
            double ratioX = view.Width / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            double ratioY = view.Height / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            // The camera's values are scaled by the ratios and shifted by the image's offset on
            // the canvas. Example: view.X = 10, ratioX = 0.5 and a left of 200 put the box at 110.
            Canvas.SetLeft(roiRect, view.X + parms[(int)Constants.FEATURE_ROI_PARAM_LEFT] * ratioX);
            Canvas.SetTop(roiRect, view.Y + parms[(int)Constants.FEATURE_ROI_PARAM_TOP] * ratioY);
            roiRect.Width = parms[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * ratioX;
            roiRect.Height = parms[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * ratioY;
        }

        #endregion

        #region Still image and canvases

        /// <summary>
        /// Four quadrant display is a setting of the camera controls.
        /// </summary>
        public bool DisplayFourQuadrant()
        {
            return controls != null && controls.DisplayFourQuadrant();
        }

        /// <summary>
        /// Shows one measurement canvas, two in HDR dual view, or four in four quadrant display.
        /// </summary>
        public void UpdateNumberOfCanvases()
        {
            // HDR dual view takes precedence: with HdrMultipler at 2 two canvases show even when
            // four quadrant display is on.
            int numCanvases = HdrMultipler == 2 ? 2 : (DisplayFourQuadrant() ? 4 : 1);
            for (int j = 0; j < MeasurementCanvases.Count; j++)
            {
                // Canvases past the count are collapsed rather than removed, so their indexes stay
                // stable for the Uid bookkeeping in DrawMeasurement.
                MeasurementCanvases[j].Visibility = j < numCanvases ? Visibility.Visible : Visibility.Collapsed;
            }
            // Rebinding comes before the redraw because RedrawMeasurements draws only on visible
            // canvases whose Width has been set.
            UpdateMeasurementCanvasBinding();
            RedrawMeasurements();
        }

        /// <summary>
        /// Sizes the still image for the selected zoom: "Fill" fits it to the window, a percentage
        /// scales the ROI.
        /// </summary>
        private void UpdateStillSize(bool keepScroll, string zoom)
        {
            // A null zoom keeps the previous selection, so callers can resize for a new ROI
            // without changing the zoom.
            if (zoom != null)
            {
                selectedZoom = zoom;
            }
            if (selectedZoom == null || selectedZoom == "Fill")
            {
                still.Stretch = Stretch.Uniform;
                // Before the scroller is measured the size is NaN, which lets WPF size the image
                // automatically instead of making it zero.
                still.Width = scroller.ActualWidth > 0 ? scroller.ActualWidth : double.NaN;
                still.Height = scroller.ActualHeight > 0 ? scroller.ActualHeight : double.NaN;
                SetMagnificationText("");
            }
            else
            {
                // Example: "200%" with a 1280 x 1024 ROI sets the image to 2560 x 2048 and shows
                // "2" as the magnification.
                double factor = double.Parse(selectedZoom.TrimEnd('%')) / 100.0;
                still.Stretch = Stretch.Fill;
                still.Width = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * factor;
                still.Height = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * factor;
                SetMagnificationText(factor.ToString());
            }
            // The frames now have the size of the ROI.
            fd.RoiWidth = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            fd.RoiHeight = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            // A new zoom starts at the top-left; keepScroll leaves the user's scroll position in
            // place.
            if (!keepScroll)
            {
                scroller.ScrollToHorizontalOffset(0);
                scroller.ScrollToVerticalOffset(0);
            }
            UpdateMeasurementCanvasBinding();
        }

        private void ClearPreviewScreen()
        {
            still.Source = null;
        }

        /// <summary>
        /// Created once by StartFrameDisplay and reused; its Tick runs on the UI thread.
        /// </summary>
        private System.Windows.Threading.DispatcherTimer frameTimer;
        /// <summary>
        /// Kept so that StartFrameDisplay starts a new grab thread only when no earlier one is
        /// still running.
        /// </summary>
        private System.Threading.Thread frameGrabThread;

        /// <summary>
        /// Starts the camera's stream (which starts the display of the frames and, for a camera,
        /// the thread that grabs them).
        /// </summary>
        public void StartFrameGrabThread()
        {
            cam.StartStream();
            // Setting the flag makes the next timer tick show a frame even before the grab thread
            // has delivered a new one.
            updateStill = true;
        }

        /// <summary>
        /// The frame grab thread: while the camera streams, each frame it gives is copied into
        /// cam.transfer, which the display reads under the same lock. While the stream is stopped
        /// with bIsStream kept (around a setting), the frame call fails at once, so the thread
        /// waits 10 ms before it asks again.
        /// </summary>
        private void GrabFrames()
        {
            // The local buffer is reused between frames and reallocated only when the camera's
            // buffer size changes, for instance after an ROI change.
            byte[] frame = new byte[0];
            FrameDescriptor desc = new FrameDescriptor();
            // The loop ends once the stream flag is cleared, and the thread then exits;
            // StartFrameDisplay starts a fresh one later.
            while (cam.bIsStream)
            {
                if (frame.Length != cam.getBufferSize())
                {
                    frame = new byte[cam.getBufferSize()];
                }
                if (!Api.IsSuccess(Api.GetNextFrame(cam.hCamera, frame.Length, frame, ref desc)))
                {
                    System.Threading.Thread.Sleep(10);
                    continue;
                }
                // Copying under the lock keeps the timer from building a bitmap from a
                // half-written buffer or from one being replaced.
                lock (cam.transfer)
                {
                    // The shared buffer is reallocated only when the frame size differs, so steady
                    // streaming copies without allocating.
                    if (cam.transfer.bits == null || cam.transfer.bits.Length != frame.Length)
                    {
                        cam.transfer.bits = new byte[frame.Length];
                    }
                    Array.Copy(frame, cam.transfer.bits, frame.Length);
                    cam.transfer.hCamera = cam.hCamera;
                    cam.transfer.frameDesc = desc;
                    updateStill = true;
                }
            }
        }

        /// <summary>
        /// Shows the newest image about 30 times a second: an imported image once it is loaded, or
        /// the camera's newest frame (8 bits a pixel, of its ROI's size), which the frame grab
        /// thread fetches while the camera streams.
        /// </summary>
        public void StartFrameDisplay()
        {
            // Only a camera needs the grab thread; an imported image comes from bitmap directly.
            if (cam.IsCamera && (frameGrabThread == null || !frameGrabThread.IsAlive))
            {
                frameGrabThread = new System.Threading.Thread(GrabFrames) { IsBackground = true };
                frameGrabThread.Start();
            }
            // Creating the timer only once means repeated calls restart it without adding a second
            // Tick handler.
            if (frameTimer == null)
            {
                frameTimer = new System.Windows.Threading.DispatcherTimer { Interval = TimeSpan.FromMilliseconds(33) };
                frameTimer.Tick += (s, e) =>
                {
                    // An imported image is shown when flagged or when the screen shows something
                    // else, for instance after ClearPreviewScreen set the source to null.
                    if (!cam.IsCamera && bitmap != null && (updateStill || still.Source != bitmap))
                    {
                        still.Source = bitmap;
                        updateStill = false;
                    }
                    else if (cam.IsCamera && updateStill && cam.transfer.frameDesc.FrameNumber != 0)
                    {
                        lock (cam.transfer)
                        {
                            int width = (int)cam.transfer.frameDesc.RoiWidth;
                            // Gray8 uses one byte per pixel, so the stride equals the width; the
                            // shared buffer must hold at least width x height bytes.
                            still.Source = System.Windows.Media.Imaging.BitmapSource.Create(width, (int)cam.transfer.frameDesc.RoiHeight, 96, 96, PixelFormats.Gray8, null, cam.transfer.bits, width);
                        }
                        updateStill = false;
                    }
                };
            }
            frameTimer.Start();
        }

        public void PlayClick()
        {
            StartFrameGrabThread();
            // Play and Stop are enabled opposite each other, so only the action that changes the
            // state is offered.
            Play.IsEnabled = false;
            Stop.IsEnabled = true;
        }

        public void StopClick()
        {
            cam.StopStream(false);
            Play.IsEnabled = true;
            Stop.IsEnabled = false;
        }

        /// <summary>
        /// Shows (on) or hides the histogram; with toggle it changes to the other state.
        /// </summary>
        public void HistClick(bool on, bool toggle)
        {
            if (toggle)
            {
                // With toggle the passed value is ignored and the stored state is inverted.
                on = !cam.bHistOn;
            }
            cam.bHistOn = on;
            // Without a histogram window only the flag is stored.
            if (cam.hist != null)
            {
                cam.hist.Visibility = on ? Visibility.Visible : Visibility.Collapsed;
            }
        }

        /// <summary>
        /// Shows the focus region box.
        /// </summary>
        public void FocusClick()
        {
            FocusRadioButtonClick();
        }

        private void PreviewCanvas_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            UpdateLabelPositions();
        }

        /// <summary>
        /// Runs after the preview has not been resized for a moment: the overlays follow the new
        /// size.
        /// </summary>
        private void ResizingDone(object sender, System.Timers.ElapsedEventArgs e)
        {
            // Disabling the timer makes this handler run once per pause in resizing.
            resizeTimer.Enabled = false;
            // System.Timers raises Elapsed on a pool thread, so the canvas work is marshalled to
            // the UI thread; Invoke waits until it finishes.
            Dispatcher.Invoke(new System.Action(() =>
            {
                UpdateMeasurementCanvasBinding();
                RedrawMeasurements();
            }));
        }

        private void RoiSize_EditValueChanged(object sender, RoutedEventArgs e)
        {
            // A cleared selection gives null and leaves the ROI unchanged.
            if (RoiSizeDropDown.EditValue != null)
            {
                selectedSize = RoiSizeDropDown.EditValue.ToString();
                RoiSelectionChanged();
            }
        }

        private void ZoomSize_EditValueChanged(object sender, RoutedEventArgs e)
        {
            if (ZoomSize.EditValue != null)
            {
                UpdateStillSize(false, ZoomSize.EditValue.ToString());
            }
        }

        #endregion

        #region Tool bar

        private void Play_ItemClick(object sender, ItemClickEventArgs e)
        {
            PlayClick();
        }

        private void Stop_ItemClick(object sender, ItemClickEventArgs e)
        {
            StopClick();
        }

        private void HistOnOff_ItemClick(object sender, ItemClickEventArgs e)
        {
            HistClick(false, true);
        }

        private void SettingsOnOff_ItemClick(object sender, ItemClickEventArgs e)
        {
            // Flips the settings panel between shown and collapsed.
            controlsContainer.Visibility = controlsContainer.Visibility == Visibility.Visible ? Visibility.Collapsed : Visibility.Visible;
        }

        /// <summary>
        /// Steps the zoom to the next larger (Zoomin) or smaller (ZoomOut) percentage.
        /// </summary>
        private void Zoom_ItemClick(object sender, ItemClickEventArgs e)
        {
            // "Fill" has no position among the percentages, so it is left out of the steps.
            List<string> steps = ZoomSizes.Where(z => z != "Fill").ToList();
            // From "Fill", null or an unknown value the step starts at 100%. Example: steps 25%,
            // 50%, 100%, 200% with "Fill" selected give index 2, and zooming in picks 200%.
            int index = steps.IndexOf(selectedZoom ?? "100%");
            if (index < 0)
            {
                index = steps.IndexOf("100%");
            }
            index += sender == Zoomin ? 1 : -1;
            // The index is clamped so repeated clicks at either end stay on the last step.
            index = Math.Max(0, Math.Min(steps.Count - 1, index));
            UpdateStillSize(false, steps[index]);
            // The buttons are disabled at the ends, matching the clamp above.
            Zoomin.IsEnabled = index < steps.Count - 1;
            ZoomOut.IsEnabled = index > 0;
        }

        private void Capture_ItemClick(object sender, ItemClickEventArgs e)
        {
            (controlsContainer.captureSettings.Content as CaptureImage).CaptureNow();
        }

        private void Annotate_ItemClick(object sender, ItemClickEventArgs e)
        {
            // Only one popup exists at a time; the callback drops the reference on close so the
            // next click creates a new one.
            if (annotationPopup == null)
            {
                annotationPopup = new AnnotationPopup(this);
                annotationPopup.AnnotationClosedCallback = () => annotationPopup = null;
                annotationPopup.Show();
            }
            // Brings the popup to the front whether it was just made or already open.
            annotationPopup.Activate();
        }

        #endregion

        #region Annotations

        private void HandleBeginAnnotatingEvent(object sender, EventArgs e)
        {
            isAnnotating = true;
            // A transparent background makes the whole canvas receive mouse clicks, which a null
            // background does not.
            AnnotationCanvas.Background = Brushes.Transparent;
            AnnotationCanvas.Cursor = annotationCursor;
        }

        private void HandleStopAnnotatingEvent(object sender, EventArgs e)
        {
            isAnnotating = false;
            // A null background lets clicks pass through to the layers below again.
            AnnotationCanvas.Background = null;
            AnnotationCanvas.Cursor = Cursors.Arrow;
        }

        /// <summary>
        /// While annotating, a click places the annotation control's text at that point of the image.
        /// </summary>
        private void AnnotationCanvas_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Clicks place nothing unless annotating is on and an annotation control is set.
            if (!isAnnotating || annotationControl == null)
            {
                return;
            }
            Point p = e.GetPosition(AnnotationCanvas);
            // The position is stored in ROI pixels: the fraction of the canvas times the ROI size.
            // Example: a click at x = 320 on a 640-wide canvas with a 1280-wide ROI stores 640.
            // Max(..., 1) avoids division by zero before layout.
            Annotation annotation = new Annotation
            {
                Text = annotationControl.AnnotationText,
                Colour = NewAnnotationColor,
                Position = new Point(p.X / Math.Max(AnnotationCanvas.ActualWidth, 1) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH],
                                     p.Y / Math.Max(AnnotationCanvas.ActualHeight, 1) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]),
            };
            // Marking the click handled stops it from also reaching this canvas handler, which
            // would otherwise place a second annotation on top.
            annotation.Element.MouseLeftButtonDown += (s, a) =>
            {
                DeselectAnnotations();
                annotation.Selected = true;
                a.Handled = true;
            };
            annotations.Add(annotation);
            AnnotationCanvas.Children.Add(annotation.Element);
            UpdateAnnotationPositions();
            AnnotationPlacedEvent?.Invoke(this, new AnnotationEventArgs { Annotation = annotation });
        }

        private void DeselectAnnotations()
        {
            foreach (Annotation annotation in annotations)
            {
                annotation.Selected = false;
            }
        }

        /// <summary>
        /// Removes the selected annotations from the image.
        /// </summary>
        public void DeleteSelectedAnnotations()
        {
            // The selection is copied with ToList first, because the loop removes items from
            // annotations.
            foreach (Annotation annotation in annotations.Where(a => a.Selected).ToList())
            {
                AnnotationCanvas.Children.Remove(annotation.Element);
                annotations.Remove(annotation);
            }
        }

        /// <summary>
        /// Places each annotation at its image position on the canvas, after a resize, flip or rotation.
        /// </summary>
        public void UpdateAnnotationPositions()
        {
            foreach (Annotation annotation in annotations)
            {
                // ROI pixels become a fraction of the image so the position follows any canvas
                // size.
                double x = annotation.Position.X / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                double y = annotation.Position.Y / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                // A flipped image mirrors the fraction. Example: x = 320 of 1280 is 0.25, flipped
                // 0.75, placed at 480 on a 640-wide canvas.
                if (FlippedHorizontal)
                {
                    x = 1 - x;
                }
                if (FlippedVertical)
                {
                    y = 1 - y;
                }
                Canvas.SetLeft(annotation.Element, x * AnnotationCanvas.ActualWidth);
                Canvas.SetTop(annotation.Element, y * AnnotationCanvas.ActualHeight);
            }
        }

        #endregion

        #region Measurement drawing

        /// <summary>
        /// Every element drawn here has a Uid with one of these prefixes, so a redraw can remove
        /// its own shapes and leave other canvas children alone.
        /// </summary>
        private const string MeasurementUidPrefix = "meas";
        private const string CalibrationUidPrefix = "cal";

        /// <summary>
        /// Draws every measurement (and the calibration line) again on the visible measurement
        /// canvases: a visible shape (DrawUid), a wider invisible shape to grab it (GrabUid), a
        /// handle on each point and the label.
        /// </summary>
        public void RedrawMeasurements()
        {
            if (MeasurementCanvases.Count == 0 || controlsContainer == null)
            {
                return;
            }
            // A copy of CurrentRoiRect is used so that, for a camera, the read from the camera
            // does not overwrite CurrentRoiRect itself.
            float[] roi = (float[])CurrentRoiRect.Clone();
            if (cam.IsCamera)
            {
                FeatureFlags roiFlags = 0;
                cam.GetFeatureFromCamera(Feature.Roi, ref roiFlags, ref roi);
            }
            // The scale is updated only for a positive width and height, so a zero read keeps the
            // previous values and ToCanvas never divides by zero.
            if (roi[2] > 0 && roi[3] > 0)
            {
                roiX = roi[2];
                roiY = roi[3];
            }
            Metrology metrology = controlsContainer.metrology.Content as Metrology;
            double thickness = metrology.LineSize();
            int numCanvases = HdrMultipler == 2 ? 2 : (DisplayFourQuadrant() ? 4 : 1);

            for (int j = 0; j < MeasurementCanvases.Count; j++)
            {
                Canvas canvas = MeasurementCanvases[j];
                // Old shapes are removed from every canvas, including hidden ones, so a canvas
                // that is later collapsed keeps no stale drawing.
                foreach (UIElement old in canvas.Children.OfType<UIElement>().Where(u => u.Uid.StartsWith(MeasurementUidPrefix) || u.Uid.StartsWith(CalibrationUidPrefix)).ToList())
                {
                    canvas.Children.Remove(old);
                }
                // A canvas whose Width is zero or still unset (NaN) has no scale yet, so it is
                // skipped.
                if (j >= numCanvases || canvas.Width == 0 || double.IsNaN(canvas.Width))
                {
                    continue;
                }
                for (int k = 0; k < measurementList.Count; k++)
                {
                    DrawMeasurement(measurementList[k], k, j, canvas, thickness, metrology.LabelFontSize());
                }
                // A calibration line of zero length is not drawn.
                if (activeCalibration != null && activeCalibration.StartPosition != activeCalibration.EndPosition)
                {
                    DrawCalibration(j, canvas, thickness);
                }
            }
            UpdateLabelPositions();
        }

        private Point ToCanvas(Point p, Canvas canvas)
        {
            // Sensor pixels become canvas units: subtract the ROI origin, divide by the ROI size
            // and multiply by the canvas size. Example: origin 100, roiX 1280, canvas width 640
            // and p.X = 740 give 320.
            return new Point((p.X - CurrentRoiRect[0]) / roiX * canvas.Width, (p.Y - CurrentRoiRect[1]) / roiY * canvas.Height);
        }

        private void DrawMeasurement(Measurement m, int k, int j, Canvas canvas, double thickness, double fontSize)
        {
            // Uids encode the measurement index k and, for grab, label and handle elements, the
            // canvas index j, so each canvas's copies can be found separately.
            string uid = MeasurementUidPrefix + k;
            m.DrawUid = uid + "d";
            m.GrabUid[j] = uid + "g" + j;
            m.LabelUid[j] = uid + "l" + j;
            m.LabelLineUid[j] = uid + "ll" + j;
            // Handle Uids for this canvas are rebuilt on every draw so they match only the handles
            // present now.
            m.HandleUids[j].Clear();
            List<Point> points = DefiningPoints(m);
            // A measurement without points keeps its Uids but gets no shapes.
            if (points.Count == 0)
            {
                return;
            }
            List<Point> onCanvas = points.Select(p => ToCanvas(p, canvas)).ToList();

            Shape shape = MakeShape(m, onCanvas, canvas);
            // The same geometry is built twice: a thin visible shape that ignores the mouse, and a
            // wide transparent one that takes the clicks.
            Shape grab = MakeShape(m, onCanvas, canvas);
            // A shape that cannot be built, such as a circle through collinear points, is skipped
            // entirely.
            if (shape == null)
            {
                return;
            }
            shape.Uid = m.DrawUid;
            shape.Stroke = drawBrush;
            shape.StrokeThickness = thickness;
            shape.IsHitTestVisible = false;
            if (m.Type == MeasurementType.Point)
            {
                shape.Fill = drawBrush;
            }
            grab.Uid = m.GrabUid[j];
            grab.Stroke = Brushes.Transparent;
            grab.Fill = m.Type == MeasurementType.Point ? Brushes.Transparent : null;
            // The grab shape is at least 6 units wide, so thin lines stay easy to hit.
            grab.StrokeThickness = Math.Max(thickness * 4, 6);
            grab.Style = (Style)FindResource("MeasurementShapeStyle");
            canvas.Children.Add(shape);
            canvas.Children.Add(grab);

            // An angle is drawn as its two-ray polyline plus an arc between the rays, each with
            // its own visible and grab copy.
            if (m.Type == MeasurementType.Angle && points.Count >= 3)
            {
                m.SecondaryDrawUid = uid + "a";
                m.SecondaryGrabUid[j] = uid + "ag" + j;
                Arc arc = CreateArc(onCanvas[0], onCanvas[1], onCanvas[2]);
                arc.Uid = m.SecondaryDrawUid;
                arc.Stroke = drawBrush;
                arc.StrokeThickness = thickness;
                arc.IsHitTestVisible = false;
                Arc arcGrab = CreateArc(onCanvas[0], onCanvas[1], onCanvas[2]);
                arcGrab.Uid = m.SecondaryGrabUid[j];
                arcGrab.Stroke = Brushes.Transparent;
                arcGrab.StrokeThickness = Math.Max(thickness * 4, 6);
                arcGrab.Style = (Style)FindResource("MeasurementShapeStyle");
                canvas.Children.Add(arc);
                canvas.Children.Add(arcGrab);
            }

            // A point measurement has no handles; its grab shape itself is the target.
            if (m.Type != MeasurementType.Point)
            {
                for (int p = 0; p < onCanvas.Count; p++)
                {
                    // Handles are at least 8 units across and centred on their point by offsetting
                    // half their size.
                    double size = Math.Max(thickness * 4, 8);
                    Ellipse handle = new Ellipse
                    {
                        Width = size,
                        Height = size,
                        Fill = handleBrush,
                        Stroke = Brushes.Transparent,
                        Uid = uid + "h" + j + "_" + p,
                        Style = (Style)FindResource("HandleStyle"),
                    };
                    Canvas.SetLeft(handle, onCanvas[p].X - size / 2);
                    Canvas.SetTop(handle, onCanvas[p].Y - size / 2);
                    m.HandleUids[j].Add(handle.Uid);
                    canvas.Children.Add(handle);
                }
            }

            // Labels appear only for calibrated measurements.
            if (m.ActiveCalibration != null)
            {
                // A default (0,0) origin means none has been set, so the label starts at the first
                // point, relative to the ROI origin.
                if (m.LabelOrigin == default(Point))
                {
                    m.LabelOrigin = new Point(points[0].X - CurrentRoiRect[0], points[0].Y - CurrentRoiRect[1]);
                }
                Label label = new Label
                {
                    Uid = m.LabelUid[j],
                    Content = m.ListDisplay,
                    Foreground = drawBrush,
                    FontSize = fontSize,
                };
                Line leader = new Line { Uid = m.LabelLineUid[j], Stroke = drawBrush, StrokeThickness = Math.Max(thickness / 2, 1), IsHitTestVisible = false };
                // The leader line is added before the label, so the label is drawn on top of it.
                canvas.Children.Add(leader);
                canvas.Children.Add(label);
            }
        }

        /// <summary>
        /// The points that define a measurement, in sensor pixels.
        /// </summary>
        private static List<Point> DefiningPoints(Measurement m)
        {
            switch (m.Type)
            {
                case MeasurementType.Point:
                    return new List<Point> { m.StartPosition };
                case MeasurementType.Line:
                case MeasurementType.CircleRadius:
                case MeasurementType.CircleDiameter:
                    return new List<Point> { m.StartPosition, m.EndPosition };
                default:
                    // Every other type takes its points from Points, copied so that changes to the
                    // returned list do not reach the measurement.
                    return m.Points == null ? new List<Point>() : new List<Point>(m.Points);
            }
        }

        private Shape MakeShape(Measurement m, List<Point> p, Canvas canvas)
        {
            switch (m.Type)
            {
                case MeasurementType.Point:
                    {
                        // A point is a 6 x 6 dot centred on its position.
                        Ellipse e = new Ellipse { Width = 6, Height = 6 };
                        Canvas.SetLeft(e, p[0].X - 3);
                        Canvas.SetTop(e, p[0].Y - 3);
                        return e;
                    }
                case MeasurementType.Line:
                    return new Line { X1 = p[0].X, Y1 = p[0].Y, X2 = p[1].X, Y2 = p[1].Y };
                case MeasurementType.CircleRadius:
                case MeasurementType.CircleDiameter:
                case MeasurementType.CircleThreePoint:
                    {
                        Point center;
                        double radius;
                        if (m.Type == MeasurementType.CircleRadius)
                        {
                            center = p[0];
                            radius = Point.Subtract(p[1], p[0]).Length;
                        }
                        else if (m.Type == MeasurementType.CircleDiameter)
                        {
                            // Example: ends (0,0) and (10,0) give centre (5,0) and radius 5.
                            center = new Point((p[0].X + p[1].X) / 2, (p[0].Y + p[1].Y) / 2);
                            radius = Point.Subtract(p[1], p[0]).Length / 2;
                        }
                        else
                        {
                            // Fewer than three points or collinear points yield null, which
                            // DrawMeasurement treats as nothing to draw.
                            if (p.Count < 3)
                            {
                                return null;
                            }
                            CircleFromThreePoints(p[0], p[1], p[2], out center, out radius);
                            if (double.IsInfinity(radius))
                            {
                                return null;
                            }
                        }
                        // An Ellipse is placed by its top-left corner, so the centre is shifted by
                        // the radius on each axis.
                        Ellipse e = new Ellipse { Width = radius * 2, Height = radius * 2 };
                        Canvas.SetLeft(e, center.X - radius);
                        Canvas.SetTop(e, center.Y - radius);
                        return e;
                    }
                case MeasurementType.Rectangle:
                case MeasurementType.Polygon:
                    // A rectangle is drawn as a closed polygon; polylines and angles remain open.
                    return new Polygon { Points = new PointCollection(p) };
                case MeasurementType.Polyline:
                case MeasurementType.Angle:
                    return new Polyline { Points = new PointCollection(p) };
                default:
                    return null;
            }
        }

        private void DrawCalibration(int j, Canvas canvas, double thickness)
        {
            Point start = ToCanvas(activeCalibration.StartPosition, canvas);
            Point end = ToCanvas(activeCalibration.EndPosition, canvas);
            // Calibration Uids carry no canvas index, so each visible canvas holds elements with
            // the same Uids.
            activeCalibration.LineDrawUid = CalibrationUidPrefix + "d";
            activeCalibration.LineGrabUid = CalibrationUidPrefix + "g";
            activeCalibration.StartPositionDrawUid = CalibrationUidPrefix + "sd";
            activeCalibration.StartPositionGrabUid = CalibrationUidPrefix + "sg";
            activeCalibration.EndPositionDrawUid = CalibrationUidPrefix + "ed";
            activeCalibration.EndPositionGrabUid = CalibrationUidPrefix + "eg";
            canvas.Children.Add(new Line { Uid = activeCalibration.LineDrawUid, X1 = start.X, Y1 = start.Y, X2 = end.X, Y2 = end.Y, Stroke = drawBrush, StrokeThickness = thickness, IsHitTestVisible = false });
            canvas.Children.Add(new Line { Uid = activeCalibration.LineGrabUid, X1 = start.X, Y1 = start.Y, X2 = end.X, Y2 = end.Y, Stroke = Brushes.Transparent, StrokeThickness = Math.Max(thickness * 4, 6), Style = (Style)FindResource("CalibrationLineStyle") });
            // With thickness 1 the grab circle is 8 across and the visible dot 4, centred by
            // offsets of 4 and 2.
            double size = Math.Max(thickness * 4, 8);
            foreach (var end1 in new[] { new { P = start, Draw = activeCalibration.StartPositionDrawUid, Grab = activeCalibration.StartPositionGrabUid, Style = "CalibrationLineStartStyle" },
                                        new { P = end, Draw = activeCalibration.EndPositionDrawUid, Grab = activeCalibration.EndPositionGrabUid, Style = "CalibrationLineEndStyle" } })
            {
                // The visible end dot ignores the mouse; the larger transparent ellipse drawn over
                // it takes the clicks and carries the style for that end.
                Ellipse draw = new Ellipse { Uid = end1.Draw, Width = size / 2, Height = size / 2, Fill = drawBrush, IsHitTestVisible = false };
                Canvas.SetLeft(draw, end1.P.X - size / 4);
                Canvas.SetTop(draw, end1.P.Y - size / 4);
                Ellipse grab = new Ellipse { Uid = end1.Grab, Width = size, Height = size, Fill = Brushes.Transparent, Style = (Style)FindResource(end1.Style) };
                Canvas.SetLeft(grab, end1.P.X - size / 2);
                Canvas.SetTop(grab, end1.P.Y - size / 2);
                canvas.Children.Add(draw);
                canvas.Children.Add(grab);
            }
        }

        #endregion
    }
}
