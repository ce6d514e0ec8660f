using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Effects;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using System.Windows.Threading;
using GarviRia.Properties;
using PixeLINK;
using Point = System.Windows.Point;
using System.Xml.XPath;
using DevExpress.Xpf.Docking;
using Microsoft.Win32;
using Path = System.IO.Path;

using Size = System.Drawing.Size;



namespace GarviRia.Views
{
    public partial class Preview : UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// Rebuilds export overlay i from scratch: clears its shapes and the scale bar, then
        /// redraws the scale bar and every measurement, one pass per measurement type. Shapes sit
        /// in ROI-relative image pixels (position minus CurrentRoiRect[0]/[1]); labels get a
        /// scale/rotate group matching the current Rotation and flip flags.
        /// </summary>
        public void UpdateExportCanvas(int i)
        {
            FeatureFlags flags = 0;
            int numParams = 4;
            float[] roi = new float[4];
            // Reads the camera's pixel addressing into roi; only roi[2] and roi[3] (the horizontal
            // and vertical factors) are used, to shrink the ROI size to the delivered image size.
            Api.GetFeature(cam.hCamera, Feature.PixelAddressing, ref flags, ref numParams, roi);
            // A zero addressing factor would make the ratios below divide by zero, so it counts as
            // 1 (no decimation).
            if (roi[2] == 0) roi[2] = 1;
            if (roi[3] == 0) roi[3] = 1;
            // Despite the name this is the delivered image width in pixels: ROI width over the
            // addressing factor. Example: ROI 2048 wide with factor 2 gives 1024.
            float panelWidthToRoiRatio = (CurrentRoiRect[2] / roi[2]);
            float panelHeightToRoiRatio = (CurrentRoiRect[3] / roi[3]);
            // The export canvas is sized to the delivered image, so one canvas unit is one output
            // pixel.
            this.exportCanvases[i].Width = (double)panelWidthToRoiRatio;
            this.exportCanvases[i].Height = (double)panelHeightToRoiRatio;
            List<UIElement> elementList = new List<UIElement>();
            // Children are copied to a list first because a UIElementCollection cannot be changed
            // while it is being enumerated.
            foreach (UIElement element in this.exportCanvases[i].Children)
            {
                elementList.Add(element);
            }
            foreach (UIElement element in elementList)
            {
                this.exportCanvases[i].Children.Remove(element);
            }
            // Defaults keep labels unflipped and unrotated when Rotation is none of 0, 90, 180 or
            // 270.
            double scaleY = 1, scaleX = 1, angle = 0;
            // Converts the on-screen font size into ROI pixel units by scaling against the preview
            // canvas height. Example: size 12 on a 600-high preview with a 1200-high ROI gives 24.
            double fontSize = (this.controlsContainer.metrology.Content as Metrology).LabelFontSize() / this.PreviewCanvas.Height * this.CurrentRoiRect[3];
            // Same screen-to-ROI scaling for stroke thickness, so exported lines look as thick
            // relative to the image as on screen.
            double lineSize = (this.controlsContainer.metrology.Content as Metrology).LineSize() / this.PreviewCanvas.Height * this.CurrentRoiRect[3];
            BitmapImage image2 = new BitmapImage(new Uri("pack://application:,,,/images/crosshair.png"));
            // Point marker size comes from the crosshair image width, scaled the same way as the
            // font.
            double myImageScaleHeight = image2.Width / this.PreviewCanvas.Height * this.CurrentRoiRect[3];
            // The label counter-rotation is 360 minus Rotation (90 gives 270, 270 gives 90) so
            // text reads upright; each flag negates one axis to undo the image flip.
            if (Rotation == 0)
            {
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    scaleY = 1;
                    scaleX = 1;
                    angle = 0;
                }
                if (FlippedHorizontal && !FlippedVertical)
                {
                    scaleY = 1;
                    scaleX = -1;
                    angle = 0;
                }
                if (!FlippedHorizontal && FlippedVertical)
                {
                    scaleY = -1;
                    scaleX = 1;
                    angle = 0;
                }
                if (FlippedHorizontal && FlippedVertical)
                {
                    scaleY = -1;
                    scaleX = -1;
                    angle = 0;
                }
            }
            else if (Rotation == 90)
            {
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    scaleY = 1;
                    scaleX = 1;
                    angle = 270;
                }
                if (FlippedHorizontal && !FlippedVertical)
                {
                    scaleY = 1;
                    scaleX = -1;
                    angle = 270;
                }
                if (!FlippedHorizontal && FlippedVertical)
                {
                    scaleY = -1;
                    scaleX = 1;
                    angle = 270;
                }
                if (FlippedHorizontal && FlippedVertical)
                {
                    scaleY = -1;
                    scaleX = -1;
                    angle = 270;
                }
            }
            else if (Rotation == 180)
            {
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    scaleY = 1;
                    scaleX = 1;
                    angle = 180;
                }
                if (FlippedHorizontal && !FlippedVertical)
                {
                    scaleY = 1;
                    scaleX = -1;
                    angle = 180;
                }
                if (!FlippedHorizontal && FlippedVertical)
                {
                    scaleY = -1;
                    scaleX = 1;
                    angle = 180;
                }
                if (FlippedHorizontal && FlippedVertical)
                {
                    scaleY = -1;
                    scaleX = -1;
                    angle = 180;
                }
            }
            else if (Rotation == 270)
            {
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    scaleY = 1;
                    scaleX = 1;
                    angle = 90;
                }
                if (FlippedHorizontal && !FlippedVertical)
                {
                    scaleY = 1;
                    scaleX = -1;
                    angle = 90;
                }
                if (!FlippedHorizontal && FlippedVertical)
                {
                    scaleY = -1;
                    scaleX = 1;
                    angle = 90;
                }
                if (FlippedHorizontal && FlippedVertical)
                {
                    scaleY = -1;
                    scaleX = -1;
                    angle = 90;
                }
            }
            ScaleTransform scaleTransform = new ScaleTransform();
            scaleTransform.ScaleY = scaleY;
            scaleTransform.ScaleX = scaleX;
            RotateTransform rotateTransform = new RotateTransform();
            rotateTransform.Angle = angle;
            // Order matters: scale first, then rotate. Swapping them for 90/270 with one flip
            // would mirror across the other axis.
            TransformGroup myTransformGroup = new TransformGroup();
            myTransformGroup.Children.Add(scaleTransform);
            myTransformGroup.Children.Add(rotateTransform);
            // Scale bar children are copied before removal for the same reason as the export
            // canvas children.
            List<UIElement> scaleBarChildList = new List<UIElement>();
            foreach (UIElement ele in this.exportScaleBarCanvas.Children)
            {
                scaleBarChildList.Add(ele);
            }
            foreach (UIElement element in scaleBarChildList)
            {
                this.exportScaleBarCanvas.Children.Remove(element);
            }
            // Any scale bar error is only written to the console, so the measurements below are
            // still drawn.
            try
            {
                // The bar is skipped when the image width is zero or PixelsPerUnit is exactly 100.
                if (this.showScaleBar && panelWidthToRoiRatio != 0 && this.activeCalibration.PixelsPerUnit != 100)
                {

                    double barSize = (this.controlsContainer.metrology.Content as Metrology).ScaleBarSize();

                    this.exportScaleBarCanvas.Width = panelWidthToRoiRatio;
                    this.exportScaleBarCanvas.Height = panelHeightToRoiRatio;
                    int yPos;
                    int xPos;
                    int barLength;
                    if (cam.preview.Rotation.Equals(0) || cam.preview.Rotation.Equals(180))
                    {
                        // Bar starts at 70% of the width and 90% of the height, and spans 20%.
                        // Each tenth is truncated to int first, so a 1024 wide image gives xPos
                        // 714 and barLength 204.
                        xPos = (int)((float)((int)(panelWidthToRoiRatio / 10)) * 7f);
                        yPos = (int)((float)((int)(panelHeightToRoiRatio / 10)) * 9f);
                        barLength = (int)((float)((int)(panelWidthToRoiRatio / 10) * 2));
                    }
                    else
                    {
                        xPos = (int)((float)((int)(panelHeightToRoiRatio / 10)) * 7f);
                        yPos = (int)((float)((int)(panelWidthToRoiRatio / 10) * 9f));
                        barLength = (int)((float)((int)(panelHeightToRoiRatio / 10) * 2));
                    }

                    float rounded;
                    try
                    {
                        // Rounds the bar's physical length to one significant figure, then resizes
                        // the bar in pixels to match that round value. Example: 204 px at 50
                        // px/unit is 4.08, rounded to 4, giving a 200 px bar.
                        var unrounded = (barLength / activeCalibration.PixelsPerUnit);
                        rounded = float.Parse(Metrology.RoundToSignifigantFigures(unrounded.ToString(), 1));

                        barLength = (int)(rounded * activeCalibration.PixelsPerUnit);
                    }
                    catch
                    {
                        var unrounded = (barLength / activeCalibration.PixelsPerUnit);

                        rounded = (float)unrounded;
                    }
                    
                    // The white line is 4 px thinner than 40 times barSize and inset 2 px at each
                    // end, so it sits over the black bar.
                    Line blackLine = new Line();
                    blackLine.Stroke = Brushes.White;
                    // Dividing by the image width and multiplying by exportCanvases[0].Width
                    // cancels when the two are equal; the scale bar always uses canvas 0 sizing,
                    // whatever i is.
                    blackLine.X1 = (xPos / panelWidthToRoiRatio) * this.exportCanvases[0].Width*1 + 2;
                    blackLine.X2 = ((xPos + barLength) / panelWidthToRoiRatio) * this.exportCanvases[0].Width*1 - 2;
                    blackLine.Y1 = (yPos / panelHeightToRoiRatio) * this.exportCanvases[0].Height*1;
                    blackLine.Y2 = (yPos / panelHeightToRoiRatio) * this.exportCanvases[0].Height*1;
                    blackLine.StrokeThickness = ((40 * barSize)-4);

                    Line barLine = new Line();
                    barLine.Stroke = Brushes.Black;
                    barLine.X1 = (xPos / panelWidthToRoiRatio) * this.exportCanvases[0].Width*1;
                    barLine.X2 = ((xPos + barLength) / panelWidthToRoiRatio) * this.exportCanvases[0].Width*1;
                    barLine.Y1 = (yPos / panelHeightToRoiRatio) * this.exportCanvases[0].Height*1;
                    barLine.Y2 = (yPos / panelHeightToRoiRatio) * this.exportCanvases[0].Height*1;
                    // Black bar thickness 8 times barSize; black is added first so the white line
                    // draws on top.
                    barLine.StrokeThickness = 8 * barSize;

                    List<Line> divisions = new List<Line>();
                    // Nine tick marks split the bar into tenths; barLength/10 is integer division,
                    // so with 204 each step is 20.
                    for (int j = 1; j < 10; j++)
                    {
                        double x = xPos + (barLength / 10) * j;
                        Line divLine = new Line();
                        divLine.Stroke = Brushes.Black;
                        divLine.X1 = (x / panelWidthToRoiRatio) * this.exportCanvases[0].Width*1;
                        divLine.X2 = (x / panelWidthToRoiRatio) * this.exportCanvases[0].Width*1;
                        divLine.Y1 = (yPos / panelHeightToRoiRatio) * this.exportCanvases[0].Height*1-1;
                        // Ticks start 1 px above the bar and extend 20 times barSize below it.
                        divLine.Y2 = (yPos / panelHeightToRoiRatio) * this.exportCanvases[0].Height*1+(20*barSize);
                        divLine.StrokeThickness = 2;
                        divisions.Add(divLine);
                    }
                    this.exportScaleBarCanvas.Children.Add(barLine);
                    this.exportScaleBarCanvas.Children.Add(blackLine);
                    foreach (Line line in divisions)
                    {
                        this.exportScaleBarCanvas.Children.Add(line);
                    }

                    //Pixel Value
                    double xPosition = (xPos + 10)/panelWidthToRoiRatio*this.exportCanvases[0].Width*1;
                    double yPosition = (yPos) / panelHeightToRoiRatio * this.exportCanvases[0].Height*1;
                    Label label = new Label();
                    String value = rounded + " " + activeCalibration.Units;
                    // For the pixel calibration at 1 px per unit the unit text reads "Image
                    // Pixels".
                    if (activeCalibration.Name == Pixels && activeCalibration.PixelsPerUnit == 1)
                    {

                        value = rounded + " Image Pixels";
                    }
                    label.Content = value;
                    label.Foreground = textBrush;
                    label.FontStyle = FontStyles.Normal;
                    label.FontWeight = FontWeights.Bold;
                    // Bar label font scales with barSize through the same screen-to-ROI factor as
                    // fontSize.
                    var fontThing = barSize / this.PreviewCanvas.Height * this.CurrentRoiRect[3];
                    label.FontSize = 16 * fontThing;
                    Canvas.SetLeft(label, xPosition);
                    Canvas.SetTop(label, yPosition);
                    this.exportScaleBarCanvas.Children.Add(label);
                }
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
            }            
          
            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.Point))
            {
                // Each measurement is given the current calibration before its value is formatted.
                measurement.ActiveCalibration = activeCalibration;
                //draw point
                Ellipse myPoint = new Ellipse();
                myPoint.Width = myImageScaleHeight;
                myPoint.Height = myImageScaleHeight;
                myPoint.Stroke = drawBrush;
                myPoint.Fill = drawBrush;
                ImageBrush myBrush1 = new ImageBrush();
                myBrush1.ImageSource = image2;
                // The crosshair image acts as an opacity mask, so the filled ellipse shows only in
                // its shape and color.
                myPoint.OpacityMask = myBrush1;
                // The marker is centered on the point by shifting back half its size.
                Canvas.SetLeft(myPoint, measurement.StartPosition.X - this.CurrentRoiRect[0] - (myPoint.Width / 2));
                Canvas.SetTop(myPoint, measurement.StartPosition.Y - this.CurrentRoiRect[1] - (myPoint.Height / 2));
                this.exportCanvases[i].Children.Add(myPoint);

                // Point coordinates are shown in calibrated units, using the ROI-independent image
                // position.
                string myPointLabel = "(" +
                                      (Metrology.RoundToSignifigantFigures((measurement.StartPosition.X / measurement.ActiveCalibration.PixelsPerUnit).ToString(), this.activeCalibration.SignifigantFigures)) + measurement.ActiveCalibration.Units + "," +
                                      (Metrology.RoundToSignifigantFigures((measurement.StartPosition.Y / measurement.ActiveCalibration.PixelsPerUnit).ToString(), measurement.ActiveCalibration.SignifigantFigures)) + measurement.ActiveCalibration.Units + ")";
                double pointLabelTop = measurement.StartPosition.X - this.CurrentRoiRect[0] + (myPoint.Width / 2) + 1;
                double pointLabelLeft = measurement.StartPosition.Y - this.CurrentRoiRect[1] - (myPoint.Height / 2);
                Label myMeasurementLabel = new Label();
                myMeasurementLabel.FontSize = fontSize;
                myMeasurementLabel.Content = myPointLabel;
                myMeasurementLabel.Foreground = textBrush;
                Canvas.SetLeft(myMeasurementLabel, pointLabelTop);
                Canvas.SetTop(myMeasurementLabel, pointLabelLeft);
                // An origin of -0.12 horizontally puts the label's turn point a little left of its
                // left edge, at mid-height.
                myMeasurementLabel.RenderTransformOrigin = new Point(-.12, .5);
                myMeasurementLabel.RenderTransform = myTransformGroup;
                this.exportCanvases[i].Children.Add(myMeasurementLabel);
                this.UpdateLabelPositionsForExport(measurement, myMeasurementLabel, i);

            }
            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.Line))
            {
                measurement.ActiveCalibration = activeCalibration;
                //draw line
                Line myMeasurementLine = new Line();
                myMeasurementLine.Stroke = drawBrush;
                // At 90/270 the ROI x and y offsets are swapped when placing the line.
                if (Rotation == 0 || Rotation == 180)
                {
                    myMeasurementLine.X1 = measurement.StartPosition.X - this.CurrentRoiRect[0];
                    myMeasurementLine.X2 = measurement.EndPosition.X - this.CurrentRoiRect[0];
                    myMeasurementLine.Y1 = measurement.StartPosition.Y - this.CurrentRoiRect[1];
                    myMeasurementLine.Y2 = measurement.EndPosition.Y - this.CurrentRoiRect[1];
                }
                else
                {
                    myMeasurementLine.X1 = measurement.StartPosition.X - this.CurrentRoiRect[1];
                    myMeasurementLine.X2 = measurement.EndPosition.X - this.CurrentRoiRect[1];
                    myMeasurementLine.Y1 = measurement.StartPosition.Y - this.CurrentRoiRect[0];
                    myMeasurementLine.Y2 = measurement.EndPosition.Y - this.CurrentRoiRect[0];
                }
                myMeasurementLine.StrokeThickness = lineSize;
                this.exportCanvases[i].Children.Add(myMeasurementLine);

                //display label for measurement
                Vector asdf = Point.Subtract(measurement.StartPosition, measurement.EndPosition);
                // Line length in pixels divided by pixels per unit gives the calibrated length.
                double myDistanceToPixelsPerInch = asdf.Length / (measurement.ActiveCalibration.PixelsPerUnit); //geting distance in pixels and dividing by PixelsPerInch to get distance in inches.
                string dist = Metrology.RoundToSignifigantFigures(myDistanceToPixelsPerInch.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                double myMeasurementTop = measurement.StartPosition.X - this.CurrentRoiRect[0];
                double myMeasurementLeft = measurement.StartPosition.Y - this.CurrentRoiRect[1];
                Label myLabel = new Label();
                myLabel.FontSize = fontSize;
                myLabel.Content = dist;
                myLabel.Foreground = textBrush;
                Canvas.SetLeft(myLabel, myMeasurementTop);
                Canvas.SetTop(myLabel, myMeasurementLeft);
                myLabel.RenderTransformOrigin = new Point(-.12, .5);
                myLabel.RenderTransform = myTransformGroup;
                this.exportCanvases[i].Children.Add(myLabel);
                // The label goes at whichever end appears on the right of the shown image. With no
                // rotation or flip that is the end with larger X; a horizontal flip or 180 turn
                // reverses the test, and at 90/270 Y is compared instead.
                if (Rotation == 0)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        if (measurement.StartPosition.X > measurement.EndPosition.X)
                        {
                            // Position is scaled from ROI pixels onto this canvas, plus 1 px right
                            // and 5 px up.
                            Canvas.SetLeft(myLabel, (((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, (((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        if (measurement.StartPosition.X < measurement.EndPosition.X)
                        {
                            Canvas.SetLeft(myLabel, (((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, (((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        if (measurement.StartPosition.X > measurement.EndPosition.X)
                        {
                            Canvas.SetLeft(myLabel, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, ((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        if (measurement.StartPosition.X < measurement.EndPosition.X)
                        {
                            Canvas.SetLeft(myLabel, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, ((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                    }
                }
                else if (Rotation == 90)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        if (measurement.StartPosition.Y < measurement.EndPosition.Y)
                        {
                            Canvas.SetLeft(myLabel, (((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, (((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        if (measurement.StartPosition.Y > measurement.EndPosition.Y)
                        {
                            Canvas.SetLeft(myLabel, (((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, (((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        if (measurement.StartPosition.Y < measurement.EndPosition.Y)
                        {
                            Canvas.SetLeft(myLabel, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, ((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        if (measurement.StartPosition.Y > measurement.EndPosition.Y)
                        {
                            Canvas.SetLeft(myLabel, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, ((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                    }
                }
                else if (Rotation == 180)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        if (measurement.StartPosition.X < measurement.EndPosition.X)
                        {
                            Canvas.SetLeft(myLabel, (((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, (((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        if (measurement.StartPosition.X > measurement.EndPosition.X)
                        {
                            Canvas.SetLeft(myLabel, (((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, (((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        if (measurement.StartPosition.X < measurement.EndPosition.X)
                        {
                            Canvas.SetLeft(myLabel, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, ((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        if (measurement.StartPosition.X > measurement.EndPosition.X)
                        {
                            Canvas.SetLeft(myLabel, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, ((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                    }
                }
                else if (Rotation == 270)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        if (measurement.StartPosition.Y > measurement.EndPosition.Y)
                        {
                            Canvas.SetLeft(myLabel, (((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, (((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        if (measurement.StartPosition.Y < measurement.EndPosition.Y)
                        {
                            Canvas.SetLeft(myLabel, (((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, (((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1));
                            Canvas.SetTop(myLabel, (((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5));
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        if (measurement.StartPosition.Y > measurement.EndPosition.Y)
                        {
                            Canvas.SetLeft(myLabel, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, ((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        if (measurement.StartPosition.Y < measurement.EndPosition.Y)
                        {
                            Canvas.SetLeft(myLabel, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                        else
                        {
                            Canvas.SetLeft(myLabel, ((measurement.EndPosition.X - this.CurrentRoiRect[0]) / this.CurrentRoiRect[2]) * this.exportCanvases[i].Width * 1 + 1);
                            Canvas.SetTop(myLabel, ((measurement.EndPosition.Y - this.CurrentRoiRect[1]) / this.CurrentRoiRect[3]) * this.exportCanvases[i].Height * 1 - 5);
                        }
                    }
                }
                // Final label placement is handed to UpdateLabelPositionsForExport, which may
                // override the positions set above.
                this.UpdateLabelPositionsForExport(measurement, myLabel, i);
            }

            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.CircleRadius))
            {
                measurement.ActiveCalibration = activeCalibration;
                // For a radius circle, start is the center and the start-to-end distance is the
                // radius.
                var diff = Point.Subtract(measurement.StartPosition, measurement.EndPosition);
                //draw circle
                double radius = diff.Length / measurement.ActiveCalibration.PixelsPerUnit;
                double area = Math.PI * radius * radius;
                double diameter = radius * 2;
                double perimeter = Math.PI * 2 * radius;
                string calculatedPropertyString = Metrology.RoundToSignifigantFigures(area.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units + "²";
                // Area is the default text; the circle style setting swaps in radius, diameter or
                // perimeter. Area keeps a squared unit mark.
                if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.radius)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(radius.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                else if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.diameter)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(diameter.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                else if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.perimeter)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(perimeter.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                Ellipse myMeasurementCircle = new Ellipse();
                myMeasurementCircle.Stroke = drawBrush;
                double x1 = (measurement.StartPosition.X - this.CurrentRoiRect[0]) / 1 * 1 * 1;
                double x2 = (measurement.EndPosition.X - this.CurrentRoiRect[0]) / 1 * 1 * 1;
                double y1 = (measurement.StartPosition.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1;
                double y2 = (measurement.EndPosition.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1;
                // Drawn width is twice the radius in ROI pixels, without calibration.
                myMeasurementCircle.Width = 2 * (Math.Sqrt(Math.Pow(x1 - x2, 2) + Math.Pow(y1 - y2, 2)));
                myMeasurementCircle.Height = myMeasurementCircle.Width;
                myMeasurementCircle.StrokeThickness = lineSize;
                // An Ellipse is placed by its top-left, so half the width is subtracted to center
                // it.
                Canvas.SetLeft(myMeasurementCircle, ((measurement.StartPosition.X - this.CurrentRoiRect[0]) / 1 * 1 * 1) - (myMeasurementCircle.Width / 2));
                Canvas.SetTop(myMeasurementCircle, ((measurement.StartPosition.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1) - (myMeasurementCircle.Height / 2));
                this.exportCanvases[i].Children.Add(myMeasurementCircle);

                //draw line for the radius
                Line myMeasurementLine = new Line();
                myMeasurementLine.Stroke = drawBrush;
                myMeasurementLine.X1 = x1;
                myMeasurementLine.X2 = x2;
                myMeasurementLine.Y1 = y1;
                myMeasurementLine.Y2 = y2;
                myMeasurementLine.StrokeThickness = lineSize;
                this.exportCanvases[i].Children.Add(myMeasurementLine);
                //Label for Perimeter
                double myPerimLabelTop = measurement.EndPosition.X - this.CurrentRoiRect[0];
                double myPerimLabelLeft = measurement.EndPosition.Y - this.CurrentRoiRect[1];
                Label myPerimLabel = new Label();
                myPerimLabel.FontSize = fontSize;
                myPerimLabel.Content = calculatedPropertyString;
                myPerimLabel.Foreground = textBrush;
                Canvas.SetLeft(myPerimLabel, myPerimLabelTop);
                Canvas.SetTop(myPerimLabel, myPerimLabelLeft);
                myPerimLabel.RenderTransformOrigin = new Point(-.12, .5);
                myPerimLabel.RenderTransform = myTransformGroup;
                this.exportCanvases[i].Children.Add(myPerimLabel);
                this.UpdateLabelPositionsForExport(measurement, myPerimLabel, i);
            }

            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.CircleDiameter))
            {
                measurement.ActiveCalibration = activeCalibration;
                var diff = Point.Subtract(measurement.StartPosition, measurement.EndPosition);

                // For a diameter circle, start and end are opposite edge points, so the radius is
                // half their distance. Example: 100 px apart at 10 px/unit gives radius 5.
                double rad = diff.Length / (measurement.ActiveCalibration.PixelsPerUnit * 2);
                double area = Math.PI * rad * rad;
                double diameter = rad * 2;
                double perimeter = Math.PI * 2 * rad;
                string calculatedPropertyString = Metrology.RoundToSignifigantFigures(area.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units +
                                                      "²";
                if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.radius)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(rad.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                else if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.diameter)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(diameter.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                else if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.perimeter)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(perimeter.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;

                Ellipse myMeasurementCircle = new Ellipse();
                myMeasurementCircle.Stroke = this.drawBrush;
                double x1 = (measurement.StartPosition.X - this.CurrentRoiRect[0]) / 1 * 1 * 1;
                double x2 = (measurement.EndPosition.X - this.CurrentRoiRect[0]) / 1 * 1 * 1;
                double y1 = (measurement.StartPosition.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1;
                double y2 = (measurement.EndPosition.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1;
                // Drawn width equals the start-to-end distance, which is the diameter.
                myMeasurementCircle.Width = 1 * (Math.Sqrt(Math.Pow(x1 - x2, 2) + Math.Pow(y1 - y2, 2)));
                myMeasurementCircle.Height = myMeasurementCircle.Width;
                myMeasurementCircle.StrokeThickness = lineSize;
                // The center is the midpoint of the two points, in image coordinates before the
                // ROI offset.
                var diameterMiddle = new Point((measurement.StartPosition.X + measurement.EndPosition.X) / 2,
                                               (measurement.StartPosition.Y + measurement.EndPosition.Y) / 2);
                Canvas.SetLeft(myMeasurementCircle, ((diameterMiddle.X - this.CurrentRoiRect[0]) / 1 * 1 * 1) - (myMeasurementCircle.Width / 2));
                Canvas.SetTop(myMeasurementCircle, ((diameterMiddle.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1) - (myMeasurementCircle.Height / 2));
                Line diameterLine = new Line();
                diameterLine.Stroke = drawBrush;
                diameterLine.X1 = (measurement.StartPosition.X - this.CurrentRoiRect[0]) / 1 * 1 * 1;
                diameterLine.X2 = (measurement.EndPosition.X - this.CurrentRoiRect[0]) / 1 * 1 * 1;
                diameterLine.Y1 = (measurement.StartPosition.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1;
                diameterLine.Y2 = (measurement.EndPosition.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1;
                diameterLine.StrokeThickness = lineSize;
                this.exportCanvases[i].Children.Add(myMeasurementCircle);
                this.exportCanvases[i].Children.Add(diameterLine);
                //Label
                double myDiameterLabelTop = measurement.EndPosition.X - this.CurrentRoiRect[0];
                double myDiameterLabelLeft = measurement.EndPosition.Y - this.CurrentRoiRect[1];

                Label myDiameterLabel = new Label();
                myDiameterLabel.FontSize = fontSize;
                myDiameterLabel.Content = calculatedPropertyString;
                myDiameterLabel.Foreground = textBrush;
                Canvas.SetLeft(myDiameterLabel, myDiameterLabelTop);
                Canvas.SetTop(myDiameterLabel, myDiameterLabelLeft);
                myDiameterLabel.RenderTransformOrigin = new Point(-.12, .5);
                myDiameterLabel.RenderTransform = myTransformGroup;
                this.exportCanvases[i].Children.Add(myDiameterLabel);
                this.UpdateLabelPositionsForExport(measurement, myDiameterLabel, i);
            }

            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.CircleThreePoint))
            {
                // Needs at least three points in Points; the angle result is not used here.
                AngleFromThreePoints(measurement.Points[0], measurement.Points[1], measurement.Points[2]);
                double radius = 0;
                Point center = new Point();
                CircleFromThreePoints(measurement.Points[0], measurement.Points[1], measurement.Points[2], out center, out radius);
                measurement.ActiveCalibration = activeCalibration;
                // Radius is converted to calibrated units here, but line 735 recomputes it in
                // pixels for drawing.
                radius /= measurement.ActiveCalibration.PixelsPerUnit;
                //draw circle
                double area = Math.PI * radius * radius;
                double diameter = radius * 2;
                double perimeter = Math.PI * 2 * radius;
                string calculatedPropertyString = Metrology.RoundToSignifigantFigures(area.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units +
                                                      "²";
                if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.radius)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(radius.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                else if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.diameter)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(diameter.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                else if ((this.controlsContainer.metrology.Content as Metrology).CircleMeasurementStyle() == Metrology.MeasurementStyle.perimeter)
                    calculatedPropertyString = Metrology.RoundToSignifigantFigures(perimeter.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;

                Polyline triangleLines = new Polyline();
                triangleLines.Stroke = drawBrush;
                triangleLines.StrokeThickness = lineSize;
                PointCollection pnts = new PointCollection();
                foreach (Point o in measurement.Points)
                {
                    pnts.Add(new Point((o.X - this.CurrentRoiRect[0]) / 1 * 1 * 1, (o.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1));
                }

                triangleLines.Points = pnts;
                // Repeating the first point closes the outline through the three picked points.
                triangleLines.Points.Add(triangleLines.Points[0]);
                triangleLines.Name = "Triangle";
                Canvas.SetLeft(triangleLines, 0);
                Canvas.SetTop(triangleLines, 0);
                this.exportCanvases[i].Children.Add(triangleLines);

                Ellipse circle = new Ellipse();
                circle.Name = "Circle";
                circle.Stroke = drawBrush;
                // Called again so radius is back in pixels; the one above was divided by
                // PixelsPerUnit for the text.
                CircleFromThreePoints(measurement.Points[0], measurement.Points[1], measurement.Points[2], out center, out radius);
                double x1 = (center.X - this.CurrentRoiRect[0]) / 1 * 1 * 1;
                double x2 = (center.X + radius - this.CurrentRoiRect[0]) / 1 * 1 * 1;
                double y1 = (center.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1;
                double y2 = (center.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1;
                circle.Width = 2 * (Math.Sqrt(Math.Pow(x1 - x2, 2) + Math.Pow(y1 - y2, 2)));
                circle.Height = circle.Width;
                circle.StrokeThickness = lineSize;
                Canvas.SetLeft(circle, ((center.X - this.CurrentRoiRect[0]) / 1 * 1 * 1) - (circle.Width / 2));
                Canvas.SetTop(circle, ((center.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1) - (circle.Height / 2));
                this.exportCanvases[i].Children.Add(circle);

                //Label
                double myDiameterLabelTop = measurement.Points[1].X - this.CurrentRoiRect[0];
                double myDiameterLabelLeft = measurement.Points[1].Y - this.CurrentRoiRect[1];
                Label myDiameterLabel = new Label();
                myDiameterLabel.FontSize = fontSize;
                myDiameterLabel.Content = calculatedPropertyString;
                myDiameterLabel.Foreground = textBrush;
                Canvas.SetLeft(myDiameterLabel, myDiameterLabelTop);
                Canvas.SetTop(myDiameterLabel, myDiameterLabelLeft);
                myDiameterLabel.RenderTransformOrigin = new Point(-.12, .5);
                myDiameterLabel.RenderTransform = myTransformGroup;
                this.exportCanvases[i].Children.Add(myDiameterLabel);
                this.UpdateLabelPositionsForExport(measurement, myDiameterLabel, i);
            }

            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.Rectangle))
            {
                measurement.ActiveCalibration = activeCalibration;
                // Width is measured from Points[0] to Points[2] in X and height from Points[1] to
                // Points[3] in Y, so the four points must be ordered around the rectangle.
                var x3 = measurement.Points[0].X;
                double deltaX =Math.Abs(x3- measurement.Points[2].X) / activeCalibration.PixelsPerUnit;
                var y2 = measurement.Points[1].Y;
                double deltaY = Math.Abs(y2- measurement.Points[3].Y) /activeCalibration.PixelsPerUnit;
                double area = deltaX * deltaY;
                string measurementValue = Metrology.RoundToSignifigantFigures(area.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units +
                                              "²";

                // Only perimeter overrides area; any other rectangle style keeps area.
                if((this.controlsContainer.metrology.Content as Metrology).RectangleMeasurementStyle() == Metrology.MeasurementStyle.perimeter)
                {
                    var perimeter = deltaX+deltaX + deltaY+deltaY;
                    measurementValue = Metrology.RoundToSignifigantFigures(perimeter.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                }


                Polygon myRectangle = new Polygon();
                myRectangle.Stroke = this.drawBrush;
                myRectangle.StrokeThickness = lineSize;

                PointCollection pnts = new PointCollection();
                foreach (Point o in measurement.Points)
                {
                    pnts.Add(new Point((o.X - this.CurrentRoiRect[0]) / 1 * 1 * 1, (o.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1));
                }

                myRectangle.Points = pnts;
                Canvas.SetLeft(myRectangle, 0);
                Canvas.SetTop(myRectangle, 0);

                this.exportCanvases[i].Children.Add(myRectangle);
                //Label
                double myRectangleLabelTop = measurement.Points[0].X - this.CurrentRoiRect[0];
                double myRectangleLabelLeft = measurement.Points[0].Y - this.CurrentRoiRect[1];

                Label myRectangleLabel = new Label();
                myRectangleLabel.FontSize = fontSize;
                myRectangleLabel.Content = measurementValue;
                myRectangleLabel.Foreground = textBrush;
                Canvas.SetLeft(myRectangleLabel, myRectangleLabelTop);
                Canvas.SetTop(myRectangleLabel, myRectangleLabelLeft);

                myRectangleLabel.RenderTransformOrigin = new Point(-.12, .5);
                myRectangleLabel.RenderTransform = myTransformGroup;

                // The corner search starts from Points[0]. At 90/270 X and Y are read swapped
                // because the axes appear exchanged on the rotated image.
                double currLocationTop = measurement.Points[0].X;
                double currLocationLeft = measurement.Points[0].Y;
                if (Rotation == 90 || Rotation == 270)
                {
                    currLocationTop = measurement.Points[0].Y;
                    currLocationLeft = measurement.Points[0].X;
                }
                // Vertically flipped cases below change the origin to mid-height; the others keep
                // it at the top-left.
                myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                if (Rotation == 0)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.X;  //y cood will be cutting off the bottom of the label due to rotation
                            if (Object.Y > currLocationLeft)
                                currLocationLeft = Object.Y;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.X;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.Y > currLocationLeft)
                                currLocationLeft = Object.Y;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.X;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.Y < currLocationLeft)
                                currLocationLeft = Object.Y;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, .5);
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.X;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.Y < currLocationLeft)
                                currLocationLeft = Object.Y;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, .5);
                    }
                }
                else if (Rotation == 90)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.Y;  //x cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.X > currLocationLeft)
                                currLocationLeft = Object.X;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.Y;  //x cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.X > currLocationLeft)
                                currLocationLeft = Object.X;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.Y;  //x cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.X < currLocationLeft)
                                currLocationLeft = Object.X;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, .5);
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.Y;  //x cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.X < currLocationLeft)
                                currLocationLeft = Object.X;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, .5);
                    }
                }
                else if (Rotation == 180)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.X;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.Y < currLocationLeft)
                                currLocationLeft = Object.Y;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.X;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.Y < currLocationLeft)
                                currLocationLeft = Object.Y;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.X;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.Y > currLocationLeft)
                                currLocationLeft = Object.Y;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, .5);
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.X;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.Y > currLocationLeft)
                                currLocationLeft = Object.Y;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, .5);
                    }
                }
                else if (Rotation == 270)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.Y;  //x cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.X < currLocationLeft)
                                currLocationLeft = Object.X;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.Y;  //x cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.X < currLocationLeft)
                                currLocationLeft = Object.X;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, 0);
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.Y;  //x cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.X > currLocationLeft)
                                currLocationLeft = Object.X;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, .5);
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < currLocationTop) //if its getting past longest distance the label needs to be placed furthest out
                                currLocationTop = Object.Y;  //x cood of 0 will be cutting off the bottom of the label due to rotation
                            if (Object.X > currLocationLeft)
                                currLocationLeft = Object.X;
                        }
                        //If object not being rotated (90 + 270) the label need to rotated about left side
                        myRectangleLabel.RenderTransformOrigin = new Point(0, .5);
                    }
                }
                // At 90/270 the swapped values are written back swapped (top from the X-range
                // value, left from the Y-range value) so the label ends at the chosen corner in
                // image terms.
                if (Rotation == 90 || Rotation == 270)
                {
                    Canvas.SetTop(myRectangleLabel, (currLocationTop - CurrentRoiRect[0]) / CurrentRoiRect[2] * this.exportCanvases[0].Width * 1 - 5);
                    Canvas.SetLeft(myRectangleLabel, (currLocationLeft - CurrentRoiRect[1]) / CurrentRoiRect[3] * this.exportCanvases[0].Height * 1 + 1);
                }
                else
                {
                    Canvas.SetLeft(myRectangleLabel, (currLocationTop - CurrentRoiRect[0]) / CurrentRoiRect[2] * this.exportCanvases[0].Width * 1 + 1);
                    Canvas.SetTop(myRectangleLabel, (currLocationLeft - CurrentRoiRect[1]) / CurrentRoiRect[3] * this.exportCanvases[0].Height * 1 - 5);
                }
                myRectangleLabel.RenderTransform = myTransformGroup;
                this.exportCanvases[i].Children.Add(myRectangleLabel);
                this.UpdateLabelPositionsForExport(measurement, myRectangleLabel, i);
                
            }

            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.Polyline))
            {

                measurement.ActiveCalibration = activeCalibration;
                // Polyline length is the sum of segment lengths in pixels, then divided by pixels
                // per unit; with one point it is 0.
                double distance = 0;
                for (int j = 1; j < measurement.Points.Count; j++)
                {
                    var diff = Point.Subtract(measurement.Points[j], measurement.Points[j - 1]);
                    distance += diff.Length;
                }

                double myDistanceToPixelsPerInch = distance / (measurement.ActiveCalibration.PixelsPerUnit); //geting distance in pixels and dividing by PixelsPerInch to get distance in inches.
                string dist = Metrology.RoundToSignifigantFigures(myDistanceToPixelsPerInch.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;

                Polyline myPolyline = new Polyline();
                myPolyline.Stroke = this.drawBrush;
                myPolyline.StrokeThickness = lineSize;

                PointCollection pnts = new PointCollection();
                foreach (Point o in measurement.Points)
                {
                    pnts.Add(new Point((o.X - this.CurrentRoiRect[0]) / 1 * 1 * 1, (o.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1));
                }

                myPolyline.Points = pnts;
                Canvas.SetLeft(myPolyline, 0);
                Canvas.SetTop(myPolyline, 0);
                this.exportCanvases[i].Children.Add(myPolyline);

                //Label
                double myPolylineLabelTop = measurement.Points[0].X - this.CurrentRoiRect[0];
                double myPolylineLabelLeft = measurement.Points[0].Y - this.CurrentRoiRect[1];

                Label myPolylineLabel = new Label();
                myPolylineLabel.FontSize = fontSize;
                myPolylineLabel.Content = dist;
                myPolylineLabel.Foreground = textBrush;
                Canvas.SetLeft(myPolylineLabel, myPolylineLabelTop);
                Canvas.SetTop(myPolylineLabel, myPolylineLabelLeft);

                myPolylineLabel.RenderTransformOrigin = new Point(-.12, .5);
                myPolylineLabel.RenderTransform = myTransformGroup;

                //right angle label positioning
                Point item = measurement.Points[0];
                if (Rotation == 0)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                }
                else if (Rotation == 90)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                }
                else if (Rotation == 180)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                }
                else if (Rotation == 270)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                }
                Canvas.SetLeft(myPolylineLabel, ((item.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * this.exportCanvases[0].Width * 1 + 1);
                Canvas.SetTop(myPolylineLabel, ((item.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * this.exportCanvases[0].Height * 1 - 10);

                // A fixed 100 px width keeps the turn origin in the same place however long the
                // text is.
                myPolylineLabel.Width = 100;

                myPolylineLabel.RenderTransformOrigin = new Point(0, .5);
                myPolylineLabel.RenderTransform = myTransformGroup;

                this.exportCanvases[i].Children.Add(myPolylineLabel);
                this.UpdateLabelPositionsForExport(measurement, myPolylineLabel, i);
            }

            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.Polygon))
            {
                measurement.ActiveCalibration = activeCalibration;
                //area using https://en.wikipedia.org/wiki/Shoelace_formula
                double ppu = activeCalibration.PixelsPerUnit;
                // A copy of the measurement's list, so the closing point added here stays out of
                // the stored measurement.
                var lines = new List<Point>(measurement.Points);
                lines.Add(lines[0]); //close the polygon for area calcs
                // Shoelace sum over each edge and its next point, in calibrated units; the
                // absolute value makes the result independent of winding. Example: unit square at
                // 1 px/unit gives 1.
                double area = Math.Abs(lines.Take(lines.Count - 1).Select((p, j) => ((lines[j + 1].X / ppu) - (p.X / ppu)) * ((lines[j + 1].Y / ppu) + (p.Y / ppu))).Sum() / 2);
                // Area here is always rounded to 3 significant figures, not the calibration's
                // setting.
                string areaString = Metrology.RoundToSignifigantFigures(area.ToString(), 3) + measurement.ActiveCalibration.Units + "²"; //rounding the number to 3 sig figs
                if ((this.controlsContainer.metrology.Content as Metrology).PolygonMeasurementStyle() == Metrology.MeasurementStyle.perimeter)
                {
                    double distance = 0;
                    // Because the closing point was added above, this sum includes the edge back
                    // to the start.
                    for (int j = 1; j < lines.Count; j++)
                    {
                        var diff = Point.Subtract(lines[j], lines[j - 1]);
                        distance += diff.Length;
                    }

                    double myDistanceToPixelsPerInch = distance / (measurement.ActiveCalibration.PixelsPerUnit); //geting distance in pixels and dividing by PixelsPerInch to get distance in inches.
                    areaString = Metrology.RoundToSignifigantFigures(myDistanceToPixelsPerInch.ToString(), measurement.ActiveCalibration.SignifigantFigures) + measurement.ActiveCalibration.Units;
                }

                Polygon polygon = new Polygon();
                polygon.Stroke = this.drawBrush;
                polygon.StrokeThickness = lineSize;

                PointCollection pnts = new PointCollection();
                // The drawn polygon also contains the repeated first point; a Polygon closes
                // itself, so the outline looks the same.
                foreach (Point o in lines)
                {
                    pnts.Add(new Point((o.X - this.CurrentRoiRect[0]) / 1 * 1 * 1, (o.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1));
                }

                polygon.Points = pnts;
                Canvas.SetLeft(polygon, 0);
                Canvas.SetTop(polygon, 0);
                this.exportCanvases[i].Children.Add(polygon);

                //Label
                double myPolygonLabelTop = measurement.Points[0].X - this.CurrentRoiRect[0];
                double myPolygonLabelLeft = measurement.Points[0].Y - this.CurrentRoiRect[1];

                Label myPolygonLabel = new Label();
                myPolygonLabel.FontSize = fontSize;
                myPolygonLabel.Content = areaString;
                myPolygonLabel.Foreground = textBrush;
                Canvas.SetLeft(myPolygonLabel, myPolygonLabelTop);
                Canvas.SetTop(myPolygonLabel, myPolygonLabelLeft);

                myPolygonLabel.RenderTransformOrigin = new Point(-.12, .5);
                myPolygonLabel.RenderTransform = myTransformGroup;

                //area/perim label positioning on actual shape
                Point item = measurement.Points[0];
                if (Rotation == 0)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                }
                else if (Rotation == 90)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                }
                else if (Rotation == 180)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X < item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.X > item.X) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                }
                else if (Rotation == 270)
                {
                    if (!FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && !FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (!FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y > item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                    else if (FlippedHorizontal && FlippedVertical)
                    {
                        foreach (Point Object in measurement.Points)
                        {
                            if (Object.Y < item.Y) //if its getting past longest distance the label needs to be placed furthest out
                                item = Object;  //y cood of 0 will be cutting off the bottom of the label due to rotation
                        }
                    }
                }
            Canvas.SetLeft(myPolygonLabel, ((item.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * this.exportCanvases[0].Width * 1 + 1);
            Canvas.SetTop(myPolygonLabel, ((item.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * this.exportCanvases[0].Height * 1 - 10);

            myPolygonLabel.Width = 100;

            myPolygonLabel.RenderTransformOrigin = new Point(0, .5);
            myPolygonLabel.RenderTransform = myTransformGroup;

            this.exportCanvases[i].Children.Add(myPolygonLabel);
            this.UpdateLabelPositionsForExport(measurement, myPolygonLabel, i);
        }

            foreach (Measurement measurement in this.measurementList.Where(measurement => measurement.Type == MeasurementType.Angle))
            {
                measurement.ActiveCalibration = activeCalibration;
                // Points[1] is the vertex; points 0 and 2 are the ends of the two arms.
                double measuredAngle = AngleFromThreePoints(measurement.Points[0], measurement.Points[1], measurement.Points[2]); //getting angle from 3 points
                //Line from start point to end point, must be updated when the shape moves
                Polyline angleLines = new Polyline();
                angleLines.Stroke = this.drawBrush;
                angleLines.StrokeThickness = lineSize;
                //create point collection for the polyline
                PointCollection pnts = new PointCollection();
                foreach (Point o in measurement.Points)
                {
                    pnts.Add(new Point((o.X - this.CurrentRoiRect[0]) / 1 * 1 * 1, (o.Y - this.CurrentRoiRect[1]) / 1 * 1 * 1));
                }

                angleLines.Points = pnts;
                Canvas.SetLeft(angleLines, 0);
                Canvas.SetTop(angleLines, 0);
                this.exportCanvases[i].Children.Add(angleLines);
                //create arc between start and end point
                var arc = CreateArc(pnts[0], pnts[1], pnts[2]);
                // The arc shares the measurement's secondary Uid so code that looks it up by Uid
                // can find it.
                arc.Uid = measurement.SecondaryDrawUid;
                arc.Stroke = this.drawBrush;
                arc.StrokeThickness = lineSize;
                this.exportCanvases[i].Children.Add(arc);

                double myAngleLabelTop = measurement.Points[1].X - this.CurrentRoiRect[0];
                double myAngleLabelLeft = measurement.Points[1].Y - this.CurrentRoiRect[1];
                Label myAngleLabel = new Label();
                myAngleLabel.FontSize = fontSize;
                // Manual angles show 3 decimals; automatic ones show 1.
                if (measurement.IsAutoMeasurement == false)
                {
                    myAngleLabel.Content = Math.Round(measuredAngle, 3) + "\u00B0";
                }
                else
                {
                    myAngleLabel.Content = Math.Round(measuredAngle, 1) + "\u00B0";
                }
                myAngleLabel.Foreground = textBrush;
                Canvas.SetLeft(myAngleLabel, myAngleLabelTop);
                Canvas.SetTop(myAngleLabel, myAngleLabelLeft);
                myAngleLabel.RenderTransformOrigin = new Point(-.12, .5);
                myAngleLabel.RenderTransform = myTransformGroup;
                this.exportCanvases[i].Children.Add(myAngleLabel);
                this.UpdateLabelPositionsForExport(measurement, myAngleLabel, i);

            }

        }
    }
}
