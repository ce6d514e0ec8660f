/*
 * Rebuilds the on-screen ROI box from scratch each time it is called. The box's four corners are
 * converted from roiBox coordinates into pixels of the first measurement canvas. A full set of
 * transparent hit shapes is then built for every canvas: a body rectangle, four thick edge lines
 * and four corner squares, each wired to press, release and hover handlers elsewhere in Preview.
 * The visible parts are added once through canvasController: a dark shadow outline, a gradient
 * border and four small gradient corner handles. Finally the box's values are pushed through
 * RoiBoxToTextBox into the top, left, width and height text boxes, and an automation rectangle is
 * sized by binding and placed over the box.
 */
#region

using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Media;
using System.Windows.Shapes;
using GarviRia.Properties;

#endregion

namespace GarviRia.Views
{
    public partial class Preview
    {
        /// <summary>
        /// When showRoiBox is false the method does nothing at all, so no shapes are touched.
        /// Otherwise every shape is rebuilt rather than moved, so each call drops the previous
        /// shapes, their handler hook-ups and their Uids. It reads roiBox, CurrentRoiRect,
        /// numberOfCanvases, HdrMultipler and MeasurementCanvases. It writes the grab and corner
        /// lists, the Uid fields on roiBox and the four text boxes.
        /// </summary>
        public void RedrawRoiBox(bool runRoiToTextBox = true)
            // run this every time the gui changes 
        {
            // Held false here, so in every hook-up test below it adds nothing, and the choice
            // rests on HdrMultipler and the canvas index alone.
            var multipleWindows = false;
            if (showRoiBox)
            {
                ClearPreviewScreen();
                // Running counter for the Uid strings given to every shape created in this call;
                // it restarts at 0 on each redraw. Each loop pass takes nine values (body, four
                // edges, four corner squares), and the four visible handles take the next four.
                // With four canvases the passes use 0–8, 9–17, 18–26 and 27–35, and the handles
                // use 36–39.
                var roiUID = 0;
                // CurrentRoiRect[2] and [3] are the divisors that turn roiBox units into a
                // fraction of the canvas, and CurrentRoiRect[0] and [1] are subtracted as origins.
                // Together these four entries define the frame that roiBox coordinates are
                // measured in.
                var roiScaleX = CurrentRoiRect[2];
                var roiScaleY = CurrentRoiRect[3];
                // Corners in canvas pixels, in the order top-left, top-right, bottom-right,
                // bottom-left for a box with positive width and height; every later shape relies
                // on this order. Each coordinate is (roiBox edge + CurrentRoiRect[LEFT or TOP] −
                // origin) / scale × size of canvas 0, and the +0 and *1 terms change nothing.
                // Example: roiBox.Left 100, Width 50, a LEFT-minus-origin difference of 0,
                // roiScaleX 1000 and a canvas 500 wide give x = 50 for points 0 and 3 and x = 75
                // for points 1 and 2. Only canvas 0's size is used, so every canvas gets the same
                // pixel positions.
                var points = new PointCollection
                {
                    new Point(
                        (roiBox.Left + 0
                            + CurrentRoiRect[(int) Constants.FEATURE_ROI_PARAM_LEFT]
                            - CurrentRoiRect[0])/roiScaleX*MeasurementCanvases[0].Width*1,
                        (roiBox.Top + 0
                            + CurrentRoiRect[(int) Constants.FEATURE_ROI_PARAM_TOP]
                            - CurrentRoiRect[1])/roiScaleY*MeasurementCanvases[0].Height*1),
                    new Point(
                        (roiBox.Left + roiBox.Width
                            + CurrentRoiRect[(int) Constants.FEATURE_ROI_PARAM_LEFT]
                            - CurrentRoiRect[0])/roiScaleX*MeasurementCanvases[0].Width*1,
                        (roiBox.Top + CurrentRoiRect[(int) Constants.FEATURE_ROI_PARAM_TOP]
                            + 0 - CurrentRoiRect[1])/roiScaleY*MeasurementCanvases[0].Height*1),
                    // yep, we do have width on X and height on Y, no margin
                    new Point(
                        (roiBox.Left + roiBox.Width
                            + CurrentRoiRect[(int) Constants.FEATURE_ROI_PARAM_LEFT]
                            - CurrentRoiRect[0])/roiScaleX*MeasurementCanvases[0].Width*1,
                        (roiBox.Top + CurrentRoiRect[(int) Constants.FEATURE_ROI_PARAM_TOP]
                            + roiBox.Height
                            - CurrentRoiRect[1])/roiScaleY*MeasurementCanvases[0].Height*1),
                    new Point(
                        (roiBox.Left + 0
                            + CurrentRoiRect[(int) Constants.FEATURE_ROI_PARAM_LEFT]
                            - CurrentRoiRect[0])/roiScaleX*MeasurementCanvases[0].Width*1,
                        (roiBox.Top + CurrentRoiRect[(int) Constants.FEATURE_ROI_PARAM_TOP]
                            + roiBox.Height
                            - CurrentRoiRect[1])/roiScaleY*MeasurementCanvases[0].Height*1)
                };
                // These lists are replaced on each redraw. The four corner lists are emptied
                // instead, and the code below reads only indexes 0 to 3 from them.
                grabRectangles = new List<Rectangle>();
                topGrabLines = new List<Line>();
                rightGrabLines = new List<Line>();
                bottomGrabLines = new List<Line>();
                leftGrabLines = new List<Line>();
                cornerRectangleZeros.Clear();
                cornerRectangleOnes.Clear();
                cornerRectangleTwos.Clear();
                cornerRectangleThrees.Clear();
                // Builds one set of hit shapes per canvas. The placement code after the loop reads
                // indexes 0 to 3 of every list and adds them to MeasurementCanvases[0] to [3]. So
                // numberOfCanvases must be at least 4 and MeasurementCanvases must hold at least
                // four canvases, or a list index throws. Sets built past index 3 are never added
                // to any canvas.
                for (var i = 0; i < numberOfCanvases; i++)
                {
                    Rectangle newrect;
                    // Body of the box. A transparent fill is invisible but still hit-testable
                    // across its whole area, so presses anywhere inside the box can reach its
                    // handlers.
                    newrect = new Rectangle
                    {
                        Fill = Brushes.Transparent,
                        Opacity = .5
                    };
                    // roiBox's Uid fields are overwritten on every pass, so after the loop they
                    // hold the Uids of the last canvas's shapes, not the first.
                    roiBox.RectangleDrawUid = (roiUID++).ToString();
                    newrect.Uid = roiBox.RectangleDrawUid;
                    newrect.MouseEnter += Center_MouseEnter;
                    newrect.MouseLeave += RoiObject_MouseLeave;
                    // Only canvas 0's body gets the press and release handlers and a size, unless
                    // HdrMultipler is 2, in which case every canvas's body gets them. The hover
                    // handlers just above are attached to every body either way. A body that skips
                    // this block keeps no Width or Height and so has no area to draw or hit.
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        newrect.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                        newrect.PreviewMouseLeftButtonDown += centerRectangle_MouseLeftButtonDown;
                        // Width comes from the top edge (points 0 and 1) and height from the left
                        // edge (points 0 and 3). Math.Abs keeps both non-negative even if roiBox
                        // has a negative width or height, though the body is still placed at point
                        // 0.
                        newrect.Width = Math.Abs(points[0].X - points[1].X);
                        newrect.Height = Math.Abs(points[0].Y - points[3].Y);
                    }
                    grabRectangles.Add(newrect);
                    // Edge lines keep their ends in X1 to Y2 as canvas coordinates, so unlike the
                    // rectangles they need no Canvas.SetLeft or SetTop. The top edge runs from
                    // point 0 to point 1.
                    var newline = new Line
                    {
                        Stroke = Brushes.Transparent,
                        X1 = points[0].X,
                        X2 = points[1].X,
                        Y1 = points[0].Y,
                        Y2 = points[1].Y
                    };
                    roiBox.TopLineGrabUid = (roiUID++).ToString();
                    newline.Uid = roiBox.TopLineGrabUid;
                    // A transparent stroke 8 wide makes an invisible band about 8 pixels wide
                    // along the edge that still catches the mouse; all four edges use this.
                    newline.StrokeThickness = 8;
                    // Unlike the body, an edge line on a canvas other than 0 (with HdrMultipler
                    // not 2) gets no handlers at all, hover included, so it sits on its canvas but
                    // reacts to nothing.
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        newline.PreviewMouseLeftButtonDown += topLine_MouseLeftButtonDown;
                        newline.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                        // Top and bottom edges share Top_MouseEnter, while right and left share
                        // Side_MouseEnter, so hover feedback is chosen by edge direction rather
                        // than by the single edge.
                        newline.MouseEnter += Top_MouseEnter;
                        newline.MouseLeave += RoiObject_MouseLeave;
                    }
                    topGrabLines.Add(newline);
                    // Right edge, from point 1 to point 2.
                    newline = new Line
                    {
                        Stroke = Brushes.Transparent,
                        X1 = points[1].X,
                        X2 = points[2].X,
                        Y1 = points[1].Y,
                        Y2 = points[2].Y
                    };
                    roiBox.RightLineGrabUid = (roiUID++).ToString();
                    newline.Uid = roiBox.RightLineGrabUid;
                    newline.StrokeThickness = 8;
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        newline.PreviewMouseLeftButtonDown += rightLine_MouseLeftButtonDown;
                        newline.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                        newline.MouseEnter += Side_MouseEnter;
                        newline.MouseLeave += RoiObject_MouseLeave;
                    }
                    rightGrabLines.Add(newline);
                    // Bottom edge, from point 2 to point 3.
                    newline = new Line
                    {
                        Stroke = Brushes.Transparent,
                        X1 = points[2].X,
                        X2 = points[3].X,
                        Y1 = points[2].Y,
                        Y2 = points[3].Y
                    };
                    roiBox.BottomLineGrabUid = (roiUID++).ToString();
                    newline.Uid = roiBox.BottomLineGrabUid;
                    newline.StrokeThickness = 8;
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        newline.PreviewMouseLeftButtonDown += bottomLine_MouseLeftButtonDown;
                        newline.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                        newline.MouseEnter += Top_MouseEnter;
                        newline.MouseLeave += RoiObject_MouseLeave;
                    }
                    bottomGrabLines.Add(newline);
                    // Left edge, from point 3 back to point 0, closing the outline.
                    newline = new Line
                    {
                        Stroke = Brushes.Transparent,
                        X1 = points[3].X,
                        X2 = points[0].X,
                        Y1 = points[3].Y,
                        Y2 = points[0].Y
                    };
                    roiBox.LeftLineGrabUid = (roiUID++).ToString();
                    newline.Uid = roiBox.LeftLineGrabUid;
                    newline.StrokeThickness = 8;
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        newline.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                        newline.PreviewMouseLeftButtonDown += leftLine_MouseLeftButtonDown;
                        newline.MouseEnter += Side_MouseEnter;
                        newline.MouseLeave += RoiObject_MouseLeave;
                    }
                    leftGrabLines.Add(newline);
                    // Invisible 16×16 hit square for the top-left corner. It is larger than the
                    // 8×8 visible handle drawn later, so a corner can be grabbed over a wider area
                    // than the handle shows. Its Uid comes straight from the counter and is not
                    // copied into any roiBox field.
                    var newcorner = new Rectangle
                    {
                        Fill = Brushes.Transparent,
                        Stroke = Brushes.Transparent,
                        Opacity = 1,
                        Uid = (roiUID++).ToString(),
                        Width = 16,
                        Height = 16
                    };
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        // Corner squares 0 to 3 map in point order to the four
                        // cornerRectangle…_MouseLeftButtonDown handlers, so square N belongs to
                        // the corner at points[N].
                        newcorner.PreviewMouseLeftButtonDown += cornerRectangleZero_MouseLeftButtonDown;
                        newcorner.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                        newcorner.MouseEnter += CornerZero_MouseEnter;
                        newcorner.MouseLeave += RoiObject_MouseLeave;
                    }
                    cornerRectangleZeros.Add(newcorner);
                    newcorner = new Rectangle
                    {
                        Fill = Brushes.Transparent,
                        Stroke = Brushes.Transparent,
                        Opacity = 1,
                        Uid = (roiUID++).ToString(),
                        Width = 16,
                        Height = 16
                    };
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        newcorner.MouseEnter += CornerOne_MouseEnter;
                        newcorner.MouseLeave += RoiObject_MouseLeave;
                        newcorner.PreviewMouseLeftButtonDown += cornerRectangleOne_MouseLeftButtonDown;
                        newcorner.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                    }
                    cornerRectangleOnes.Add(newcorner);
                    newcorner = new Rectangle
                    {
                        Fill = Brushes.Transparent,
                        Stroke = Brushes.Transparent,
                        Opacity = 1,
                        Uid = (roiUID++).ToString(),
                        Width = 16,
                        Height = 16
                    };
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        newcorner.PreviewMouseLeftButtonDown += cornerRectangleTwo_MouseLeftButtonDown;
                        newcorner.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                        // The bottom-right square reuses CornerZero_MouseEnter and the bottom-left
                        // one below reuses CornerOne_MouseEnter. Hover handlers are thus paired
                        // across the diagonal: corner 0 with 2 and corner 1 with 3.
                        newcorner.MouseEnter += CornerZero_MouseEnter;
                        newcorner.MouseLeave += RoiObject_MouseLeave;
                    }
                    cornerRectangleTwos.Add(newcorner);
                    newcorner = new Rectangle
                    {
                        Fill = Brushes.Transparent,
                        Stroke = Brushes.Transparent,
                        Opacity = 1,
                        Uid = (roiUID++).ToString(),
                        Width = 16,
                        Height = 16
                    };
                    if ((HdrMultipler == 2 || i == 0) || multipleWindows)
                    {
                        newcorner.MouseEnter += CornerOne_MouseEnter;
                        newcorner.MouseLeave += RoiObject_MouseLeave;
                        newcorner.PreviewMouseLeftButtonDown += cornerRectangleThree_MouseLeftButtonDown;
                        newcorner.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                    }
                    cornerRectangleThrees.Add(newcorner);
                }

                // One brush, running diagonally from the top-left to the bottom-right of each
                // shape's own bounds. It is shared by the four visible handles and the border
                // stroke.
                var gradient = new LinearGradientBrush
                {
                    StartPoint = new Point(0, 0),
                    EndPoint = new Point(1, 1)
                };
                gradient.GradientStops.Add(new GradientStop(Colors.Gray, 0.0));
                gradient.GradientStops.Add(new GradientStop(Colors.LightGray, 0.25));
                gradient.GradientStops.Add(new GradientStop(Colors.DarkGray, 0.75));
                gradient.GradientStops.Add(new GradientStop(Colors.SlateGray, 1.0));
                Rectangle rectangleTopCornerOne;
                // The four visible 8×8 handles exist once, not per canvas, and are added through
                // canvasController rather than to a MeasurementCanvases entry. Each always gets
                // press, release and hover handlers, the same ones as the hit square at its
                // corner. TopCornerOne is corner 0, TopCornerTwo is corner 1, BottomCornerOne is
                // corner 2 (bottom-right) and BottomCornerTwo is corner 3 (bottom-left).
                rectangleTopCornerOne = new Rectangle
                {
                    Fill = gradient,
                    Stroke = Brushes.Black,
                    StrokeThickness = 1,
                    Opacity = 1,
                    Uid = (roiUID++).ToString()
                };
                rectangleTopCornerOne.PreviewMouseLeftButtonDown += cornerRectangleZero_MouseLeftButtonDown;
                rectangleTopCornerOne.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                rectangleTopCornerOne.Width = 8;
                rectangleTopCornerOne.Height = 8;
                rectangleTopCornerOne.MouseEnter += CornerZero_MouseEnter;
                rectangleTopCornerOne.MouseLeave += RoiObject_MouseLeave;
                Rectangle rectangleTopCornerTwo;
                rectangleTopCornerTwo = new Rectangle
                {
                    Fill = gradient,
                    Stroke = Brushes.Black,
                    StrokeThickness = 1,
                    Opacity = 1,
                    Uid = (roiUID++).ToString()
                };
                rectangleTopCornerTwo.PreviewMouseLeftButtonDown += cornerRectangleOne_MouseLeftButtonDown;
                rectangleTopCornerTwo.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                rectangleTopCornerTwo.Width = 8;
                rectangleTopCornerTwo.Height = 8;
                rectangleTopCornerTwo.MouseEnter += CornerOne_MouseEnter;
                rectangleTopCornerTwo.MouseLeave += RoiObject_MouseLeave;
                Rectangle rectangleBottomCornerOne;
                rectangleBottomCornerOne = new Rectangle
                {
                    Fill = gradient,
                    Stroke = Brushes.Black,
                    StrokeThickness = 1,
                    Opacity = 1,
                    Uid = (roiUID++).ToString()
                };
                rectangleBottomCornerOne.PreviewMouseLeftButtonDown += cornerRectangleTwo_MouseLeftButtonDown;
                rectangleBottomCornerOne.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                rectangleBottomCornerOne.Width = 8;
                rectangleBottomCornerOne.Height = 8;
                rectangleBottomCornerOne.MouseEnter += CornerZero_MouseEnter;
                rectangleBottomCornerOne.MouseLeave += RoiObject_MouseLeave;
                Rectangle rectangleBottomCornerTwo;
                rectangleBottomCornerTwo = new Rectangle
                {
                    Fill = gradient,
                    Stroke = Brushes.Black,
                    StrokeThickness = 1,
                    Opacity = 1,
                    Uid = (roiUID++).ToString()
                };
                rectangleBottomCornerTwo.PreviewMouseLeftButtonDown += cornerRectangleThree_MouseLeftButtonDown;
                rectangleBottomCornerTwo.PreviewMouseLeftButtonUp += RoiBox_PreviewMouseLeftButtonUp;
                rectangleBottomCornerTwo.Width = 8;
                rectangleBottomCornerTwo.Height = 8;
                rectangleBottomCornerTwo.MouseEnter += CornerOne_MouseEnter;
                rectangleBottomCornerTwo.MouseLeave += RoiObject_MouseLeave;
                // Shadow outline. It is not hit-testable, so clicks pass through it to the grab
                // shapes. Its size is the top edge's length and the left edge's length plus 2, and
                // it is moved 1 pixel up and left, so it reaches 1 pixel past the box on every
                // side. Example: a top edge from x 50 to 75 gives a width of 27 starting at x 49.
                var shadowRect = new Rectangle
                {
                    IsHitTestVisible = false,
                    Stroke = Brushes.Black,
                    Fill = Brushes.Transparent,
                    StrokeThickness = 4,
                    Width =
                        Math.Abs(topGrabLines[0].X1 - topGrabLines[0].X2) + 2,
                    Height =
                        Math.Abs(leftGrabLines[0].Y1 - leftGrabLines[0].Y2) +
                        2
                };
                Canvas.SetLeft(shadowRect, points[0].X - 1);
                Canvas.SetTop(shadowRect, points[0].Y - 1);
                canvasController.AddChild(shadowRect);
                // Gradient border at exactly the box's size and position, so it sits inside the
                // 1-pixel larger shadow. It is also not hit-testable and so never blocks the grab
                // shapes.
                var borderRect = new Rectangle
                {
                    IsHitTestVisible = false,
                    Stroke = gradient,
                    Fill = Brushes.Transparent,
                    StrokeThickness = 2,
                    Width =
                        Math.Abs(topGrabLines[0].X1 - topGrabLines[0].X2),
                    Height =
                        Math.Abs(leftGrabLines[0].Y1 - leftGrabLines[0].Y2)
                };
                Canvas.SetLeft(borderRect, points[0].X);
                Canvas.SetTop(borderRect, points[0].Y);
                canvasController.AddChild(borderRect);
                // Every canvas's body goes at the same point 0, because the points were computed
                // once from canvas 0's size.
                Canvas.SetLeft(grabRectangles[0], points[0].X);
                Canvas.SetTop(grabRectangles[0], points[0].Y);
                Canvas.SetLeft(grabRectangles[1], points[0].X);
                Canvas.SetTop(grabRectangles[1], points[0].Y);
                Canvas.SetLeft(grabRectangles[2], points[0].X);
                Canvas.SetTop(grabRectangles[2], points[0].Y);
                Canvas.SetLeft(grabRectangles[3], points[0].X);
                Canvas.SetTop(grabRectangles[3], points[0].Y);
                // Bodies are added before the edge lines and corner squares, so on each canvas
                // those are later children and sit above the body. Near an edge, the line or
                // corner square therefore takes the hit instead of the body.
                MeasurementCanvases[0].Children.Add(grabRectangles[0]);
                MeasurementCanvases[1].Children.Add(grabRectangles[1]);
                MeasurementCanvases[2].Children.Add(grabRectangles[2]);
                MeasurementCanvases[3].Children.Add(grabRectangles[3]);
                // Each canvas receives only the lines with its own index, so canvas N's edges are
                // topGrabLines[N], leftGrabLines[N], rightGrabLines[N] and bottomGrabLines[N].
                MeasurementCanvases[0].Children.Add(topGrabLines[0]);
                MeasurementCanvases[0].Children.Add(leftGrabLines[0]);
                MeasurementCanvases[0].Children.Add(rightGrabLines[0]);
                MeasurementCanvases[0].Children.Add(bottomGrabLines[0]);
                MeasurementCanvases[1].Children.Add(topGrabLines[1]);
                MeasurementCanvases[1].Children.Add(leftGrabLines[1]);
                MeasurementCanvases[1].Children.Add(rightGrabLines[1]);
                MeasurementCanvases[1].Children.Add(bottomGrabLines[1]);
                MeasurementCanvases[2].Children.Add(topGrabLines[2]);
                MeasurementCanvases[2].Children.Add(leftGrabLines[2]);
                MeasurementCanvases[2].Children.Add(rightGrabLines[2]);
                MeasurementCanvases[2].Children.Add(bottomGrabLines[2]);
                MeasurementCanvases[3].Children.Add(topGrabLines[3]);
                MeasurementCanvases[3].Children.Add(leftGrabLines[3]);
                MeasurementCanvases[3].Children.Add(rightGrabLines[3]);
                MeasurementCanvases[3].Children.Add(bottomGrabLines[3]);
                // Each handle is centred on its corner by subtracting half of its 8-pixel size.
                // Example: a corner at (50, 40) puts the handle's top-left at (46, 36).
                Canvas.SetLeft(rectangleTopCornerOne,
                    points[0].X - rectangleTopCornerOne.Width*0.5);
                Canvas.SetTop(rectangleTopCornerOne, points[0].Y - rectangleTopCornerOne.Height*0.5);
                canvasController.AddChild(rectangleTopCornerOne);
                Canvas.SetLeft(rectangleTopCornerTwo,
                    points[1].X - rectangleTopCornerTwo.Width*0.5);
                Canvas.SetTop(rectangleTopCornerTwo, points[1].Y - rectangleTopCornerTwo.Height*0.5);
                canvasController.AddChild(rectangleTopCornerTwo);
                Canvas.SetLeft(rectangleBottomCornerOne,
                    points[2].X - rectangleBottomCornerOne.Width*0.5);
                Canvas.SetTop(rectangleBottomCornerOne,
                    points[2].Y - rectangleBottomCornerOne.Height*0.5);
                canvasController.AddChild(rectangleBottomCornerOne);
                Canvas.SetLeft(rectangleBottomCornerTwo,
                    points[3].X - rectangleBottomCornerTwo.Width*0.5);
                Canvas.SetTop(rectangleBottomCornerTwo,
                    points[3].Y - rectangleBottomCornerTwo.Height*0.5);
                canvasController.AddChild(rectangleBottomCornerTwo);
                // Corner hit squares are pushed outward from the box. Corner 0 shifts by 0.75 of
                // 16, which is 12 pixels up and left, so its square runs from 12 pixels outside
                // the corner to 4 pixels inside on both axes. Example: point (50, 40) gives a
                // square from (38, 28) to (54, 44).
                Canvas.SetLeft(cornerRectangleZeros[0],
                    points[0].X - cornerRectangleZeros[0].Width*0.75);
                Canvas.SetTop(cornerRectangleZeros[0],
                    points[0].Y - cornerRectangleZeros[0].Height*0.75);
                MeasurementCanvases[0].Children.Add(cornerRectangleZeros[0]);
                Canvas.SetLeft(cornerRectangleZeros[1],
                    points[0].X - cornerRectangleZeros[1].Width*0.75);
                Canvas.SetTop(cornerRectangleZeros[1],
                    points[0].Y - cornerRectangleZeros[1].Height*0.75);
                MeasurementCanvases[1].Children.Add(cornerRectangleZeros[1]);
                Canvas.SetLeft(cornerRectangleZeros[2],
                    points[0].X - cornerRectangleZeros[2].Width*0.75);
                Canvas.SetTop(cornerRectangleZeros[2],
                    points[0].Y - cornerRectangleZeros[2].Height*0.75);
                MeasurementCanvases[2].Children.Add(cornerRectangleZeros[2]);
                Canvas.SetLeft(cornerRectangleZeros[3],
                    points[0].X - cornerRectangleZeros[3].Width*0.75);
                Canvas.SetTop(cornerRectangleZeros[3],
                    points[0].Y - cornerRectangleZeros[3].Height*0.75);
                MeasurementCanvases[3].Children.Add(cornerRectangleZeros[3]);
                // Corner 1 (top-right) shifts 4 left and 12 up, so its square lies mostly above
                // the box and to its right. The offsets read the size of the cornerRectangleZeros
                // entries, which is the same 16×16 as every corner square.
                Canvas.SetLeft(cornerRectangleOnes[0],
                    points[1].X - cornerRectangleZeros[0].Width*0.25);
                Canvas.SetTop(cornerRectangleOnes[0],
                    points[1].Y - cornerRectangleZeros[0].Height*0.75);
                MeasurementCanvases[0].Children.Add(cornerRectangleOnes[0]);
                Canvas.SetLeft(cornerRectangleOnes[1],
                    points[1].X - cornerRectangleZeros[1].Width*0.25);
                Canvas.SetTop(cornerRectangleOnes[1],
                    points[1].Y - cornerRectangleZeros[1].Height*0.75);
                MeasurementCanvases[1].Children.Add(cornerRectangleOnes[1]);
                Canvas.SetLeft(cornerRectangleOnes[2],
                    points[1].X - cornerRectangleZeros[2].Width*0.25);
                Canvas.SetTop(cornerRectangleOnes[2],
                    points[1].Y - cornerRectangleZeros[2].Height*0.75);
                MeasurementCanvases[2].Children.Add(cornerRectangleOnes[2]);
                Canvas.SetLeft(cornerRectangleOnes[3],
                    points[1].X - cornerRectangleZeros[3].Width*0.25);
                Canvas.SetTop(cornerRectangleOnes[3],
                    points[1].Y - cornerRectangleZeros[3].Height*0.75);
                MeasurementCanvases[3].Children.Add(cornerRectangleOnes[3]);
                // Corner 2 (bottom-right) shifts 4 up and 4 left, leaving 12 pixels of the square
                // outside the box to the right and below. These offsets all read
                // cornerRectangleZeros[0]'s size, which is also 16×16.
                Canvas.SetLeft(cornerRectangleTwos[0],
                    points[2].X - cornerRectangleZeros[0].Width*0.25);
                Canvas.SetTop(cornerRectangleTwos[0],
                    points[2].Y - cornerRectangleZeros[0].Height*0.25);
                MeasurementCanvases[0].Children.Add(cornerRectangleTwos[0]);
                Canvas.SetLeft(cornerRectangleTwos[1],
                    points[2].X - cornerRectangleZeros[0].Width*0.25);
                Canvas.SetTop(cornerRectangleTwos[1],
                    points[2].Y - cornerRectangleZeros[0].Height*0.25);
                MeasurementCanvases[1].Children.Add(cornerRectangleTwos[1]);
                Canvas.SetLeft(cornerRectangleTwos[2],
                    points[2].X - cornerRectangleZeros[0].Width*0.25);
                Canvas.SetTop(cornerRectangleTwos[2],
                    points[2].Y - cornerRectangleZeros[0].Height*0.25);
                MeasurementCanvases[2].Children.Add(cornerRectangleTwos[2]);
                Canvas.SetLeft(cornerRectangleTwos[3],
                    points[2].X - cornerRectangleZeros[0].Width*0.25);
                Canvas.SetTop(cornerRectangleTwos[3],
                    points[2].Y - cornerRectangleZeros[0].Height*0.25);
                MeasurementCanvases[3].Children.Add(cornerRectangleTwos[3]);
                // Corner 3 (bottom-left) shifts 12 left and 4 up, so its square reaches outward to
                // the left and downward.
                Canvas.SetLeft(cornerRectangleThrees[0],
                    points[3].X - cornerRectangleZeros[0].Width*0.75);
                Canvas.SetTop(cornerRectangleThrees[0],
                    points[3].Y - cornerRectangleZeros[0].Height*0.25);
                MeasurementCanvases[0].Children.Add(cornerRectangleThrees[0]);
                Canvas.SetLeft(cornerRectangleThrees[1],
                    points[3].X - cornerRectangleZeros[0].Width*0.75);
                Canvas.SetTop(cornerRectangleThrees[1],
                    points[3].Y - cornerRectangleZeros[0].Height*0.25);
                MeasurementCanvases[1].Children.Add(cornerRectangleThrees[1]);
                Canvas.SetLeft(cornerRectangleThrees[2],
                    points[3].X - cornerRectangleZeros[0].Width*0.75);
                Canvas.SetTop(cornerRectangleThrees[2],
                    points[3].Y - cornerRectangleZeros[0].Height*0.25);
                MeasurementCanvases[2].Children.Add(cornerRectangleThrees[2]);
                Canvas.SetLeft(cornerRectangleThrees[3],
                    points[3].X - cornerRectangleZeros[0].Width*0.75);
                Canvas.SetTop(cornerRectangleThrees[3],
                    points[3].Y - cornerRectangleZeros[0].Height*0.25);
                MeasurementCanvases[3].Children.Add(cornerRectangleThrees[3]);

                // Array built in Left, Top, Width, Height order from roiBox's own units, not from
                // the canvas pixels used for drawing.
                var screenCoordinates =
                    new[]
                    {
                        roiBox.Left, roiBox.Top, roiBox.Width,
                        roiBox.Height
                    };
                // The converted array is read through the FEATURE_ROI_PARAM index constants, so
                // the text boxes follow that index layout, not the order the array was built in.
                screenCoordinates = RoiBoxToTextBox(screenCoordinates);
                top.Text = screenCoordinates[(int) Constants.FEATURE_ROI_PARAM_TOP].ToString();
                left.Text = screenCoordinates[(int) Constants.FEATURE_ROI_PARAM_LEFT].ToString();
                width.Text = screenCoordinates[(int) Constants.FEATURE_ROI_PARAM_WIDTH].ToString();
                height.Text = screenCoordinates[(int) Constants.FEATURE_ROI_PARAM_HEIGHT].ToString();
                // The automation rectangle is shown over the box with a transparent background. It
                // is sized by binding rather than by copied numbers, so it follows canvas 0's
                // body.
                uiAutomationRoiRectangle.Visibility = Visibility.Visible;
                uiAutomationRoiRectangle.Background = Brushes.Transparent;
                // Binding to the ActualHeight and ActualWidth of grabRectangles[0] keeps the
                // automation rectangle at the body's rendered size after layout. Index 0 always
                // got an explicit size in the loop, because its pass has i == 0. Each redraw binds
                // again to the new body, since the old one is replaced.
                var myBinding = new
                    Binding
                {
                    Path =
                        new PropertyPath(
                            ActualHeightProperty),
                    Source = grabRectangles[0]
                };
                uiAutomationRoiRectangle.SetBinding(HeightProperty, myBinding);
                myBinding = new Binding
                {
                    Path =
                        new PropertyPath(
                            ActualWidthProperty),
                    Source = grabRectangles[0]
                };
                uiAutomationRoiRectangle.SetBinding(WidthProperty, myBinding);
                // Placed at point 0 like the bodies, so its top-left matches the box's top-left
                // corner in canvas 0 pixels.
                Canvas.SetLeft(uiAutomationRoiRectangle, points[0].X);
                Canvas.SetTop(uiAutomationRoiRectangle, points[0].Y);
            }
        }
    }
}
