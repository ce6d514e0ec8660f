/*
 * Manages the region-of-interest workflow of the camera preview: it reads the camera's ROI,
 * sharpness-score and auto ROI limits, shows an editable box over the preview, and turns box edits
 * back into sensor coordinates. LoadPreview reads the limits and the current ROI, fills the size
 * labels, applies saved appearance settings and starts the stream once. It also subscribes to
 * RoiEvents, which carry the box both during and at the end of a drag. Those events are scaled,
 * mapped through ReorientRoi for the current rotation and flips, snapped to the camera's step
 * sizes and then flagged with bSetRoi. The Create*RoiBox methods enter a mode, RemoveRoiBox and
 * RemoveAdoner leave it, and DoFocusOne runs a focus pass with temporary camera changes that it
 * undoes afterwards.
 */
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Docking;
using PixeLINK;
using GarviRia.Models;
using GarviRia.ViewModels;
using GarviRia.Views;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using DevExpress.Xpf.Editors;
using System.Linq;
using System.Linq.Expressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Xml.Serialization;
using System.Management;
using Brushes = System.Windows.Media.Brushes;


namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Preview.xaml
    /// </summary>
    public partial class Preview : UserControl
    {
        /// <summary>
        /// Set the first time LoadPreview runs, so the RoiEvents subscription is added only once
        /// even if the control is loaded again.
        /// </summary>
        private bool roiEventsSubscribed;

        /// <summary>
        /// Runs when the preview loads. If the camera supports ROI, it caches the sensor limits and
        /// the current ROI. It then subscribes once to RoiEvents and applies app-level brush, size
        /// and colour settings before the first full application load. Finally it starts the camera
        /// stream if the camera is not yet initialized.
        /// </summary>
        private void LoadPreview(object sender, RoutedEventArgs e)
        {
            Stopwatch sw = new Stopwatch();
            sw.Start();

            // Enter in the preview goes to roi_KeyDown, which applies the sharpness-score region
            // outside full ROI mode.
            this.KeyDown += roi_KeyDown;
            
            // Everything in this block needs the ROI feature. On a camera without it, the limits,
            // size list and zoom defaults keep whatever values they already had.
            features = cam.GetCameraFeature(Feature.Roi);
            if (features.IsSupported)
            {
                // The limits come from the feature's parameter table, indexed by the same
                // FEATURE_ROI_PARAM_* constants that index the ROI arrays below.
                MaxROIwidth = features.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MaximumValue;
                MaxROIheight = features.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MaximumValue;

                MinROIheight = features.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MinimumValue;
                MinROIwidth = features.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MinimumValue;

                // The sharpness-score region has its own maximum size, which is read only when the
                // camera reports that feature.
                if (cam.FeatureSupported((int)Feature.SharpnessScore))
                {
                    var ssRoiFeature = cam.GetCameraFeature(Feature.SharpnessScore);
                    ssRoiMaxWidth = ssRoiFeature.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MaximumValue;
                    ssRoiMaxHeight = ssRoiFeature.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MaximumValue;
                }

                // The center of the full sensor, for example (640, 512) for a 1280x1024 maximum.
                // CreateRoiBox centers its default box on this point.
                CurrentRoiCenter = new Point(MaxROIwidth / 2f, MaxROIheight / 2f);

                // Reads the ROI the camera is actually using into RoiSizes and copies its four
                // values into CurrentRoiRect. ReorientRoi later uses CurrentRoiRect as the frame
                // size when mirroring.
                cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref RoiSizes);
                Array.Copy(RoiSizes, CurrentRoiRect, 4);

                // Builds the size label as width x height, such as 1280x1024. At 90 or 270 degrees
                // the preview is turned, so the label swaps to 1024x1280 to match what is shown.
                string resolution = string.Format("{0}", RoiSizes[(int)Constants.FEATURE_ROI_PARAM_WIDTH]);
                resolution += "x" + string.Format("{0}", RoiSizes[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]);

                if (Rotation == 90 || Rotation == 270)
                {

                    resolution = string.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]);
                    resolution += "x" + string.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]);

                }



                // Each supported size pair becomes a width x height label, such as 640x480, in
                // StringSizes. SetROIDropdown later matches the current ROI against ROIsizes.
                ROIsizes = getRoiSizes(features);
                StringSizes = new ObservableCollection<string>();
                
                StringSizes.Clear();

                ObservableCollection<string> sizes = new ObservableCollection<string>();

                
                foreach (Pair<int, int> pair in ROIsizes)
                {
                    StringSizes.Add(String.Format(pair.First + "x" + pair.Second));
                }

                // Zoom starts at Fill unless a zoom was already chosen, and the step zoom buttons
                // begin disabled.
                ZoomSizeSettings.ItemsSource = ZoomSizes;

                // selectedSize takes the label of the camera's current ROI, with width and height
                // swapped at 90 or 270 degrees.
                selectedSize = resolution;
                if (selectedZoom == null)
                {
                    selectedZoom = "Fill";
                }
                
                Zoomin.IsEnabled = false;
                ZoomOut.IsEnabled = false;
               
            }

            // bLoading is cleared before the message-hub subscription below is added. The
            // subscription is added only the first time this handler runs.
            bLoading = false;
            e.Handled = true;

            // maxSharpness is the upper bound of sharpness parameter 4 when the camera has the
            // feature, and 1 otherwise.
            var sharpnessCamFeature = cam.GetCameraFeature(Feature.SharpnessScore);
            maxSharpness = sharpnessCamFeature.IsSupported ? (float)sharpnessCamFeature.parameters[4].MaximumValue : 1;

            // The flag keeps the subscription to one per control instance. Without it, every
            // reload would add another handler and each ROI event would be processed more than
            // once.
            if (!roiEventsSubscribed)
            {
            roiEventsSubscribed = true;
            ((App)Application.Current).messageHub.Subscribe<RoiEvents>((m) =>
            {
                // Events from other ROI boxes are ignored. windowId is the id given to the adorner
                // in CreateRoiAdoner.
                if (windowId != m.id)
                {
                    return;
                }


                // Starts from the event's raw box in preview coordinates; the branches below
                // convert it.
                changedRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT] = (float)m.left;
                changedRoi[(int)Constants.FEATURE_ROI_PARAM_TOP] = (float)m.top;
                changedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = (float)m.width;
                changedRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = (float)m.height;
                // For the sharpness-score box, the event is measured on the shown image, so it is
                // mapped back to ROI pixels. For example, a viewport 640 wide over a 1280-wide ROI
                // gives ratioX 0.5. An event left of 420 with viewportCoords.X 100 then becomes
                // (420-100)/0.5 = 640, and a width of 100 becomes 200.
                if (roiRect.isSS)
                {

                    double ratioX = (float)viewportCoords.Width / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    double ratioY = (float)viewportCoords.Height / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];

                    changedRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT] = (float)((m.left - viewportCoords.X) / (double)ratioX);
                    changedRoi[(int)Constants.FEATURE_ROI_PARAM_TOP] = (float)((m.top - viewportCoords.Y) / (double)ratioY);
                    changedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = (float)((m.width) / (double)ratioX);
                    changedRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = (float)((m.height) / (double)ratioY);


                    // Only a finished drag applies the new sharpness region and redraws it.
                    // Intermediate events just update the text fields below.
                    if (m.bDragDone)
                    {
                        SetSharpnessScore();
                        drawSSRoiAdorner();
                        return;
                    }
                }
                else
                {
                    // When a finished drag was a move, the width and height saved during the drag
                    // replace the event's size, except at 90 or 180 degrees. This way a move keeps
                    // the size recorded while dragging.
                    if (m.bDragDone && m.isMove)
                    {
                        if (Rotation != 90 && Rotation != 180)
                        {
                            changedRoi[3] = tempHeight;
                            changedRoi[2] = tempWidth;
                        }
                    }

                    // changedRoi is passed to TransformROI before the drag-finished checks below
                    // read it again.
                    TransformROI(changedRoi);

                    // A finished drag turns the box into a camera-ready ROI. Only the width is
                    // capped at the sensor maximum; the box is then mapped to sensor orientation
                    // and snapped to the step sizes. The wait cursor is set here, and this path
                    // returns without updating the text fields.
                    if (m.bDragDone)
                    {
                        Mouse.OverrideCursor = Cursors.Wait;
                        if (changedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] > MaxROIwidth)
                        {
                            changedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = MaxROIwidth;
                        }

                        // ReorientRoi returns a new array, so changedRoi is replaced rather than
                        // edited.
                        changedRoi = ReorientRoi(changedRoi);

                        // Each value is rounded down to a multiple of the camera's step size. For
                        // example, left 103 with a left step of 4 gives 103 - 3 = 100, and width
                        // 641 with a step of 8 gives 640.
                        changedRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT] = changedRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - (changedRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT] % cam.roiLeftStepSize);
                        changedRoi[(int)Constants.FEATURE_ROI_PARAM_TOP] = changedRoi[(int)Constants.FEATURE_ROI_PARAM_TOP] - (changedRoi[(int)Constants.FEATURE_ROI_PARAM_TOP] % cam.roiTopStepSize);
                        changedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = changedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - (changedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] % cam.roiWidthStepSize);
                        changedRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = changedRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - (changedRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] % cam.roiHeightStepSize);

                        // bSetRoi marks the snapped ROI as ready. Its size is kept in tempWidth
                        // and tempHeight, so a following move-only drag restores it.
                        bSetRoi = true;
                        tempHeight = changedRoi[3];
                        tempWidth = changedRoi[2];
                        return;
                    }
                    else
                    {
                        // While a drag is still in progress, the current size is remembered for
                        // the move case above.
                        if (!m.bDragDone)
                        {
                            tempHeight = changedRoi[3];
                            tempWidth = changedRoi[2];
                        }
                    }
                }
                // Reached only for unfinished drags, because both finished-drag paths return
                // earlier. The fields therefore show mapped but not yet snapped values, as whole
                // numbers.
                left.Text = changedRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT].ToString("F0");
                top.Text = changedRoi[(int)Constants.FEATURE_ROI_PARAM_TOP].ToString("F0");
                width.Text = changedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH].ToString("F0");
                height.Text = changedRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].ToString("F0");
            });
            }
            // Through a DevExpress regular-expression mask, the zoom editor accepts digits with an
            // optional separator and up to two decimals, or the word Fill.
            ZoomSizeSettings.MaskType = MaskType.RegEx;
            ZoomSizeSettings.Mask = @"\d+(\R.\d{0,2})|\Fill";


            // Appearance settings stored on the App object are applied only before the main view's
            // first full load. An empty string leaves the current brush, size or colour unchanged.
            if (!((App)Application.Current).appView.main.loadedOnce)
            {

                // BrushConverter parses the stored colour text into the brushes used for drawing,
                // highlighting and labels.
                if (((App)Application.Current).DrawBrush != string.Empty)
                {
                    drawBrush = (System.Windows.Media.SolidColorBrush)new BrushConverter().ConvertFrom(((App)Application.Current).DrawBrush);
                }
                if (((App)Application.Current).HighlightBrush != string.Empty)
                {
                    highlightBrush = (System.Windows.Media.SolidColorBrush)new BrushConverter().ConvertFrom(((App)Application.Current).HighlightBrush);
                }
                if (((App)Application.Current).LabelBrush != string.Empty)
                {
                    textBrush = (System.Windows.Media.SolidColorBrush)new BrushConverter().ConvertFrom(((App)Application.Current).LabelBrush);
                }
                // A size that fails to parse, or a metrology panel whose content is not a
                // Metrology, silently ends this block. A bad LineSize therefore also skips
                // TextSize.
                try
                {
                    if (((App)Application.Current).LineSize != string.Empty)
                    {
                        (controlsContainer.metrology.Content as Metrology).LineSizeSlider.Value = Double.Parse(((App)Application.Current).LineSize);
                    }

                    if (((App)Application.Current).TextSize != string.Empty)
                    {
                        (controlsContainer.metrology.Content as Metrology).LabelSizeSlider.Value = Double.Parse(((App)Application.Current).TextSize);
                    }
                }
                catch
                {
                }

                // An annotation colour that ColorTranslator cannot parse falls back to opaque red.
                if (((App)Application.Current).AnnotationColour != string.Empty)
                {
                    try
                    {
                        var c = System.Drawing.ColorTranslator.FromHtml(((App)Application.Current).AnnotationColour);
                        NewAnnotationColor = Color.FromArgb(c.A, c.R, c.G, c.B);

                    }
                    catch
                    {
                        NewAnnotationColor = Color.FromArgb((byte)255, (byte)255, (byte)0, (byte)0);
                    }
                }
            }


            // cameraInitialized makes the stream start once per camera object. On the first
            // application load, the app is also normalized and marked as loaded, which stops the
            // settings block above from running again.
            if (!cam.cameraInitialized)
            {
                cam.cameraInitialized = true;
                cam.StartStream();
                if (!((App)Application.Current).appView.main.loadedOnce)
                {
                    ((App)Application.Current).NormalizeApp();
                    ((App)Application.Current).appView.main.loadedOnce = true;

                }
               
                // Exceptions from closing the splash or stopping its timer are ignored, so the
                // preview still finishes loading.
                try
                {
                    ((App)Application.Current).CloseSplash();
                    ((App)Application.Current).StopTimer();

                }
                catch
                {
                }
            }



            sw.Stop();


        }

        /// <summary>
        /// Applies ReorientRoi to a five-value sharpness-score region: the first four values are
        /// reoriented and the fifth is copied unchanged.
        /// </summary>
        private float[] ReorientSSRoi(float[] roi)
        {
            float[] updatedRoi = new float[5];

            var coords = new float[]
            {
                roi[(int)Constants.FEATURE_ROI_PARAM_LEFT],
                roi[(int)Constants.FEATURE_ROI_PARAM_TOP],
                roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH],
                roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]
            };

            coords = ReorientRoi(coords);


            updatedRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT] = coords[(int)Constants.FEATURE_ROI_PARAM_LEFT];
            updatedRoi[(int)Constants.FEATURE_ROI_PARAM_TOP] = coords[(int)Constants.FEATURE_ROI_PARAM_TOP];
            updatedRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = coords[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            updatedRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = coords[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            updatedRoi[4] = roi[4];
            return updatedRoi;
        }

        /// <summary>
        /// Maps a box drawn on the rotated and flipped preview back to the sensor frame, using
        /// CurrentRoiRect's width and height as the frame size. Mirroring an axis turns a start
        /// into frame minus start minus length. Rotating by 90 or 270 swaps left with top and width
        /// with height. Any rotation other than 0, 90, 180 or 270 returns all zeros.
        /// </summary>
        private float[] ReorientRoi(float[] roi)
        {
            var buff = new float[4];
            

            float rotation = Rotation;
            bool flippedH = FlippedHorizontal;
            bool flippedV = FlippedVertical;

            // the entire set of combinations for rotation and both flipped states
            // makes for a *really* long switch statement so instead it's been broken
            // in 4 X and Y axis translations


            if (rotation == 0)
            {
                // For example, a frame width of 1280 with left 100 and width 200 gives left 1280 -
                // 100 - 200 = 980, the same box measured from the other edge.
                if (flippedH && !flippedV)
                {
                    // rotation 0, flipped horizontal, not flipped vertical
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = roi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (flippedV && !flippedH)
                {
                    // rotation 0, flipped vertical, not flipped horizontal
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (flippedV && flippedH)
                {
                    // rotation 0, flipped vertical, flipped horizontal
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else
                {
                    // rotation 0, not flipped vertical, not flipped horizontal
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = roi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
            }
            else if (rotation == 90)
            {

                // At 90 degrees the axes swap in all four flip cases: the result's width is the
                // input height and its height is the input width. Only the mirrored terms differ
                // between the cases.
                if (flippedH && !flippedV)
                {
                    // rotation 90, flipped horizontal, not flipped vertical
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = roi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (!flippedH && flippedV)
                {
                    // rotation 90, flipped vertical, not flipped horizontal                
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (flippedH && flippedV)
                {
                    // rotation 90, flipped vertical, flipped horizontal             
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = roi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else
                {
                    // rotation 90, not flipped vertical, not flipped horizontal                   
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    // For example, left 100, top 50, width 200 and height 300 with a frame height
                    // of 1024 give left 50, top 1024 - 100 - 200 = 724, width 300 and height 200.
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
            }
            else if (rotation == 180)
            {

                // At 180 degrees the sizes are kept. A horizontal flip alone mirrors only the top,
                // a vertical flip alone mirrors only the left, both flips together leave the box
                // as is, and no flip mirrors both axes.
                if (flippedH && !flippedV)
                {
                    // rotation 180, flipped horizontal, not flipped vertical       
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (!flippedH && flippedV)
                {
                    // rotation 180, flipped vertical, not flipped horizontal     
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = roi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (flippedH && flippedV)
                {
                    // rotation 180, flipped vertical, flipped horizontal      
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = roi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else
                {
                    // rotation 180, not flipped vertical, not flipped horizontal         
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
            }
            else if (rotation == 270)
            {

                // At 270 degrees the axes swap as they do at 90, with the mirrored terms arranged
                // differently for each flip case.
                if (flippedH && !flippedV)
                {
                    // rotation 270, flipped horizontal, not flipped vertical                  

                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (!flippedH && flippedV)
                {
                    // rotation 270, flipped vertical, not flipped horizontal    
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = roi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (flippedH && flippedV)
                {
                    // rotation 270, flipped vertical, flipped horizontal   
                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roi[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else
                {

                    //all false                    

                    buff[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roi[(int)Constants.FEATURE_ROI_PARAM_TOP] - roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_TOP] = roi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    buff[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }

            }


            // buff is a fresh array and roi is only read, so the caller's input is left unchanged.
            return buff;
        }






        /// <summary>
        /// Enters full ROI mode. Any measurement is cancelled and flip and rotate are locked. The
        /// camera is then switched to the whole sensor so the box can be placed anywhere, and the
        /// box starts either from the previous ROI or from a centered 60% default. The previous ROI
        /// is kept in oldRoi.
        /// </summary>
        private void CreateRoiBox()
        {
            showRoiBox = true;
            (controlsContainer.metrology.Content as Metrology).CancelMeasurement();
            (controlsContainer.metrology.Content as Metrology).DeactivateTools();

            controls.ImageFlip.IsEnabled = false;
            controls.ImageRotate.IsEnabled = false;

            RoiValues.Visibility = Visibility.Visible;
            RoiSizeDropDown.IsEnabled = false;

            roiBox.RoiType = CanvasRoiBoxType.Roi;

            RedrawRoiBox(true);
            RoiControls.Visibility = Visibility.Visible;
            // Four slots hold left, top, width and height of the ROI the camera is using now.
            int paramCount = 4; // number of parameters in the roi settings
            oldRoi = new float[paramCount];
            // get the old ROI setting

            FeatureFlags flags = 0;
      
            // If the current ROI cannot be read, the method stops here with the box shown, the
            // camera unchanged and zoom untouched.
            if (!Api.IsSuccess(Api.GetFeature(cam.hCamera, Feature.Roi, ref flags, ref paramCount, oldRoi)))
            {
                return;
            }

            RoiRadioButtonsAll.IsEnabled = true;
            RoiRadioButtonsFocus.IsEnabled = true;

            // The limits go into the shared min/max fields, which focus and auto modes overwrite
            // with their own limits. The camera ROI is then set to the full-size rectangle at the
            // minimum offsets.
            CameraFeature roiConstraints = cam.GetCameraFeature(Feature.Roi);

            maxWidth = roiConstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MaximumValue;
            maxHeight = roiConstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MaximumValue;
            minWidth = roiConstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MinimumValue;
            minHeight = roiConstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MinimumValue;
            maxLeft = roiConstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_LEFT].MaximumValue;
            maxTop = roiConstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_TOP].MaximumValue;
            minLeft = roiConstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_LEFT].MinimumValue;
            minTop = roiConstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_TOP].MinimumValue;
            CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_LEFT] = minLeft;
            CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_TOP] = minTop;
            CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = maxWidth;
            CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = maxHeight;

            // Setting the full-size ROI changes the frame, so the effects bitmap and the crosshair
            // layout are refreshed right after.
            cam.SetFeature(Feature.Roi, CurrentRoiRect, false, FeatureFlags.Manual);

            (controlsContainer.Effects.Content as Effects).UpdateBitmap();

            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);

            // If the old ROI was already full size, the box defaults to 60% of the sensor around
            // CurrentRoiCenter. For example, 1280x1024 with center (640, 512) gives left 640 - 384
            // = 256, top 512 - 307.2 ≈ 205, width 768 and height 614. If that falls below the
            // camera minimum, the old ROI is used as is.
            if (maxWidth == oldRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] && maxHeight == oldRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT])
            {
                roiBox.Top = (float)Math.Round(CurrentRoiCenter.Y - maxHeight * 0.6 / 2.0f);
                roiBox.Left = (float)Math.Round(CurrentRoiCenter.X - maxWidth * 0.6 / 2.0f);
                roiBox.Height = (float)Math.Round(oldRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * 0.6f);
                roiBox.Width = (float)Math.Round(oldRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * 0.6f);
                if (roiBox.Width < cam.GetFeature2((int)Feature.Roi).parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MinimumValue || roiBox.Height < cam.GetFeature2((int)Feature.Roi).parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MinimumValue)
                {
                    roiBox.Left = oldRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    roiBox.Width = oldRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    roiBox.Top = oldRoi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    roiBox.Height = oldRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }

            }
            else
            {
                // Otherwise the box starts exactly on the old ROI, so the user edits the current
                // region.
                roiBox.Top = oldRoi[(int)Constants.FEATURE_ROI_PARAM_TOP];
                roiBox.Left = oldRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                roiBox.Height = oldRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                roiBox.Width = oldRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            }

            //Temporarily disabling zoom because we don't have the ability to center on the ROI.
            oldZoom = selectedZoom;
            // Zoom is forced to Fill and locked while the box is shown; oldZoom keeps the previous
            // choice.
            selectedZoom = "Fill";
            ZoomSize.IsEnabled = false;
            // The box is redrawn again now that the camera is at full size, followed by the
            // measurements and the still-size display.
            RedrawRoiBox(true);
            RedrawMeasurements();
            UpdateStillSize(false, null);
        }



        /// <summary>
        /// Enters sharpness-score region mode. Measurement tools are deactivated, and flip, rotate
        /// and the Roi button are locked. The box is then placed on the camera's current sharpness
        /// region, and the camera ROI itself is left unchanged.
        /// </summary>
        public void CreateFocusRoiBox()
        {
            Roi.IsEnabled = false;
            (controlsContainer.metrology.Content as Metrology).CancelMeasurement();
            (controlsContainer.metrology.Content as Metrology).DeactivateTools();

            controls.ImageFlip.IsEnabled = false;
            controls.ImageRotate.IsEnabled = false;

            RoiValues.Visibility = Visibility.Visible;
            RoiSizeDropDown.IsEnabled = true;

            showRoiBox = true;
            roiBox.RoiType = CanvasRoiBoxType.FocusRoi;

            RoiRadioButtonsAll.IsEnabled = true;
            RoiRadioButtonsFocus.IsEnabled = true;
           

            // These limits come from the sharpness-score feature and replace the full-ROI limits
            // in the shared fields.
            CameraFeature camconstraints = new CameraFeature();
            Api.GetCameraFeatures(cam.hCamera, Feature.SharpnessScore, ref camconstraints);
            maxWidth = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MaximumValue;
            maxHeight = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MaximumValue;
            minWidth = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MinimumValue;
            minHeight = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MinimumValue;
            maxLeft = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_LEFT].MaximumValue;
            maxTop = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_TOP].MaximumValue;
            minLeft = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_LEFT].MinimumValue;
            minTop = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_TOP].MinimumValue;


            // Five values are read for the sharpness region; only the first four place the box.
            int paramCount = 5; // number of parameters in the roi settings
            oldRoi = new float[paramCount];
            FeatureFlags flags = 0;
            Api.GetFeature(cam.hCamera, Feature.SharpnessScore, ref flags, ref paramCount, oldRoi);
            roiBox.Top = oldRoi[(int)Constants.FEATURE_ROI_PARAM_TOP];
            roiBox.Left = oldRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
            roiBox.Height = oldRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            roiBox.Width = oldRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            RedrawRoiBox(true);

        }

        /// <summary>
        /// Enters auto ROI mode the same way as the sharpness mode, but uses the AutoRoi feature's
        /// limits and current region, which is kept in oldAutoRoi.
        /// </summary>
        public void CreateAutoRoiBox()
        {

            Roi.IsEnabled = false;
            (controlsContainer.metrology.Content as Metrology).CancelMeasurement();
            (controlsContainer.metrology.Content as Metrology).DeactivateTools();

            controls.ImageFlip.IsEnabled = false;
            controls.ImageRotate.IsEnabled = false;

            RoiValues.Visibility = Visibility.Visible;
            RoiSizeDropDown.IsEnabled = true;

            showRoiBox = true;
            roiBox.RoiType = CanvasRoiBoxType.AutoRoi;

            RoiRadioButtonsAll.IsEnabled = true;
            RoiRadioButtonsFocus.IsEnabled = true;
           

            CameraFeature camconstraints = new CameraFeature();
            Api.GetCameraFeatures(cam.hCamera, Feature.AutoRoi, ref camconstraints);
            maxWidth = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MaximumValue;
            maxHeight = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MaximumValue;
            minWidth = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MinimumValue;
            minHeight = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MinimumValue;
            maxLeft = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_LEFT].MaximumValue;
            maxTop = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_TOP].MaximumValue;
            minLeft = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_LEFT].MinimumValue;
            minTop = camconstraints.parameters[(int)Constants.FEATURE_ROI_PARAM_TOP].MinimumValue;
            int paramCount = 5;
            oldAutoRoi = new float[4];
            FeatureFlags flags = 0;
            Api.GetFeature(cam.hCamera, Feature.AutoRoi, ref flags, ref paramCount, oldAutoRoi);
            roiBox.Top = oldAutoRoi[(int)Constants.FEATURE_ROI_PARAM_TOP];
            roiBox.Left = oldAutoRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
            roiBox.Height = oldAutoRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            roiBox.Width = oldAutoRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            RedrawRoiBox(true);
        }

        /// <summary>
        /// Leaves any ROI mode. The box type returns to Temporary and the value panel is hidden.
        /// Flip, rotate, the Roi button, the radio buttons and the size dropdown are enabled again,
        /// and then the preview is cleared and redrawn without the box.
        /// </summary>
        public void RemoveRoiBox()
        {
            roiBox.RoiType = CanvasRoiBoxType.Temporary;

            RoiValues.Visibility = System.Windows.Visibility.Hidden;
            controls.ImageFlip.IsEnabled = true;
            controls.ImageRotate.IsEnabled = true;
            RoiSizeDropDown.IsEnabled = true;
            Roi.IsEnabled = true;
            RoiRadioButtonsAll.IsEnabled = true;
            RoiRadioButtonsFocus.IsEnabled = true;
            if (RoiRadioButtonSelected)
            {

                RoiSizeDropDown.IsEnabled = true;

            }
            else
            {
                RoiSizeDropDown.IsEnabled = true;
            }


            showRoiBox = false;


            ClearPreviewScreen();

            RedrawRoiBox(true);

        }

        /// <summary>
        /// Handles the Roi button by toggling the box for the selected mode. In Roi mode a second
        /// click goes through Cancel_Click, while focus and auto modes leave through RemoveRoiBox.
        /// The metrology panel is disabled on every click.
        /// </summary>
        private void bROI_ItemClick(object sender, ItemClickEventArgs e)
        {
            if (RoiRadioButtonSelected)
            {
                if (!showRoiBox)
                {

                    // An open annotation popup is closed before the ROI box takes over the
                    // preview.
                    if (annotationPopup != null)
                    {
                        annotationPopup.Close();
                    }
                    CreateRoiBox();

                }
                else
                {
                    Cancel_Click(sender, e);
                }
            }
            else if (FocusRadioButtonSelected)
            {
                if (!showRoiBox)
                {
                    CreateFocusRoiBox();
                }
                else
                {
                    RemoveRoiBox();
                }
            }
            else
            {
                if (AutoRadioButtonSelected)
                {
                    if (!showRoiBox)
                    {
                        CreateAutoRoiBox();
                    }
                    else
                    {
                        RemoveRoiBox();
                    }

                }
            }

            (controlsContainer.metrology.Content as Metrology).MetrologyStuff.IsEnabled = false;

        }

        /// <summary>
        /// Runs when the mode radio selection changes. It toggles the focus or auto box like
        /// bROI_ItemClick but leaves the box alone in Roi mode, then refreshes the size dropdown
        /// for the current mode.
        /// </summary>
        public void RoiRadioClicked()
        {
            if (FocusRadioButtonSelected)
            {
                if (!showRoiBox)
                {
                    CreateFocusRoiBox();
                }
                else
                {
                    RemoveRoiBox();
                }
            }
            else
            {
                if (AutoRadioButtonSelected)
                {
                    if (!showRoiBox)
                    {
                        CreateAutoRoiBox();
                    }
                    else
                    {
                        RemoveRoiBox();
                    }

                }
            }

            SetROIDropdown();

        }

        /// <summary>
        /// When RoiMode is not Roi, Enter applies the sharpness-score region. In Roi mode Enter is
        /// marked handled but changes nothing. Keys are ignored while no ROI adorner exists.
        /// </summary>
        private void roi_KeyDown(object sender, KeyEventArgs e)
        {
            if (roiRect == null)
                return;

            if (e.Key == Key.Return)
            {
                Mouse.OverrideCursor = Cursors.Wait;
                if (RoiMode != FuncState.Roi)
                {
                    SetSharpnessScore();
                }

                Mouse.OverrideCursor = null;
                e.Handled = true;
            }
        }

        /// <summary>
        /// Keeps the size dropdown in step with the active box. In Roi mode it rereads the camera
        /// ROI into CurrentRoiRect and sets selectedSize to its label, swapped at 90 or 270
        /// degrees. It then has the controls reconcile frame rate and exposure for that size.
        /// </summary>
        public void SetROIDropdown()
        {

            string resolution = "";
            if (RoiRadioButtonSelected)
            {
                cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref CurrentRoiRect);




                resolution = string.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]);
                resolution += "x" + string.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]);

                if (Rotation == 90 || Rotation == 270)
                {

                    resolution = string.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]);
                    resolution += "x" + string.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]);

                }



                Pair<int, int> myPair = new Pair<int, int>
                {
                    First = (int)CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH],
                    Second = (int) CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]
                };

                var currentROIsetting = ROIsizes.Where(p => p.First == myPair.First && p.Second == myPair.Second)
                    .FirstOrDefault();

                // The flag is set before selectedSize changes, so it is already true for anything
                // that reacts to that change.
                bSetByROIAdoner = true;

                selectedSize = resolution;


                controls.ReconcileFrameRate(true);
                controls.ReconcileExposure(true);
                
            }
            else
            {
                // For focus and auto boxes, the label comes from the width and height text fields,
                // for example 200x150. The EditValueChanged handler is detached while selectedSize
                // changes and reattached afterwards, so RoiSize_EditValueChanged does not run for
                // this update.
                if (roiBox.RoiType == CanvasRoiBoxType.FocusRoi || roiBox.RoiType == CanvasRoiBoxType.AutoRoi)
                {
                    RoiSizeDropDown.EditValueChanged -= new RoutedEventHandler(RoiSize_EditValueChanged);
                    
                    resolution = string.Format("{0}", width.Text);
                    resolution += "x" + string.Format("{0}", height.Text);
                    selectedSize = resolution;
                    RaisePropertyChanged("StringSizes");
                    RoiSizeDropDown.EditValueChanged += new RoutedEventHandler(RoiSize_EditValueChanged);

                }
            }

        }

        /// <summary>
        /// Tears down the draggable adorner. It re-enables flip, rotate and zoom and unchecks both
        /// focus ROI choices. It then removes the adorner from the canvas, hides it and drops the
        /// reference, after which roi_KeyDown ignores keys.
        /// </summary>
        public void RemoveAdoner()
        {
            controls.ImageFlip.IsEnabled = true;
            controls.ImageRotate.IsEnabled = true;

            if (focus.ChoiseROI.IsChecked == true)
            {
                focus.ChoiseROI.IsChecked = false;
            }

            if (focus.ChoiseROI1.IsChecked == true)
            {
                focus.ChoiseROI1.IsChecked = false;
            }

            this.PreviewCanvas.Children.Remove(roiRect);
            ZoomSize.IsEnabled = true;
            if (roiRect != null)
            {
                roiRect.Visibility = Visibility.Hidden;
            }

            RoiValues.Visibility = System.Windows.Visibility.Hidden;
            roiRect = null;
        }

        /// <summary>
        /// Creates the draggable ROI adorner from the DesignerItemTemplate resource. Its id is the
        /// current time as text. Copying that id to windowId makes the RoiEvents handler accept
        /// only this adorner's messages.
        /// </summary>
        public void CreateRoiAdoner()
        {
            roiRect = new ConstrainROI
            {




                Template = (ControlTemplate)FindResource("DesignerItemTemplate"),

                id = DateTime.Now.ToString(),

            };

            windowId = roiRect.id;



            roiRect.Visibility = Visibility.Visible;
            PreviewCanvas.Children.Add(roiRect);



        }

        /// <summary>
        /// Runs one focus pass. Optional speedups (more gain with less exposure, binning,
        /// decimation) are applied first and undone afterwards, and the original pixel addressing
        /// is restored at the end. The call blocks on a modal wait window, and the elapsed time is
        /// shown in the auto panel.
        /// </summary>
        public void DoFocusOne(Control position, Slider FocusSlider, bool bManual = false)
        {
            ReturnCode breturn;

            // The pixel addressing is saved before any binning or decimation, so it can be put
            // back after the pass whichever options ran.
            Models.PixelAddressing prevPixelAddessing = cam.GetPixelAddressing();

            if (ExpGainForFocus)
            {
                BumpGainReduceExp(true);
            }

            if (BinningForFocus)
            {

                AddPixelAddressing(true, PixelAddressingMode.Bin);
            }

            if (DecimationForFocus)
            {
                AddPixelAddressing(true, PixelAddressingMode.Decimate);
            }

            Mouse.OverrideCursor = Cursors.AppStarting;

            System.Diagnostics.Stopwatch sw = new Stopwatch();
            sw.Start();
            // Focusparms are sent with OnePush for an automatic pass, or with Manual when bManual
            // is true. The return code is logged either way.
            if (!bManual)
            {
                breturn = cam.SetFeature(Feature.Focus, Focusparms, true, FeatureFlags.OnePush);
            }
            else
            {
                breturn = cam.SetFeature(Feature.Focus, Focusparms, true, FeatureFlags.Manual);
            }
            ((App)Application.Current).logger.MyLogFile("set focus ", string.Format("rc {0} ", breturn));

            // Places the wait window 60 units right of and below the given control. PointToScreen
            // yields device pixels, and TransformFromDevice converts them to the
            // device-independent units that a window's Top and Left use.
            Point localPosition = position.PointToScreen(new Point(0, 0));
            Point absolutePosition = PresentationSource.FromVisual(this)
                .CompositionTarget
                .TransformFromDevice
                .Transform(localPosition);

            WaitOperation wait = new WaitOperation(Feature.Focus, cam, FocusSlider, null)
            {
                Title = "Auto Focus",
                Top = absolutePosition.Y + 60,
                Left = absolutePosition.X + 60
            };
            // ShowDialog blocks until the wait window closes. The measured time therefore covers
            // the whole focus operation, and the cleanup below runs only afterwards.
            wait.ShowDialog();


            sw.Stop();
            Mouse.OverrideCursor = null;
            auto.FocusTime.Text = sw.ElapsedMilliseconds.ToString() + " millisecs";

            // Each temporary change is reversed by the same call with false, checked against the
            // same flags as before the pass.
            if (ExpGainForFocus)
            {
                BumpGainReduceExp(false);
            }

            if (BinningForFocus)
            {

                AddPixelAddressing(false, PixelAddressingMode.Bin);
            }

            if (DecimationForFocus)
            {
                AddPixelAddressing(false, PixelAddressingMode.Decimate);
            }
            // Restoring the saved addressing last puts back the original mode, even when both
            // binning and decimation were added.
            cam.SetPixelAddressing(prevPixelAddessing, true);



            // A focus adorner that is still shown is removed, and then the focus slider, Roi
            // button, size dropdown and zoom are refreshed and re-enabled.
            if (roiRect != null)
            {
                RemoveAdoner();
            }

            if (auto != null)
                auto.ShowFocusSliderValue();


            Roi.IsEnabled = true;
            cam.preview.RoiSizeDropDown.IsEnabled = true;
            cam.preview.ZoomSize.IsEnabled = true;

        }

    }
}
