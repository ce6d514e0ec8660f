/*
 * Starts dragging a measurement overlay when the left mouse button goes down on one of its shapes
 * in a measurement canvas. The handler first cancels any shape-drawing tool other than the point
 * tool, hides the canvas cursor, reads the camera's region-of-interest offset and finds the
 * measurement that owns the pressed shape by its Uid. It then captures the mouse on that shape,
 * gathers the canvas elements named in the measurement's primary grab Uids into sources, and
 * records the shape's starting position and the mouse position. Circle measurements also look up
 * their partner shape. Nothing is moved here; the shared fields only receive the starting state of
 * the drag.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Input;
using System.Windows.Threading;
using System.Windows.Input;
using System.Windows.Shapes;
using System.Windows.Input;
using System.Windows.Controls;
using DevExpress.Xpf.Docking;
using PixeLINK;
using System.ComponentModel;



namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Preview.xaml
    /// </summary>
    public partial class Preview : System.Windows.Controls.UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// Sender must be a UIElement whose Uid appears in some measurement's GrabUid or
        /// SecondaryGrabUid, because the lookup below uses First, which throws
        /// InvalidOperationException when no measurement matches.
        /// </summary>
        private void moveMeasurement_MouseLeftButtonDown(object sender, System.Windows.Input.MouseButtonEventArgs e)        
        {     
            
            // The canvas index picks the canvas in MeasurementCanvases and, in the circle
            // branches, the entry of GrabUid or SecondaryGrabUid, so those Uid lists are read as
            // holding one Uid per canvas.
            int canvasIndex = canvasController.GetCanvasIndex(sender);
            // Pressing a shape while the point tool is active keeps that tool. Any other active
            // tool is switched off and all eight in-progress flags are cleared, so no creation
            // state stays set once a drag begins.
            if ((controlsContainer.metrology.Content as Metrology).AnyToolsActive && !(controlsContainer.metrology.Content as Metrology).PointToolActive)  //deactivate tool if clicked on currently-adding shape
            {
                (controlsContainer.metrology.Content as Metrology).DeactivateTools();
                circleCreateInProgress = false;
                circleDiameterCreateInProgress = false;
                lineCreateInProgress = false;
                rectangleCreateInProgress = false;
                polylineCreateInProgress = false;
                angleCreateInProgress = false;
                circleThreePointCreateInProgress = false;
                polygonCreateInProgress = false;
            }
            // The cursor is hidden on this canvas for the drag.
            this.MeasurementCanvases[canvasIndex].Cursor = System.Windows.Input.Cursors.None;
            // The camera call fills the ROI array. Only its third and fourth values are kept, as
            // roiX and roiY. Flags is passed by reference but not read afterwards.
            float[] rect = new float[4]; //get ROI offset
            FeatureFlags flags = 0;
            cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref rect);
            roiX = rect[2];
            roiY = rect[3];
            // A match in either list counts, so pressing a secondary handle drags the same
            // measurement as pressing its main shape. If several measurements share the Uid, the
            // first one in measurementList wins.
            draggedMeasurement = measurementList.Where(m => m.GrabUid.Any(s => s == (sender as UIElement).Uid) || m.SecondaryGrabUid.Any(s => s == (sender as UIElement).Uid)).First();
            movedMeasurementType = draggedMeasurement.Type;

            UIElement shape = (UIElement)sender;
            // Capturing the mouse on the pressed shape keeps its mouse events arriving even when
            // the pointer leaves the shape. Captured records that a capture was taken.
            System.Windows.Input.Mouse.Capture(shape);
            captured = true;

            // Sources is rebuilt on every press. It collects, in canvas child order, only the
            // elements whose Uid is in the primary GrabUid list and never the secondary handles.
            sources.Clear();
            foreach (UIElement element in this.MeasurementCanvases[canvasIndex].Children)
            {
                if (draggedMeasurement.GrabUid.Any(s => s == element.Uid))
                {
                    sources.Add(element);
                }
            }

            // Each branch records the shape's start (x_shape, y_shape) and the press position on
            // the canvas (x_canvas, y_canvas). For a shape at Left 100 pressed at X 130, the pair
            // is 100 and 130, and the grab offset is their difference of 30.
            if (movedMeasurementType == MeasurementType.Point)
            {
                // Canvas.GetLeft and GetTop return NaN for a shape whose Left or Top was never
                // set, so these start values only mean something for shapes placed through those
                // attached properties.
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
            }
            else if (movedMeasurementType == MeasurementType.Line)
            {
                // Lines are positioned by X1 and Y1 rather than Canvas.Left and Top, so the start
                // point stands in for the shape position. LineDifference keeps the line's vector:
                // a line from (10,20) to (40,60) gives (30,40).
                x_shape = (sender as System.Windows.Shapes.Line).X1;
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = (sender as System.Windows.Shapes.Line).Y1;
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
                lineDifference = new System.Windows.Point((sender as System.Windows.Shapes.Line).X2 - (sender as System.Windows.Shapes.Line).X1,
                                        (sender as System.Windows.Shapes.Line).Y2 - (sender as System.Windows.Shapes.Line).Y1);
            }
            else if (movedMeasurementType == MeasurementType.CircleRadius && sender.GetType().Name == "Ellipse")
            {
                // Circle branches are told apart by the runtime type name of sender: an Ellipse
                // press is the circle itself, and a Line press is its radius or diameter line.
                // Here lineDifference comes from the measurement's StartPosition and EndPosition
                // rather than from line coordinates.
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
                lineDifference = new System.Windows.Point(draggedMeasurement.EndPosition.X - draggedMeasurement.StartPosition.X,
                                        draggedMeasurement.EndPosition.Y - draggedMeasurement.StartPosition.Y);
                // The loop keeps the last child whose Uid equals this canvas's secondary grab Uid.
                // If none matches, holderLine keeps its earlier value; a match that is not a Line
                // sets it to null.
                foreach (UIElement element in this.MeasurementCanvases[canvasIndex].Children) //find secondarygrab Line
                {
                    if (element.Uid.Equals(draggedMeasurement.SecondaryGrabUid[canvasIndex]))
                    {
                        holderLine = element as System.Windows.Shapes.Line;
                    }
                }

            }
            else if (movedMeasurementType == MeasurementType.CircleDiameter && sender.GetType().Name == "Ellipse")
            {
                // This branch matches the CircleRadius Ellipse branch: start positions, the
                // measurement's start-to-end vector and the secondary Line.
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
                lineDifference = new System.Windows.Point(draggedMeasurement.EndPosition.X - draggedMeasurement.StartPosition.X,
                                        draggedMeasurement.EndPosition.Y - draggedMeasurement.StartPosition.Y);
                foreach (UIElement element in this.MeasurementCanvases[canvasIndex].Children) //find secondarygrab Line
                {
                    if (element.Uid.Equals(draggedMeasurement.SecondaryGrabUid[canvasIndex]))
                    {
                        holderLine = element as System.Windows.Shapes.Line;
                    }
                }
            }
            else if (movedMeasurementType == MeasurementType.CircleRadius && sender.GetType().Name == "Line")
            {
                // When the line itself is pressed, its X1 and Y1 give the start. The partner
                // stored in holderEllipse is the Ellipse whose Uid is this canvas's primary grab
                // Uid.
                x_shape = (sender as System.Windows.Shapes.Line).X1;
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = (sender as System.Windows.Shapes.Line).Y1;
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
                lineDifference = new System.Windows.Point((sender as System.Windows.Shapes.Line).X2 - (sender as System.Windows.Shapes.Line).X1,
                                        (sender as System.Windows.Shapes.Line).Y2 - (sender as System.Windows.Shapes.Line).Y1);
                foreach (UIElement element in this.MeasurementCanvases[canvasIndex].Children) //find primary grab Ellipse
                {
                    if (element.Uid.Equals(draggedMeasurement.GrabUid[canvasIndex]))
                    {
                        holderEllipse = element as System.Windows.Shapes.Ellipse;
                    }
                }
            }
            else if (movedMeasurementType == MeasurementType.CircleDiameter && sender.GetType().Name == "Line")
            {
                // This mirrors the CircleRadius Line branch for diameter circles, again finding
                // the primary-grab Ellipse.
                x_shape = (sender as System.Windows.Shapes.Line).X1;
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = (sender as System.Windows.Shapes.Line).Y1;
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
                lineDifference = new System.Windows.Point((sender as System.Windows.Shapes.Line).X2 - (sender as System.Windows.Shapes.Line).X1,
                                        (sender as System.Windows.Shapes.Line).Y2 - (sender as System.Windows.Shapes.Line).Y1);
                foreach (UIElement element in this.MeasurementCanvases[canvasIndex].Children) //find Ellipse
                {
                    if (element.Uid.Equals(draggedMeasurement.GrabUid[canvasIndex]))
                    {
                        holderEllipse = element as System.Windows.Shapes.Ellipse;
                    }
                }
            }
            else if (movedMeasurementType == MeasurementType.Rectangle)
            {
                // Rectangle, Polyline, Polygon and Angle only store Canvas.Left and Top plus the
                // press position. No partner shape is looked up for them.
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
            }
            else if (movedMeasurementType == MeasurementType.Polyline)
            {
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
            }
            else if (movedMeasurementType == MeasurementType.Polygon)
            {
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
            }
            else if (movedMeasurementType == MeasurementType.Angle)
            {
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
            }
            else if (movedMeasurementType == MeasurementType.CircleThreePoint && sender.GetType().Name == "Polyline")
            {
                // For a three-point circle pressed on its Polyline, the element named by this
                // canvas's secondary grab Uid goes into holderEllipse.
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
                foreach (UIElement element in this.MeasurementCanvases[canvasIndex].Children) //find Ellipse
                {
                    if (element.Uid.Equals(draggedMeasurement.SecondaryGrabUid[canvasIndex]))
                    {
                        holderEllipse = element as System.Windows.Shapes.Ellipse;
                    }
                }
            }
            else if (movedMeasurementType == MeasurementType.CircleThreePoint && sender.GetType().Name == "Ellipse")
            {
                // When the Ellipse of a three-point circle is pressed, the loop below fills
                // holderEllipse and also refreshes the polyline entry in sources together with its
                // position.
                x_shape = Canvas.GetLeft(shape);
                x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;
                y_shape = Canvas.GetTop(shape);
                y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
                foreach (UIElement element in this.MeasurementCanvases[canvasIndex].Children)
                {
                    if (element.Uid.Equals(draggedMeasurement.SecondaryGrabUid[canvasIndex]))
                    {
                        holderEllipse = element as System.Windows.Shapes.Ellipse;
                    }
                    // Every primary-grab child overwrites sources[0], cast to Polyline. After the
                    // loop, the first entry and x_shape2 and y_shape2 hold the last such element
                    // and its Canvas.Left and Top. This relies on sources already holding at least
                    // one entry from the collection above.
                    if (draggedMeasurement.GrabUid.Any(s => s == element.Uid))
                    {
                        sources[0] = (element as System.Windows.Shapes.Polyline);
                        x_shape2 = Canvas.GetLeft(sources[0]);
                        y_shape2 = Canvas.GetTop(sources[0]);
                    }
                }
            }
        }
    }
}
