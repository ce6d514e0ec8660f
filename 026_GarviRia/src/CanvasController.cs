/*
 * Keeps four WPF preview canvases in step so that an element drawn on canvas 0 can be repeated on
 * the others, and places a parallel list of export canvases the same way. The constructor fixes
 * the index order of the four canvases, and size, margin and binding changes are applied to all
 * four in a loop. AssociateTransforms reads rotation, flips, ROI, HDR and four-quadrant state from
 * the camera preview. From these it offsets canvases 1 to 3 from canvas 0 and gives every canvas
 * one shared render transform. AddChild puts an element on canvas 0 and XAML-cloned copies on the
 * other canvases the current mode uses, ClearCanvas strips every child not marked "still", and
 * GetCanvasIndex maps an event sender back to its index.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Shapes;

namespace GarviRia
{
    /// <summary>
    /// Holds no state besides the two canvas lists and the camera container. Every method assumes
    /// the four canvases given to the constructor, and AssociateTransforms also assumes
    /// exportCanvas has at least four entries, since it indexes 0 to 3.
    /// </summary>
    public class CanvasController
    {
        /// <summary>
        /// Kept by reference to the caller's list, so whatever that list holds when
        /// AssociateTransforms runs is what gets positioned; only entries 0 to 3 are used.
        /// </summary>
        private List<Canvas> exportCanvas;
        /// <summary>
        /// Index order comes from the constructor's argument order and is the numbering that
        /// GetCanvasIndex returns and AssociateTransforms relies on.
        /// </summary>
        private List<Canvas> canvas = new List<Canvas>();
        /// <summary>
        /// Source of the live preview state: rotation, flips, ROI, HdrMultipler and four-quadrant
        /// mode. It is read on every AssociateTransforms and AddChild call, so results follow the
        /// camera's state at call time.
        /// </summary>
        private CameraContainer cam;


        public CanvasController(CameraContainer cameraContainer, Canvas canvasZero, Canvas canvasOne, Canvas canvasTwo, Canvas canvasThree, List<Canvas> exportCanvas)
        {
            // Added in this order so canvasZero is index 0 and canvasThree index 3; nothing here
            // checks for null or repeated canvases.
            canvas.Add(canvasZero);
            canvas.Add(canvasOne);
            canvas.Add(canvasTwo);
            canvas.Add(canvasThree);
            this.exportCanvas = exportCanvas;
            cam = cameraContainer;

        }

        /// <summary>
        /// Sets one layout size on the four preview canvases and leaves export canvases untouched.
        /// ActualWidth and ActualHeight, which AssociateTransforms reads, change only after WPF's
        /// next layout pass, not at this call.
        /// </summary>
        public void UpdateCanvasDimentions(double width, double height)
        {
            for (int iter = 0; iter < canvas.Count; iter++)
            {
                canvas[iter].Width = width;
                canvas[iter].Height = height;
            }
        }


        /// <summary>
        /// Gives all four preview canvases one margin; export canvases are not changed.
        /// </summary>
        public void UpdateCanvasMargins(double left, double top, double right, double bottom)
        {
            for (int iter = 0; iter < canvas.Count; iter++)
            {
                canvas[iter].Margin = new Thickness(left, top, right, bottom);
            }
        }

        /// <summary>
        /// Applies the same Binding object to the given property on each canvas; each SetBinding
        /// call creates its own binding expression, so the four canvases update separately from one
        /// source.
        /// </summary>
        public void UpdateBinding(DependencyProperty dp, Binding b)
        {
            for (int iter = 0; iter < canvas.Count; iter++)
            {
                BindingOperations.SetBinding(canvas[iter], dp, b);
            }
        }

        /// <summary>
        /// Puts canvas 0 at (leftShift, topShift) and offsets canvases 1 to 3 from it by rotation,
        /// flips and preview mode, then copies those offsets onto export canvases 1 to 3. Export
        /// canvas 0 gets its own correction, which is nonzero only at 90 and 270 degrees. Every
        /// canvas receives the same measurementTransformGroup instance with a centred origin, so a
        /// later change to that transform affects all eight. Angles other than 0, 90, 180 and 270
        /// leave every offset at its default.
        /// </summary>
        public void AssociateTransforms(double leftShift, double topShift, Point origin, System.Windows.Media.Transform measurementTransformGroup)
        {
            // Read once up front so every branch below works from one consistent snapshot of the
            // preview state.
            double currentAngle = cam.preview.Rotation;
            bool flipped = cam.preview.FlippedHorizontal;
            bool flippedVertical = cam.preview.FlippedVertical;
            // ROI width and height divided by horizontalPA and verticalPA; only their comparison
            // is used, to tell a wider-than-tall ROI from a taller or square one.
            float currentWidthROI = (float)cam.preview.CurrentRoiRect[Constants.FEATURE_ROI_PARAM_WIDTH] / (float)cam.preview.horizontalPA;
            float currentHeightROI = (float)cam.preview.CurrentRoiRect[Constants.FEATURE_ROI_PARAM_HEIGHT] / (float)cam.preview.verticalPA;

            double exportXShift = 0.0;
            double exportYShift = 0.0;

            // At 0 and 180 degrees the export canvas needs no shift; all four flip branches leave
            // both shifts at zero.
            if (currentAngle == 0)
            {
                if (!flipped && !flippedVertical)
                {
                    exportXShift = 0;
                    exportYShift = 0;
                }
                if (flipped && !flippedVertical)
                {
                    exportXShift = 0;
                    exportYShift = 0;
                }
                if (!flipped && flippedVertical)
                {
                    exportXShift = 0;
                    exportYShift = 0;
                }
                if (flipped && flippedVertical)
                {
                    exportXShift = 0;
                    exportYShift = 0;
                }
            }
            else if (currentAngle == 90)
            {
                // At 90 degrees the export canvas is shifted by half the gap between its height
                // and width, with the sign set by the ROI's shape. The flip branches below repeat
                // the same values, so flips do not change the result. Example: a 1000 by 600
                // export canvas gives a gap of 400 and a half of 200. A wider ROI then yields
                // exportXShift -200 and exportYShift 200, which the negation further down turns
                // into Left 200 and Top -200.
                if (!flipped && !flippedVertical)
                {
                    if (currentWidthROI > currentHeightROI)
                    {
                        exportXShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                        exportYShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                    }
                    else if (currentWidthROI <= currentHeightROI)
                    {
                        // A taller or square ROI reverses both signs: with the same 1000 by 600
                        // canvas, the export canvas ends at Left -200 and Top 200.
                        exportXShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                        exportYShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                    }

                }
                if (flipped && !flippedVertical)
                {
                    if (currentWidthROI > currentHeightROI)
                    {
                        exportXShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                        exportYShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                    }
                    else if (currentWidthROI <= currentHeightROI)
                    {
                        exportXShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                        exportYShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                    }
                }
                if (!flipped && flippedVertical)
                {
                    if (currentWidthROI > currentHeightROI)
                    {
                        exportXShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                        exportYShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                    }
                    else if (currentWidthROI <= currentHeightROI)
                    {
                        exportXShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                        exportYShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                    }
                }
                if (flipped && flippedVertical)
                {
                    if (currentWidthROI > currentHeightROI)
                    {
                        exportXShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                        exportYShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                    }
                    else if (currentWidthROI <= currentHeightROI)
                    {
                        exportXShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                        exportYShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                    }
                }
            }
            else if (currentAngle == 180)
            {
                if (!flipped && !flippedVertical)
                {
                    exportXShift = 0;
                    exportYShift = 0;
                }
                if (flipped && !flippedVertical)
                {
                    exportXShift = 0;
                    exportYShift = 0;
                }
                if (!flipped && flippedVertical)
                {
                    exportXShift = 0;
                    exportYShift = 0;
                }
                if (flipped && flippedVertical)
                {
                    exportXShift = 0;
                    exportYShift = 0;
                }
            }
            else if (currentAngle == 270)
            {
                // 270 degrees uses exactly the same shifts as 90 degrees, including the choice by
                // ROI shape and the flip cases having no effect.
                if (!flipped && !flippedVertical)
                {
                    if (currentWidthROI > currentHeightROI)
                    {
                        exportXShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                        exportYShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                    }
                    else if (currentWidthROI <= currentHeightROI)
                    {
                        exportXShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                        exportYShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                    }

                }
                if (flipped && !flippedVertical)
                {
                    if (currentWidthROI > currentHeightROI)
                    {
                        exportXShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                        exportYShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                    }
                    else if (currentWidthROI <= currentHeightROI)
                    {
                        exportXShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                        exportYShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                    }
                }
                if (!flipped && flippedVertical)
                {
                    if (currentWidthROI > currentHeightROI)
                    {
                        exportXShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                        exportYShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                    }
                    else if (currentWidthROI <= currentHeightROI)
                    {
                        exportXShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                        exportYShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                    }
                }
                if (flipped && flippedVertical)
                {
                    if (currentWidthROI > currentHeightROI)
                    {
                        exportXShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                        exportYShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                    }
                    else if (currentWidthROI <= currentHeightROI)
                    {
                        exportXShift = Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2;
                        exportYShift = -(Math.Abs(exportCanvas[0].ActualHeight - exportCanvas[0].ActualWidth) / 2);
                    }
                }
            }

            // Canvas 0 is the reference: it always sits at the caller's shift, and every other
            // preview canvas is placed relative to it.
            Canvas.SetLeft(canvas[0], leftShift);
            Canvas.SetTop(canvas[0], topShift);
            // A centre origin applies the shared transform about each canvas's middle rather than
            // its top-left corner, and this origin is set identically on every canvas.
            canvas[0].RenderTransformOrigin = new Point(0.5, 0.5);
            canvas[0].RenderTransform = measurementTransformGroup;
            
            // The shift is negated here, so a negative exportXShift moves the export canvas right;
            // export canvas 0 does not use leftShift or topShift at all.
            Canvas.SetLeft(exportCanvas[0], -1 * exportXShift);
            Canvas.SetTop(exportCanvas[0], -1 * exportYShift);
            exportCanvas[0].RenderTransformOrigin = new Point(0.5, 0.5);
            exportCanvas[0].RenderTransform = measurementTransformGroup;

            // These defaults stack canvases 1 to 3 on top of canvas 0, and only the HDR and
            // four-quadrant branches move them. canvasZero* positions canvas[1] and
            // exportCanvas[1], canvasOne* index 2, and canvasTwo* index 3.
            double canvasZeroLeft = leftShift;
            double canvasZeroTop = topShift;
            double canvasOneLeft = leftShift;
            double canvasOneTop = topShift;
            double canvasTwoLeft = leftShift;
            double canvasTwoTop = topShift;

            // HDR mode is tested first, so when HdrMultipler is 2 the four-quadrant branch is
            // skipped even if DisplayFourQuadrant() is true. All offsets use canvas 0's
            // ActualWidth and ActualHeight from the last layout pass.
            if (cam.preview.HdrMultipler == 2)
            {
                // Unrotated HDR: canvas 1 stays on canvas 0 while canvases 2 and 3 move one canvas
                // diagonally. A horizontal flip makes the X step negative and a vertical flip
                // makes the Y step negative. Example: leftShift 10, topShift 20 and a 640 by 480
                // canvas put canvases 2 and 3 at (650, 500) unflipped, or at (-630, 500) when
                // flipped horizontally.
                if (currentAngle == 0)
                {
                    if (!flipped && !flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (flipped && !flippedVertical)
                    {
                        canvasOneLeft = leftShift - canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift - canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (!flipped && flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift - canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift - canvas[0].ActualHeight;
                    }
                    if (flipped && flippedVertical)
                    {
                        canvasOneLeft = leftShift - canvas[0].ActualWidth;
                        canvasOneTop = topShift - canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift - canvas[0].ActualWidth;
                        canvasTwoTop = topShift - canvas[0].ActualHeight;
                    }
                }
                else if (currentAngle == 90)
                {
                    // At 90 degrees ActualWidth is used as the vertical step and ActualHeight as
                    // the horizontal one. Canvas 1 moves down by the width, canvas 2 left by the
                    // height, and canvas 3 both ways. A horizontal flip reverses the X step and a
                    // vertical flip reverses the Y step.
                    if (!flipped && !flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift - canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift - canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (flipped && !flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (!flipped && flippedVertical)
                    {
                        canvasZeroTop = topShift - canvas[0].ActualWidth;
                        canvasOneLeft = leftShift - canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift - canvas[0].ActualHeight;
                        canvasTwoTop = topShift - canvas[0].ActualWidth;
                    }
                    if (flipped && flippedVertical)
                    {
                        canvasZeroTop = topShift - canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift - canvas[0].ActualWidth;
                    }
                }
                else if (currentAngle == 180)
                {
                    // At 180 degrees the unflipped steps are the negatives of the 0 degree ones,
                    // and each flip reverses its axis again, so flipping on both axes gives the
                    // unflipped 0 degree layout.
                    if (!flipped && !flippedVertical)
                    {
                        canvasOneLeft = leftShift - canvas[0].ActualWidth;
                        canvasOneTop = topShift - canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift - canvas[0].ActualWidth;
                        canvasTwoTop = topShift - canvas[0].ActualHeight;
                    }
                    if (flipped && !flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift - canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift - canvas[0].ActualHeight;
                    }
                    if (!flipped && flippedVertical)
                    {
                        canvasOneLeft = leftShift - canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift - canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (flipped && flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                }
                else if (currentAngle == 270)
                {
                    // 270 degrees is the 90 degree case with every sign reversed; unflipped, for
                    // example, canvas 1 moves up by the width and canvas 2 right by the height.
                    if (!flipped && !flippedVertical)
                    {
                        canvasZeroTop = topShift - canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift - canvas[0].ActualWidth;
                    }
                    if (flipped && !flippedVertical)
                    {
                        canvasZeroTop = topShift - canvas[0].ActualWidth;
                        canvasOneLeft = leftShift - canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift - canvas[0].ActualHeight;
                        canvasTwoTop = topShift - canvas[0].ActualWidth;
                    }
                    if (!flipped && flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (flipped && flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift - canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift - canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                }
            }
            else if (cam.preview.DisplayFourQuadrant())
            {
                // In four-quadrant mode flips never change the layout and every step is positive.
                // At 0 and 180 degrees canvas 1 stays on canvas 0, and canvases 2 and 3 move one
                // canvas right and down.
                if (currentAngle == 0)
                {
                    if (!flipped && !flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (flipped && !flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (!flipped && flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (flipped && flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                }
                else if (currentAngle == 90)
                {
                    // At 90 and 270 degrees the four-quadrant layout is identical: canvas 1 moves
                    // down by ActualWidth, canvas 2 right by ActualHeight, and canvas 3 both ways.
                    // Example: with a 640 by 480 canvas at (10, 20), canvas 1 lands at (10, 660),
                    // canvas 2 at (490, 20) and canvas 3 at (490, 660).
                    if (!flipped && !flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (flipped && !flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (!flipped && flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (flipped && flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                }
                else if (currentAngle == 180)
                {
                    if (!flipped && !flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (flipped && !flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (!flipped && flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                    if (flipped && flippedVertical)
                    {
                        canvasOneLeft = leftShift + canvas[0].ActualWidth;
                        canvasOneTop = topShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualWidth;
                        canvasTwoTop = topShift + canvas[0].ActualHeight;
                    }
                }
                else if (currentAngle == 270)
                {
                    if (!flipped && !flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (flipped && !flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (!flipped && flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                    if (flipped && flippedVertical)
                    {
                        canvasZeroTop = topShift + canvas[0].ActualWidth;
                        canvasOneLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoLeft = leftShift + canvas[0].ActualHeight;
                        canvasTwoTop = topShift + canvas[0].ActualWidth;
                    }
                }
            }

            // Preview canvases 1 to 3 get the computed positions plus the same shared transform
            // and centred origin as canvas 0.
            Canvas.SetLeft(canvas[1], canvasZeroLeft);
            Canvas.SetTop(canvas[1], canvasZeroTop);
            canvas[1].RenderTransformOrigin = new Point(0.5, 0.5);
            canvas[1].RenderTransform = measurementTransformGroup;

            Canvas.SetLeft(canvas[2], canvasOneLeft);
            Canvas.SetTop(canvas[2], canvasOneTop);
            canvas[2].RenderTransformOrigin = new Point(0.5, 0.5);
            canvas[2].RenderTransform = measurementTransformGroup;

            Canvas.SetLeft(canvas[3], canvasTwoLeft);
            Canvas.SetTop(canvas[3], canvasTwoTop);
            canvas[3].RenderTransformOrigin = new Point(0.5, 0.5);
            canvas[3].RenderTransform = measurementTransformGroup;


            // Export canvases 1 to 3 copy the preview positions exactly, including leftShift and
            // topShift, unlike export canvas 0 which uses only its own shift.
            Canvas.SetLeft(exportCanvas[1], canvasZeroLeft);
            Canvas.SetTop(exportCanvas[1], canvasZeroTop);
            exportCanvas[1].RenderTransformOrigin = new Point(0.5, 0.5);
            exportCanvas[1].RenderTransform = measurementTransformGroup;

            Canvas.SetLeft(exportCanvas[2], canvasOneLeft);
            Canvas.SetTop(exportCanvas[2], canvasOneTop);
            exportCanvas[2].RenderTransformOrigin = new Point(0.5, 0.5);
            exportCanvas[2].RenderTransform = measurementTransformGroup;

            Canvas.SetLeft(exportCanvas[3], canvasTwoLeft);
            Canvas.SetTop(exportCanvas[3], canvasTwoTop);
            exportCanvas[3].RenderTransformOrigin = new Point(0.5, 0.5);
            exportCanvas[3].RenderTransform = measurementTransformGroup;

        }

        /// <summary>
        /// Removes every child whose Uid is not "still" from the four preview canvases and leaves
        /// export canvases as they are; children tagged "still" survive any number of calls.
        /// </summary>
        public void ClearCanvas()
        {
            for (int iter = 0; iter < canvas.Count; iter++)
            {
                // Children are gathered first and removed in a second loop so the Children
                // collection is not modified while it is being enumerated.
                List<UIElement> childrenToRemove = new List<UIElement>();
                foreach (UIElement childItem in canvas[iter].Children)
                {
                    if (!childItem.Uid.Equals("still"))
                    {
                        childrenToRemove.Add(childItem);
                    }
                }
                foreach (UIElement childItem in childrenToRemove)
                {
                    canvas[iter].Children.Remove(childItem);
                }
            }
        }

        /// <summary>
        /// Adds the element to canvas 0 and, depending on the preview mode at call time, separate
        /// copies to other canvases. Canvas 1 gets a copy in HDR (HdrMultipler 2) or four-quadrant
        /// mode, while canvases 2 and 3 get copies only in four-quadrant mode. In HDR mode canvases
        /// 2 and 3 receive nothing, although AssociateTransforms still positions them.
        /// </summary>
        public void AddChild(UIElement uiElement)
        {
            canvas[0].Children.Add(uiElement);
            if (cam.preview.HdrMultipler == 2 || cam.preview.DisplayFourQuadrant())
            {
                // A UIElement can have only one parent, so each extra canvas gets a copy made by
                // writing the element to XAML and parsing it back. The copy captures the element's
                // state at this moment, later edits to the original do not reach it, and
                // XamlWriter does not carry event handlers over.
                var xamlReader = System.Xml.XmlReader.Create(new System.IO.StringReader(System.Windows.Markup.XamlWriter.Save(uiElement)));
                UIElement newUIElement = System.Windows.Markup.XamlReader.Load(xamlReader) as UIElement;

                canvas[1].Children.Add(newUIElement);
            }
            if (cam.preview.DisplayFourQuadrant())
            {
                // Each copy is built from the original element rather than from an earlier copy,
                // so all copies start identical.
                var xamlReader = System.Xml.XmlReader.Create(new System.IO.StringReader(System.Windows.Markup.XamlWriter.Save(uiElement)));
                var newUIElement = System.Windows.Markup.XamlReader.Load(xamlReader) as UIElement;

                canvas[2].Children.Add(newUIElement);
            }
            if (cam.preview.DisplayFourQuadrant())
            {
                var xamlReader = System.Xml.XmlReader.Create(new System.IO.StringReader(System.Windows.Markup.XamlWriter.Save(uiElement)));
                var newUIElement = System.Windows.Markup.XamlReader.Load(xamlReader) as UIElement;

                canvas[3].Children.Add(newUIElement);
            }
        }

        /// <summary>
        /// Maps an event sender to the index of the preview canvas it belongs to. Type checks are
        /// exact, so a subclass of Canvas, or any shape type not listed, falls through to 0, the
        /// same value returned for canvas 0 itself. A null sender throws at GetType.
        /// </summary>
        public int GetCanvasIndex(object sender)
        {
            if(sender.GetType() == typeof(Canvas))
            {
                return GetCanvasIndex(sender as Canvas);
            }
            else if (sender.GetType() == typeof(Shape) || sender.GetType() == typeof(Ellipse) || sender.GetType() == typeof(Line) || sender.GetType() == typeof(Polygon)
                || sender.GetType() == typeof(Rectangle) || sender.GetType() == typeof(Path) || sender.GetType() == typeof(Polyline))
            {
                // Shapes are resolved by their direct Parent, so a shape nested inside another
                // panel on a canvas is not matched and yields 0.
                return GetCanvasIndex(sender as Shape);
            }
            return 0;
        }
        /// <summary>
        /// Compares the shape's Parent by reference with each preview canvas in index order; a
        /// shape that is not a direct child of any preview canvas gives 0.
        /// </summary>
        private int GetCanvasIndex(Shape shape)
        {

            if (shape.Parent == canvas[0])
            {
                return 0;
            }
            else if (shape.Parent == canvas[1])
            {
                return 1;
            }
            else if (shape.Parent == canvas[2])
            {
                return 2;
            }
            else if (shape.Parent == canvas[3])
            {
                return 3;
            }
            return 0;
        }
        /// <summary>
        /// Matches by Name rather than by reference, so any Canvas carrying a preview canvas's name
        /// maps to that index, and when names repeat the lowest index wins.
        /// </summary>
        private int GetCanvasIndex(Canvas Canvas)
        {

            if (Canvas.Name == canvas[0].Name)
            {
                return 0;
            }
            else if (Canvas.Name == canvas[1].Name)
            {
                return 1;
            }
            else if (Canvas.Name == canvas[2].Name)
            {
                return 2;
            }
            else if (Canvas.Name == canvas[3].Name)
            {
                return 3;
            }
            return 0;
        }
    }

}
